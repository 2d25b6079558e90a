using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using RalnoVex.global;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace RalnoVex.Tests
{
	public class Form1MainTests : IDisposable
	{
		private readonly string systemRoot;
		private Form1_Main form;

		public Form1MainTests()
		{
			systemRoot = Path.Combine(Path.GetTempPath(), "ralnovex-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(Path.Combine(systemRoot, "system32"));
			Environment.SetEnvironmentVariable("SystemRoot", systemRoot);
			glbVars.inputComPort = 0;
			glbVars.endProgram = false;
		}

		public void Dispose()
		{
			if (form != null)
			{
				form.Dispose();
			}
			Directory.Delete(systemRoot, true);
		}

		private string SettingsFile
		{
			get { return Path.Combine(systemRoot, "system32", "RalnoVex.xml"); }
		}

		private void WriteSettings(string communication)
		{
			File.WriteAllText(SettingsFile, "<?xml version=\"1.0\" encoding=\"utf-16\"?><ralnovex>"
				+ "<trace enabled=\"1\" tracefilefolder=\"/tmp/trace\" tracefilemaxsize_kbyte=\"2048\" />"
				+ communication + "</ralnovex>", Encoding.Unicode);
		}

		private Form1_Main Start()
		{
			form = new Form1_Main();
			form.Show();
			return form;
		}

		private T Find<T>(string name) where T : Control
		{
			return (T)form.Controls.Find(name, true)[0];
		}

		[Fact]
		public void Start_ShowsTheNameAndBothVersionsInTheTitle()
		{
			Start();

			Assert.Equal("RalnoVex 1.0.0.0 (MelreRaControl 1.0.0)", form.Text);
		}
	}
}
