// Stand-in for the embedded web browser ActiveX (interop assemblies AxSHDocVw and SHDocVw), which is not
// to be had off Windows; Mono's AxHost throws, so this is a plain Control. It has the members 001 uses:
// Navigate raises BeforeNavigate2 at once, loads the page and shows its text, then raises
// DocumentComplete (also when the page could not be loaded); ExecWB(OLECMDID_PRINT, ...) prints the
// shown text, without a dialog, to the default printer.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Net;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;

namespace SHDocVw
{
	public enum OLECMDID { OLECMDID_PRINT = 6 }
	public enum OLECMDEXECOPT { OLECMDEXECOPT_PROMPTUSER = 1, OLECMDEXECOPT_DONTPROMPTUSER = 2 }
}

namespace AxSHDocVw
{
	public class DWebBrowserEvents2_BeforeNavigate2Event
	{
		public object uRL;
		public DWebBrowserEvents2_BeforeNavigate2Event(object uRL) { this.uRL = uRL; }
	}

	public class DWebBrowserEvents2_DocumentCompleteEvent
	{
		public object uRL;
		public DWebBrowserEvents2_DocumentCompleteEvent(object uRL) { this.uRL = uRL; }
	}

	public delegate void DWebBrowserEvents2_BeforeNavigate2EventHandler(object sender, DWebBrowserEvents2_BeforeNavigate2Event e);
	public delegate void DWebBrowserEvents2_DocumentCompleteEventHandler(object sender, DWebBrowserEvents2_DocumentCompleteEvent e);

	public class AxWebBrowser : Control, ISupportInitialize
	{
		private readonly TextBox view = new TextBox();
		private string pageText = "";

		public event DWebBrowserEvents2_BeforeNavigate2EventHandler BeforeNavigate2;
		public event DWebBrowserEvents2_DocumentCompleteEventHandler DocumentComplete;

		public AxWebBrowser()
		{
			view.Multiline = true;
			view.ReadOnly = true;
			view.BackColor = SystemColors.Window;
			view.ScrollBars = ScrollBars.Vertical;
			view.Dock = DockStyle.Fill;
			Controls.Add(view);
		}

		public ContainerControl ContainingControl { get; set; }

		// The ActiveX's saved state has no meaning here.
		public AxHost.State OcxState { get; set; }

		public void BeginInit() { }
		public void EndInit() { }

		public void Navigate(string URL, ref object Flags, ref object TargetFrameName, ref object PostData, ref object Headers)
		{
			if (BeforeNavigate2 != null)
				BeforeNavigate2(this, new DWebBrowserEvents2_BeforeNavigate2Event(URL));
			if (!IsHandleCreated)
				CreateHandle();
			ThreadPool.QueueUserWorkItem(delegate
			{
				string text;
				try
				{
					using (WebClient wc = new WebClient())
					{
						wc.Encoding = System.Text.Encoding.UTF8;
						text = TextOf(wc.DownloadString(URL));
					}
				}
				catch (Exception ex)
				{
					text = "The page cannot be displayed: " + ex.Message;
				}
				BeginInvoke((MethodInvoker)delegate
				{
					pageText = text;
					view.Text = text.Replace("\n", Environment.NewLine);
					if (DocumentComplete != null)
						DocumentComplete(this, new DWebBrowserEvents2_DocumentCompleteEvent(URL));
				});
			});
		}

		// The page's text as a browser shows it: no scripts, styles or tags, entities decoded.
		private static string TextOf(string html)
		{
			string s = Regex.Replace(html, @"<(script|style)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline);
			s = Regex.Replace(s, @"<(br|/p|/div|/h\d|/li|/tr|/title)\b[^>]*>", "\n", RegexOptions.IgnoreCase);
			s = Regex.Replace(s, "<[^>]*>", "");
			s = Regex.Replace(WebUtility.HtmlDecode(s), @"[ \t\r]+", " ");
			return Regex.Replace(s, @"\s*\n\s*", "\n").Trim();
		}

		public void ExecWB(SHDocVw.OLECMDID cmdID, SHDocVw.OLECMDEXECOPT cmdexecopt, ref object pvaIn, ref object pvaOut)
		{
			if (cmdID != SHDocVw.OLECMDID.OLECMDID_PRINT)
				return;
			string rest = pageText;
			using (PrintDocument pd = new PrintDocument())
			using (Font font = new Font(FontFamily.GenericSansSerif, 11))
			{
				pd.PrintPage += delegate(object sender, PrintPageEventArgs ev)
				{
					// Mono's printing measures and places text in points (at 4/3 its size), where the page's
					// bounds are in 1/100 inch: the text is laid out in the margins taken in points.
					RectangleF area = ev.MarginBounds;
					area = new RectangleF(area.X * 0.72f, area.Y * 0.72f, area.Width * 0.72f, area.Height * 0.72f);
					int chars, lines;
					ev.Graphics.MeasureString(rest, font, area.Size, StringFormat.GenericTypographic, out chars, out lines);
					ev.Graphics.DrawString(rest.Substring(0, chars), font, Brushes.Black, area, StringFormat.GenericTypographic);
					rest = rest.Substring(chars);
					ev.HasMorePages = chars > 0 && rest.Length > 0;
				};
				pd.Print();
			}
		}
	}
}
