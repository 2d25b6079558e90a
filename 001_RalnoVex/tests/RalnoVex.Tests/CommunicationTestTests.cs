/*
 * Drives the form's Test button against a TcpListener on the loopback address that plays the
 * printer. The constructor starts the listener on a port the system picks and writes that port
 * into a UTF-16 settings file with TCP modality. Only then does it start the form, so the form
 * loads that set-up. Dispose stops the listener before the base class disposes the form and
 * deletes the folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Windows.Forms;
using RalnoVex.global;
using Xunit;

namespace RalnoVex.Tests
{
	/// <summary>
	/// The Test button, through the driver stand-in, against a TcpListener on 127.0.0.1 that plays
	/// the printer.
	/// </summary>
	public class CommunicationTestTests : RalnoVexTests
	{
		private const string Prompt = "Assicurarsi che la stampante sia \ncollegata correttamente ed accesa\n\n";
		private const string OK = "Communication OK\n\n";
		private const string KO = "Communication KO\n\n";

		private readonly TcpListener printer = new TcpListener(IPAddress.Loopback, 0);

		public CommunicationTestTests()
		{
			printer.Start();
			File.WriteAllText(SettingsFile, "<ralnovex><communication modality=\"TCP\" ipAddress=\"127.0.0.1\" tcpPortNumber=\""
				+ ((IPEndPoint)printer.LocalEndpoint).Port + "\" /></ralnovex>", Encoding.Unicode);
			Start();
		}

		public override void Dispose()
		{
			printer.Stop();
			base.Dispose();
		}

		/// <summary>
		/// Clicks Test, answering its message boxes in turn, and gives the text of each box shown.
		/// </summary>
		private List<string> Test(params DialogResult[] answers)
		{
			List<string> shown = new List<string>();
			// A WinForms timer ticks inside the modal loop of each message box, so it can answer
			// boxes that the synchronous PerformClick would otherwise wait on forever.
			using (Timer answering = new Timer())
			{
				answering.Interval = 50;
				answering.Tick += delegate
				{
					foreach (Form box in Application.OpenForms.Cast<Form>().ToArray())
					{
						if (box.Text == "Communication Test")
						{
							// shown.Count is read before the Add, so the first box gets
							// answers[0]; any box beyond the given answers gets Cancel, so the
							// click still ends.
							box.DialogResult = shown.Count < answers.Length ? answers[shown.Count] : DialogResult.Cancel;
							shown.Add(glbVars.MessageBoxString);
							box.Close();
						}
					}
				};
				answering.Start();
				Find<Button>("communicationTest").PerformClick();
			}
			Assert.False(Find<Control>("progressBar1").Visible);
			Assert.True(Find<Control>("communicationTest").Enabled);
			Assert.True(Find<Control>("exitButton").Enabled);
			return shown;
		}

		[Fact]
		public void Test_WithThePrinterListening_SaysCommunicationOK()
		{
			Assert.Equal(new[] { Prompt, OK }, Test(DialogResult.OK, DialogResult.OK));
		}

		[Fact]
		public void Test_WithNothingListening_SaysCommunicationKO()
		{
			printer.Stop();

			Assert.Equal(new[] { Prompt, KO }, Test(DialogResult.OK, DialogResult.Cancel));
		}

		[Fact]
		public void Test_RetryAfterKOAsksAgain_AndCancelAtThePromptEnds()
		{
			printer.Stop();

			Assert.Equal(new[] { Prompt, KO, Prompt }, Test(DialogResult.OK, DialogResult.Retry, DialogResult.Cancel));
			Assert.Equal(new[] { Prompt }, Test(DialogResult.Cancel));
		}

		[Fact]
		public void Test_WithAPrinterThatHangsUpAtOnce_SaysCommunicationKO()
		{
			// Accepts one connection and closes it at once, so the connect succeeds, yet the
			// printer is gone by the time its state is read.
			printer.BeginAcceptTcpClient(accepted => printer.EndAcceptTcpClient(accepted).Close(), null);

			Assert.Equal(new[] { Prompt, KO }, Test(DialogResult.OK, DialogResult.Cancel));
		}
	}
}
