using System;
using System.Drawing.Printing;

namespace CSharpExAPI
{
	/// <summary>
	/// The user's default printer: the one printing uses when no printer is named. Here printing goes
	/// through CUPS, which takes the user's default from the PRINTER environment variable.
	/// </summary>
	public class DefPrinter
	{
		public static bool Get( ref string name )
		{
			name = new PrinterSettings().PrinterName;
			return name.Length > 0;
		}

		public static bool Set( string name )
		{
			Environment.SetEnvironmentVariable( "PRINTER", name );
			// Mono reads the default when it lists the printers: listing them anew makes printing
			// use the new one from now on.
			return PrinterSettings.InstalledPrinters.Count > 0;
		}
	}
}
