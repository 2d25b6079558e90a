/*
 * Tests how Form1_Main loads, normalises and writes back RalnoVex.xml, its clamps, its language
 * and set-up controls, Apply and Exit, each on a fresh SystemRoot folder from the base class.
 * Settings are written and read as UTF-16. Command-line arguments are tested in a child process,
 * since the form reads them from the process itself. Parallel runs are turned off because every
 * test sets the process-wide SystemRoot variable and the static glbVars.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Windows.Forms;
using RalnoVex.global;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace RalnoVex.Tests
{
	public class Form1MainTests : RalnoVexTests
	{
		private void WriteSettings(string communication)
		{
			// The trace element with enabled 1 lets a test tell a value kept from the file from
			// the default written when there is no file.
			File.WriteAllText(SettingsFile, "<?xml version=\"1.0\" encoding=\"utf-16\"?><ralnovex>"
				+ "<trace enabled=\"1\" tracefilefolder=\"/tmp/trace\" tracefilemaxsize_kbyte=\"2048\" />"
				+ communication + "</ralnovex>", Encoding.Unicode);
		}

		[Fact]
		public void Start_ShowsTheNameAndBothVersionsInTheTitle()
		{
			Start();

			// The first version is the program's four-part one; the one in brackets is the
			// control's Major.Minor.Revision.
			Assert.Equal("RalnoVex 1.0.0.0 (MelreRaControl 1.0.0)", form.Text);
		}

		private string Settings()
		{
			return File.ReadAllText(SettingsFile, Encoding.Unicode);
		}

		[Fact]
		public void Load_ReadsTheFileIntoTheControlsAndWritesItBackNormalised()
		{
			WriteSettings("<fullsync enabled=\"1\" /><communication modality=\"SERIAL\" commPort=\"4\" baudRate=\"19200\" parity=\"E\" dataBit=\"7\" stopBit=\"2\" />");

			Start();

			Assert.True(Find<CheckBox>("communicationSetUpEnable").Checked);
			Assert.True(Find<RadioButton>("rs232Selected").Checked);
			Assert.True(Find<GroupBox>("rs232PortGroup").Visible);
			Assert.False(Find<GroupBox>("tcpIpPortGroup").Visible);
			Assert.Equal(4, Find<NumericUpDown>("comPort").Value);
			Assert.Equal("19200", Find<ComboBox>("baudRateCombo").Text);
			Assert.Equal("E", Find<ComboBox>("parityCombo").Text);
			Assert.False(Find<Button>("applyButton").Enabled);
			Assert.True(Find<Button>("communicationTest").Enabled);
			// The trace controls are checked only after their tab is selected, since Visible reads
			// false for a control whose tab page is not shown.
			Find<TabControl>("tabControl1").SelectedIndex = 1;
			Assert.True(Find<CheckBox>("traceFileEnable").Checked);
			Assert.True(Find<TextBox>("traceFilePath").Visible);
			Assert.Equal("/tmp/trace", Find<TextBox>("traceFilePath").Text);
			Assert.Equal(2048, Find<NumericUpDown>("fileSize").Value);
			// 0xFF opens the little-endian UTF-16 byte-order mark FF FE, so the file is still
			// UTF-16 after the form writes it back.
			Assert.Equal(0xFF, File.ReadAllBytes(SettingsFile)[0]);
			Assert.Contains("<fullsync enabled=\"1\" />", Settings());
			// Parity goes in as E and comes back as e, and the fullsync element outside
			// communication survives the rewrite.
			Assert.Contains("<communication modality=\"SERIAL\" commPort=\"4\" baudRate=\"19200\" parity=\"e\" dataBit=\"7\" stopBit=\"2\" />", Settings());
		}

		[Theory]
		[InlineData(false)]
		[InlineData(true)]
		public void Load_WithoutCommunication_LeavesSetUpOffAndHiddenAndWritesTheDefaults(bool fileWithoutCommunication)
		{
			// With false there is no settings file at all, only the empty system32 folder that the
			// base class makes.
			if (fileWithoutCommunication)
			{
				WriteSettings("");
			}

			Start();

			Assert.False(Find<CheckBox>("communicationSetUpEnable").Checked);
			Assert.False(Find<RadioButton>("rs232Selected").Visible);
			Assert.False(Find<RadioButton>("tcpIpSelected").Visible);
			Assert.False(Find<GroupBox>("rs232PortGroup").Visible);
			Assert.False(Find<GroupBox>("tcpIpPortGroup").Visible);
			Assert.False(Find<Button>("communicationTest").Visible);
			Assert.DoesNotContain("communication", Settings());
			// trace enabled is 0 from the defaults when there was no file, and stays 1 when the
			// file held it, so the file is still read when it has no communication.
			Assert.Contains("<trace enabled=\"" + (fileWithoutCommunication ? "1" : "0") + "\"", Settings());
		}

		// Each value below the range is raised to its bottom, each above lowered to its top; an
		// unknown baud rate falls to 57600, and parity is read in either case.
		[Theory]
		[InlineData("0", "6", "0", "100", "1200", "o", 1, 7, 1, 1024, "O")]
		[InlineData("30", "9", "3", "9999", "", "E", 20, 8, 2, 8192, "E")]
		public void Load_ClampsWhatIsOutOfRange(string commPort, string dataBit, string stopBit, string size, string baudRate,
			string parity, int expectedPort, int expectedDataBit, int expectedStopBit, int expectedSize, string expectedParity)
		{
			// Traced through the first row: commPort 0 becomes 1, dataBit 6 becomes 7, stopBit 0
			// becomes 1, size 100 becomes 1024, and parity o shows as O. The second row gives 20,
			// 8, 2 and 8192.
			File.WriteAllText(SettingsFile, "<ralnovex><trace enabled=\"0\" tracefilefolder=\"x\" tracefilemaxsize_kbyte=\"" + size
				+ "\" /><communication modality=\"SERIAL\" commPort=\"" + commPort + "\" baudRate=\"" + baudRate + "\" parity=\""
				+ parity + "\" dataBit=\"" + dataBit + "\" stopBit=\"" + stopBit + "\" /></ralnovex>", Encoding.Unicode);

			Start();

			Assert.Equal(expectedPort, Find<NumericUpDown>("comPort").Value);
			Assert.Equal(expectedDataBit, Find<NumericUpDown>("dataBit").Value);
			Assert.Equal(expectedStopBit, Find<NumericUpDown>("stopBit").Value);
			Assert.Equal(expectedSize, Find<NumericUpDown>("fileSize").Value);
			// Both rows expect 57600, so 1200 and an empty rate both count as unknown.
			Assert.Equal("57600", Find<ComboBox>("baudRateCombo").Text);
			Assert.Equal(expectedParity, Find<ComboBox>("parityCombo").Text);
			Assert.Contains("commPort=\"" + expectedPort + "\" baudRate=\"57600\" parity=\"" + expectedParity.ToLower() + "\"", Settings());
		}

		// A -COM port comes ahead of the file's commPort; a language argument locks the box.
		[Theory]
		[InlineData("-En -COM5", "English;False;5;Communication Parameters")]
		[InlineData("-It", "Italian;False;3;Parametri di Comunicazione")]
		public void Arguments_SetTheLanguageAndThePort(string arguments, string expected)
		{
			WriteSettings("<communication modality=\"SERIAL\" commPort=\"3\" baudRate=\"9600\" parity=\"n\" dataBit=\"8\" stopBit=\"1\" />");

			// With -En -COM5 the port is 5, not the file's 3; with -It the port stays 3, and only
			// the language is forced.
			Assert.Equal(expected, StartWith(arguments));
		}

		// A -COM argument sets serial up over a file without communication or with TCP; a port
		// above 20 is lowered to 20, and one without digits counts as none.
		[Theory]
		[InlineData("", "-COM5", "<communication modality=\"SERIAL\" commPort=\"5\"")]
		[InlineData("<communication modality=\"TCP\" ipAddress=\"127.0.0.1\" tcpPortNumber=\"9100\" />", "-COM25",
			"<communication modality=\"SERIAL\" commPort=\"20\"")]
		[InlineData("<communication modality=\"TCP\" ipAddress=\"127.0.0.1\" tcpPortNumber=\"9100\" />", "-COM",
			"<communication modality=\"TCP\" ipAddress=\"127.0.0.1\"")]
		public void ComArgument_SetsSerialUpWhateverTheFileHolds(string communication, string argument, string expected)
		{
			WriteSettings(communication);

			// Without a language argument the box stays on Italian and stays enabled.
			Assert.StartsWith("Italian;True;", StartWith(argument));
			Assert.Contains(expected, Settings());
		}

		private string StartWith(string arguments)
		{
			// Runs the test assembly under mono with the arguments appended as they are, and
			// quotes the path in case it has spaces. The child inherits this process's
			// environment, so it uses the same SystemRoot and settings file.
			ProcessStartInfo start = new ProcessStartInfo("mono", "\"" + new Uri(typeof(ArgumentsHost).Assembly.CodeBase).LocalPath + "\" " + arguments);
			start.UseShellExecute = false;
			start.RedirectStandardOutput = true;

			using (Process host = Process.Start(start))
			{
				// Output is read to its end before WaitForExit, so a full pipe cannot stall the
				// child; Trim drops the newline that WriteLine adds.
				string output = host.StandardOutput.ReadToEnd().Trim();
				host.WaitForExit();
				return output;
			}
		}

		[Fact]
		public void LanguageBox_SwitchesTheTextsTheFlagAndTheWarning()
		{
			WriteSettings("<communication modality=\"TCP\" ipAddress=\"127.0.0.1\" tcpPortNumber=\"9100\" />");
			Start();
			ComboBox languageCombo = Find<ComboBox>("languageCombo");

			// Assigning SelectedItem is enough to switch the texts, the flag and the warning; the
			// test makes no other call.
			languageCombo.SelectedItem = "English";

			Assert.Equal("Communication Parameters", Find<Label>("titleLbl").Text);
			Assert.Equal("Exit", Find<Button>("exitButton").Text);
			Assert.Equal("Trace File path:", Find<Label>("traceFilePathLbl").Text);
			Assert.True(Find<PictureBox>("ukFlag").Visible);
			Assert.False(Find<PictureBox>("italianFlag").Visible);
			Assert.StartsWith("Warning:", Find<Label>("warningLbl").Text);

			languageCombo.SelectedItem = "Italian";

			Assert.Equal("Parametri di Comunicazione", Find<Label>("titleLbl").Text);
			Assert.Equal("Esci", Find<Button>("exitButton").Text);
			Assert.Equal("Dimensione (Kbytes):", Find<Label>("fileSizeLbl").Text);
			Assert.True(Find<PictureBox>("italianFlag").Visible);
			Assert.False(Find<PictureBox>("ukFlag").Visible);
			Assert.StartsWith("Avviso:", Find<Label>("warningLbl").Text);
			Assert.EndsWith("basati sul driver 'MelreRa.ocx'\n", Find<Label>("warningLbl").Text);
		}

		[Fact]
		public void SetUpBoxes_ShowAndHideTheirGroups_AndEachEditTurnsApplyOnAndTestOff()
		{
			WriteSettings("<communication modality=\"TCP\" ipAddress=\"127.0.0.1\" tcpPortNumber=\"9100\" />");
			Start();
			CheckBox setUp = Find<CheckBox>("communicationSetUpEnable");
			CheckBox trace = Find<CheckBox>("traceFileEnable");

			setUp.Checked = false;

			Assert.False(Find<RadioButton>("tcpIpSelected").Visible);
			Assert.False(Find<GroupBox>("tcpIpPortGroup").Visible);
			Assert.Equal("", Find<Label>("warningLbl").Text);

			setUp.Checked = true;
			// PerformClick on the radio button checks it, which must show the serial group and
			// hide the TCP one.
			Find<RadioButton>("rs232Selected").PerformClick();

			Assert.True(Find<RadioButton>("tcpIpSelected").Visible);
			Assert.True(Find<GroupBox>("rs232PortGroup").Visible);
			Assert.False(Find<GroupBox>("tcpIpPortGroup").Visible);
			Assert.NotEqual("", Find<Label>("warningLbl").Text);

			Find<TabControl>("tabControl1").SelectedIndex = 1;
			trace.Checked = false;
			Assert.False(Find<TextBox>("traceFilePath").Visible);
			Assert.False(Find<NumericUpDown>("fileSize").Visible);
			trace.Checked = true;
			Assert.True(Find<TextBox>("traceFilePath").Visible);
			Assert.True(Find<NumericUpDown>("fileSize").Visible);

			// Apply first turns applyButton off, so its being on afterwards shows that the dataBit
			// edit alone turned it back on and turned Test off.
			Find<Button>("applyButton").PerformClick();
			Find<NumericUpDown>("dataBit").Value = 7;

			Assert.True(Find<Button>("applyButton").Enabled);
			Assert.False(Find<Button>("communicationTest").Enabled);
		}

		[Fact]
		public void Apply_WritesTheControlsAndANewStartReadsThemBack()
		{
			// Starts with no settings file, so every value asserted later comes from the controls
			// set here.
			Start();
			Find<CheckBox>("communicationSetUpEnable").Checked = true;
			Find<RadioButton>("tcpIpSelected").PerformClick();
			Find<TextBox>("ipAddress").Text = "127.0.0.1";
			Find<TextBox>("tcpPort").Text = "9100";

			Find<Button>("applyButton").PerformClick();

			Assert.False(Find<Button>("applyButton").Enabled);
			Assert.True(Find<Button>("communicationTest").Enabled);
			Assert.Contains("<communication modality=\"TCP\" ipAddress=\"127.0.0.1\" tcpPortNumber=\"9100\" />", Settings());

			// A new form on the same folder shows that the values came from the file, not from the
			// disposed form's controls.
			form.Dispose();
			Start();

			Assert.True(Find<RadioButton>("tcpIpSelected").Checked);
			Assert.True(Find<GroupBox>("tcpIpPortGroup").Visible);
			Assert.Equal("127.0.0.1", Find<TextBox>("ipAddress").Text);
			Assert.Equal("9100", Find<TextBox>("tcpPort").Text);
		}

		[Fact]
		public void Exit_SetsEndProgramAndClosesTheForm()
		{
			Start();

			Find<Button>("exitButton").PerformClick();

			// endProgram is static, and the base constructor resets it to false, so this cannot
			// pass on a value left over from another test.
			Assert.True(glbVars.endProgram);
			Assert.Empty(Application.OpenForms);
		}
	}
}
