namespace ScanerDemo
{
	//This class used to exclude "Debug.WriteLine()" and "Debug.Assert()" calls from the project
	public class Debuggi
	{
		/// <summary>
		/// Empty bodies produce no output, but callers still evaluate the arguments.
		/// </summary>
		public static void WriteLine(string s)
		{
		}
		public static void WriteLine(string s, int code)
		{
			WriteLine(s, code, true);
		}
		public static void WriteLine(string s, int code, bool bMustBeNull)
		{
		}
	}
}
