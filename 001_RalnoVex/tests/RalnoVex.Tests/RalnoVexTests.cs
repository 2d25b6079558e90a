using System;
using System.IO;
using System.Windows.Forms;
using RalnoVex.global;

namespace RalnoVex.Tests
{
	/// <summary>
	/// Each test gets a SystemRoot of its own, a temporary folder with system32/, and the
	/// Form1_Main that it starts as the program does.
	/// </summary>
	public abstract class RalnoVexTests : IDisposable
	{
		protected readonly string systemRoot;
		protected Form1_Main form;

		protected RalnoVexTests()
		{
			systemRoot = Path.Combine(Path.GetTempPath(), "ralnovex-" + Guid.NewGuid().ToString("N"));
			Directory.CreateDirectory(Path.Combine(systemRoot, "system32"));
			Environment.SetEnvironmentVariable("SystemRoot", systemRoot);
			glbVars.inputComPort = 0;
			glbVars.endProgram = false;
		}

		public virtual void Dispose()
		{
			if (form != null)
			{
				form.Dispose();
			}
			Directory.Delete(systemRoot, true);
		}

		protected string SettingsFile
		{
			get { return Path.Combine(systemRoot, "system32", "RalnoVex.xml"); }
		}

		protected Form1_Main Start()
		{
			form = new Form1_Main();
			form.Show();
			// Lets the new window finish showing: under Mono a message box shown before then
			// can close at once, answering Cancel.
			Application.DoEvents();
			return form;
		}

		protected T Find<T>(string name) where T : Control
		{
			return (T)form.Controls.Find(name, true)[0];
		}
	}
}
