/*
 * Runs frmMain's three print paths end to end, reaching its private controls, handlers and fields
 * through reflection: native printing, printing web pages served from a loopback HttpListener, and
 * the job settings the form writes when a document starts. Each test opens a form with a result
 * path, sets its radio buttons and check boxes, and invokes the private click handler. It then
 * pumps the Windows Forms message loop until the PDF ends with its %%EOF trailer. Printed content
 * is checked through the text pdftotext extracts from the PDF.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

namespace CSharpExAPI.Tests
{
	// Drives frmMain as the program does: the form loads (registering with the printer's driver), the
	// user picks the type and options, and Go's handler prints; the PDF printer stand-in (stubs/printer)
	// plays the driver's handshake with the form's window and writes the PDF where the form says.
	public class frmMainTests
	{
		/// <summary>
		/// Covers private and static members, since the tests read the form's controls and call its
		/// handlers directly.
		/// </summary>
		const BindingFlags Any = BindingFlags.Instance | BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public;
		/// <summary>
		/// Read from the form's own static field, so the tests always use the printer name the form
		/// prints to.
		/// </summary>
		static readonly string Printer = (string)typeof(frmMain).GetField("m_cstrPrinterName", Any).GetValue(null);
		const string UserDefault = "Desk Printer";

		[DllImport("libdl.so.2")]
		static extern IntPtr dlopen(string file, int mode);

		static frmMainTests()
		{
			// What the program's start does by its environment: name the PDF printer and the user's
			// default, keep the viewer quiet, and make the stand-in the libcups.so.2 Mono's printing loads.
			Environment.SetEnvironmentVariable("PDF_PRINTER", Printer);
			Environment.SetEnvironmentVariable("PRINTER", UserDefault);
			Environment.SetEnvironmentVariable("PDF_VIEWER", "true");
			// 2 | 0x100 are glibc's RTLD_NOW and RTLD_GLOBAL: all symbols are bound at once and
			// made visible to libraries loaded later.
			dlopen(Path.Combine(Path.GetDirectoryName(typeof(frmMain).Assembly.Location), "libcups.so.2"), 2 | 0x100);
		}

		static T F<T>(frmMain f, string name) { return (T)typeof(frmMain).GetField(name, Any).GetValue(f); }
		static void Call(frmMain f, string name, params object[] args) { typeof(frmMain).GetMethod(name, Any).Invoke(f, args); }

		/// <summary>
		/// The messages have to be pumped on the test's thread because that thread owns the form's
		/// window; fails the test after 60 seconds.
		/// </summary>
		static void PumpUntil(Func<bool> done)
		{
			var sw = Stopwatch.StartNew();
			while (!done())
			{
				Assert.True(sw.Elapsed.TotalSeconds < 60, "timed out");
				Application.DoEvents();
				Thread.Sleep(20);
			}
		}

		static string PdfText(string pdf)
		{
			// The "-" argument makes pdftotext write to standard output, which ends each page with
			// a form feed.
			var p = Process.Start(new ProcessStartInfo("pdftotext", "\"" + pdf + "\" -") { UseShellExecute = false, RedirectStandardOutput = true });
			string text = p.StandardOutput.ReadToEnd();
			p.WaitForExit();
			return text;
		}

		static bool Complete(string pdf)
		{
			// The file exists before the printer has finished writing it, so only a trailing %%EOF
			// counts as done.
			return File.Exists(pdf) && File.ReadAllText(pdf, Encoding.ASCII).TrimEnd().EndsWith("%%EOF");
		}

		static frmMain Open(string resFile)
		{
			var f = new frmMain();
			f.Show();
			F<TextBox>(f, "txtResFile").Text = resFile;
			// With the viewer to run the form shows no message box after the job.
			F<CheckBox>(f, "chkRun").Checked = true;
			return f;
		}

		[Fact]
		public void NativePrintingWritesTheDrawnPageToTheResultFile()
		{
			string pdf = Path.Combine(Path.GetTempPath(), "001-native-" + Guid.NewGuid().ToString("N") + ".pdf");
			using (var f = Open(pdf))
			{
				F<RadioButton>(f, "rdoNP").Checked = true;
				// Fails early if the PDF printer is not among the installed printers.
				Assert.Contains(Printer, PrinterSettings.InstalledPrinters.Cast<string>());
				Call(f, "btnGo_Click", f, EventArgs.Empty);
				PumpUntil(() => Complete(pdf));
			}
			string text = PdfText(pdf);
			Assert.Contains("Sample printing from C# using " + Printer, text);
			// Exactly one form feed means the drawing came out as a single page.
			Assert.Equal(1, text.Count(c => c == '\f'));
			File.Delete(pdf);
		}

		[Fact]
		public void WebPagesAreShownPrintedWholeAndTheDefaultPrinterRestored()
		{
			// Binding port 0 lets the system pick a free port, which is released again for the
			// HttpListener to take.
			var port = new TcpListener(IPAddress.Loopback, 0);
			port.Start();
			string url = "http://127.0.0.1:" + ((IPEndPoint)port.LocalEndpoint).Port + "/";
			port.Stop();
			// A short page, a long paragraph of distinct words and 120 numbered lines, the last two
			// longer than a sheet: every word and line is to be found in the PDF.
			string[] words = Enumerable.Range(1, 400).Select(i => "word" + i).ToArray();
			string[] lines = Enumerable.Range(1, 120).Select(i => "Line " + i + " of 120").ToArray();
			var pages = new[] {
				"<html><body><h1>Loopback page</h1><p>Quarterly &amp; yearly</p></body></html>",
				"<html><body><p>" + string.Join(" ", words) + "</p></body></html>",
				"<html><body>" + string.Join("<br>", lines) + "</body></html>" };
			var server = new HttpListener();
			server.Prefixes.Add(url);
			server.Start();
			ThreadPool.QueueUserWorkItem(delegate
			{
				try
				{
					while (true)
					{
						var ctx = server.GetContext();
						// A request for "/1" serves pages[1], so each URL picks one page by its
						// index.
						byte[] page = Encoding.UTF8.GetBytes(pages[int.Parse(ctx.Request.Url.AbsolutePath.Trim('/'))]);
						ctx.Response.ContentType = "text/html";
						ctx.Response.OutputStream.Write(page, 0, page.Length);
						ctx.Response.Close();
					}
				}
				catch (HttpListenerException) { }
				catch (ObjectDisposedException) { }
			});
			string pdf = Path.Combine(Path.GetTempPath(), "001-web-" + Guid.NewGuid().ToString("N") + ".pdf");
			var printed = new string[pages.Length];
			try
			{
				using (var f = Open(pdf))
				{
					var go = F<Button>(f, "btnGo");
					for (int i = 0; i < pages.Length; i++)
					{
						F<TextBox>(f, "txt_IE_URL").Text = url + i;
						// The first page is loaded by switching to the web mode and later pages by
						// the URL's Go button; printing waits until btnGo is enabled again.
						if (i == 0)
							F<RadioButton>(f, "rdoIE").Checked = true;
						else
							Call(f, "btn_IE_Go_Click", f, EventArgs.Empty);
						PumpUntil(() => go.Enabled);
						// The previous result is removed so that Complete waits for this page's
						// PDF.
						File.Delete(pdf);
						Call(f, "btnGo_Click", f, EventArgs.Empty);
						// While the job runs, the process's PRINTER variable names the PDF
						// printer.
						Assert.Equal(Printer, Environment.GetEnvironmentVariable("PRINTER"));
						// Also waits for the form to clear its flag, so the default printer has
						// been set back before the next page.
						PumpUntil(() => Complete(pdf) && !F<bool>(f, "m_bNeedSetDefPrnAfterPrint"));
						printed[i] = PdfText(pdf);
					}
				}
				Assert.Contains("Loopback page\nQuarterly & yearly", printed[0]);
				// Every expected word has to appear among the PDF's tokens; extra tokens such as
				// page breaks are allowed.
				Assert.Subset(new HashSet<string>(printed[1].Split(' ', '\n', '\f')), new HashSet<string>(words));
				Assert.Subset(new HashSet<string>(printed[2].Split('\n', '\f')), new HashSet<string>(lines));
				string def = null;
				// After all three jobs the user's default printer is the one set in the static
				// constructor.
				DefPrinter.Get(ref def);
				Assert.Equal(UserDefault, def);
			}
			finally
			{
				server.Close();
				File.Delete(pdf);
			}
		}

		[Theory]
		[InlineData(true, false, true)]
		[InlineData(false, true, false)]
		public void DocStartWritesTheJobSettingsOfTheOptions(bool compress, bool embed, bool run)
		{
			// The control key is named after the job number in eight hex digits: 0x7A001 gives
			// 0007A001.
			const int job = 0x7A001;
			using (var f = Open("/tmp/result.pdf"))
			{
				F<CheckBox>(f, "chkUseComp").Checked = compress;
				F<CheckBox>(f, "chkEmbFonts").Checked = embed;
				F<CheckBox>(f, "chkRun").Checked = run;
				RegistryKey soft = Registry.CurrentUser.CreateSubKey("Software");
				// The vendor is the Software subkey that holds a key named after the printer.
				string vendor = soft.GetSubKeyNames().First(v => soft.OpenSubKey(v + "\\" + Printer) != null);
				string path = "Software\\" + vendor + "\\" + Printer + "\\Drivers\\Control\\0007A001";
				// Removing the key first keeps values left over from an earlier run from passing
				// the asserts.
				Registry.CurrentUser.DeleteSubKeyTree(path, false);
				Call(f, "OnDocStart", job);
				using (RegistryKey key = Registry.CurrentUser.OpenSubKey(path))
				{
					string yes = compress ? "Yes" : "No", auto = compress ? "Auto" : "None";
					Assert.Equal("/tmp/result.pdf", key.GetValue("Save.FullFileName"));
					Assert.Equal("No", key.GetValue("Save.ShowSaveDialog"));
					Assert.Equal("Overwrite", key.GetValue("Save.WhenExists"));
					Assert.Equal(yes, key.GetValue("Compression.Graphics"));
					Assert.Equal(yes, key.GetValue("Compression.Text"));
					// The ASCII entry is written only when compression is on.
					Assert.Equal(compress ? "No" : null, key.GetValue("Compression.ASCII"));
					Assert.Equal(auto, key.GetValue("Compression.Color.Method"));
					Assert.Equal(auto, key.GetValue("Compression.Indexed.Method"));
					Assert.Equal(auto, key.GetValue("Compression.Mono.Method"));
					Assert.Equal(embed ? "1" : "0", key.GetValue("Fonts.Embedd.All"));
					Assert.Equal(run ? "default" : "none", key.GetValue("Save.App.Run"));
					Assert.Equal("<YOUR REGISTRATION KEY HERE>", key.GetValue("Reg.Key"));
					Assert.Equal("<YOUR DEVELOPER CODE HERE>", key.GetValue("Reg.DevCode"));
				}
			}
		}
	}
}
