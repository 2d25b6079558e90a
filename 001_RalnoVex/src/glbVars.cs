namespace RalnoVex.global
{
	/// <summary>
	/// Values shared by the forms of RalnoVex for the whole run.
	/// </summary>
	public class glbVars
	{
		public static bool endProgram;
		// 0 Italian, 1 English (setLanguageForm).
		public static int language;
		// The port of a -COMn argument; 0 when none was given.
		public static int inputComPort;
		public static string MessageBoxString;
	}
}
