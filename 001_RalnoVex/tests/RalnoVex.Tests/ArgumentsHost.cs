using System;
using System.Windows.Forms;

namespace RalnoVex.Tests
{
	/// <summary>
	/// Started by a test as a process of its own with RalnoVex's arguments, since Form1_Main reads
	/// them from Environment.GetCommandLineArgs: it makes the form and prints what they set.
	/// </summary>
	public static class ArgumentsHost
	{
		[STAThread]
		public static void Main()
		{
			Form1_Main form = new Form1_Main();
			form.Show();
			ComboBox languageCombo = (ComboBox)form.Controls.Find("languageCombo", true)[0];
			NumericUpDown comPort = (NumericUpDown)form.Controls.Find("comPort", true)[0];
			Console.WriteLine(languageCombo.Text + ";" + languageCombo.Enabled + ";" + comPort.Value + ";"
				+ form.Controls.Find("titleLbl", true)[0].Text);
		}
	}
}
