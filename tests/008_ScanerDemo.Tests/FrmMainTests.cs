using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ScanerDemo;
using Xunit;

// Drives frmMain as the program does: its menu handlers run on the stand-in scanner
// (stubs/xcscan30); dialogs are answered as a user would, from Application.Idle.
public class FrmMainTests
{
	const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;

	static object Get(object o, string field) { return o.GetType().GetField(field, Any).GetValue(o); }

	static void Menu(frmMain frm, string handler)
	{
		typeof(frmMain).GetMethod(handler, Any).Invoke(frm, new object[] { frm, EventArgs.Empty });
	}

	// Runs act; the first dialog that opens meanwhile goes to answer, which closes it.
	static void WithDialog(Action act, Action<Form> answer)
	{
		WithDialogs(act, answer);
	}

	// Runs act; each modal dialog that opens meanwhile goes, in turn, to the next answer, which
	// closes it or clicks one of its buttons.
	static void WithDialogs(Action act, params Action<Form>[] answers)
	{
		int next = 0;
		Form last = null;
		EventHandler idle = delegate
		{
			Form dlg = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible);
			if (dlg == null || dlg == last || next == answers.Length) return;
			last = dlg;
			answers[next++](dlg);
		};
		Application.Idle += idle;
		try { act(); } finally { Application.Idle -= idle; }
	}

	// The text of the message box act shows ("" if none).
	static string MessageOf(Action act)
	{
		string text = "";
		WithDialog(act, dlg =>
		{
			text = (string)Get(dlg, "msgbox_text");
			dlg.Close();
		});
		return text;
	}

	static Bitmap Page(frmChild child) { return (Bitmap)Get(child, "m_Bitmap"); }

	static frmMain Start()
	{
		var frm = new frmMain();
		frm.Show();
		return frm;
	}

	[Fact]
	public void TwainScanShowsThePageInAChildWindow()
	{
		using (frmMain frm = Start())
		{
			Menu(frm, "mnuTwain_CreateObj_Click");
			Menu(frm, "mnuTwain_Scan_Click");
			frmChild child = Assert.IsType<frmChild>(Assert.Single(frm.MdiChildren));
			Assert.True(child.Visible);
			Bitmap page = Page(child);
			Assert.Same(page, child.pictureBox.Image);
			// Letter at 100 dpi: black border, red at the left of the colour band on top.
			Assert.Equal(new Size(850, 1100), page.Size);
			Assert.Equal(Color.Black.ToArgb(), page.GetPixel(5, 5).ToArgb());
			Color c = page.GetPixel(40, 100);
			Assert.True(c.R > 200 && c.G < 60 && c.B < 60, c.ToString());
		}
	}

	[Fact]
	public void WiaTransferShowsProgressThenThePage()
	{
		using (frmMain frm = Start())
		{
			Menu(frm, "mnuWia_CreateObj_Click");
			Menu(frm, "mnuWia_DoTrans_Click");
			frmChild child = Assert.IsType<frmChild>(Assert.Single(frm.MdiChildren));
			Assert.Equal(new Size(850, 1100), Page(child).Size);
			var progress = (frmProgress)Get(Get(frm, "m_WiaScaner"), "m_ProgressForm");
			Assert.Equal(100, ((ProgressBar)Get(progress, "prgScan")).Value);
			Assert.False(progress.Visible);
		}
	}

	[Fact]
	public void SaveWritesTheActivePageToPdf()
	{
		string file = Path.Combine(Path.GetTempPath(), "scanerdemo008_" + Guid.NewGuid().ToString("N") + ".pdf");
		string dir = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(file));
		using (frmMain frm = Start())
		{
			Menu(frm, "mnuTwain_CreateObj_Click");
			Menu(frm, "mnuTwain_ScanUI_Click");
			frmChild child = (frmChild)frm.MdiChildren[0];
			child.Activate();
			// The save dialog answered with the file name, as the user types it.
			child.saveDlg.FileName = file;
			WithDialog(() => Menu(frm, "mnuFile_Save_Click"), dlg => dlg.AcceptButton.PerformClick());

			string info = Run("pdfinfo", file);
			Assert.Matches(@"Pages:\s+1\n", info);
			Assert.Contains("612 x 792 pts", info);
			// The image in the file holds the scanned pixels.
			Directory.CreateDirectory(dir);
			Run("pdfimages", "-png \"" + file + "\" \"" + dir + "/im\"");
			using (var img = new Bitmap(Path.Combine(dir, "im-000.png")))
			{
				Bitmap page = Page(child);
				Assert.Equal(page.Size, img.Size);
				foreach (var p in new[] { new Point(5, 5), new Point(40, 100), new Point(425, 100), new Point(800, 100), new Point(300, 600), new Point(425, 1050) })
					Assert.Equal(page.GetPixel(p.X, p.Y).ToArgb(), img.GetPixel(p.X, p.Y).ToArgb());
			}
		}
		File.Delete(file);
		Directory.Delete(dir, true);
	}

	static string Run(string exe, string args)
	{
		var psi = new ProcessStartInfo(exe, args) { UseShellExecute = false, RedirectStandardOutput = true };
		using (Process p = Process.Start(psi))
		{
			string s = p.StandardOutput.ReadToEnd();
			p.WaitForExit();
			return s;
		}
	}

	[Fact]
	public void SaveThatCannotWriteTheFileSaysSo()
	{
		using (frmMain frm = Start())
		{
			Menu(frm, "mnuTwain_CreateObj_Click");
			Menu(frm, "mnuTwain_Scan_Click");
			frmChild child = (frmChild)frm.MdiChildren[0];
			child.Activate();
			// A folder no file can be created in.
			child.saveDlg.FileName = "/proc/scanerdemo008.pdf";
			string text = "";
			bool saved = true;
			WithDialogs(() => saved = child.SaveToFile(),
				dlg => dlg.AcceptButton.PerformClick(),
				dlg => { text = (string)Get(dlg, "msgbox_text"); dlg.Close(); });
			Assert.Equal("Can't write pdf file!", text);
			Assert.False(saved);
		}
	}

	[Fact]
	public void PalettedPageShowsThePaletteColours()
	{
		// An 8-bit gray page, 4 x 2 pixels, top-down: header, 256 gray entries, rows of index values.
		byte[] dib = new byte[40 + 1024 + 8];
		int[] hdr = { 40, 4, -2, 8 << 16 | 1, 0, 8, 0, 0, 0, 0 };
		Buffer.BlockCopy(hdr, 0, dib, 0, 40);
		for (int i = 0; i < 256; i++)
			dib[40 + i * 4] = dib[40 + i * 4 + 1] = dib[40 + i * 4 + 2] = (byte)i;
		byte[] px = { 0, 60, 130, 200, 255, 250, 100, 10 };
		Array.Copy(px, 0, dib, 40 + 1024, 8);
		IntPtr p = Marshal.AllocHGlobal(dib.Length);
		Marshal.Copy(dib, 0, p, dib.Length);
		using (var child = new frmChild())
		{
			child.Initialize(0, p, dib.Length);
			Marshal.FreeHGlobal(p);
			Bitmap page = Page(child);
			for (int k = 0; k < 8; k++)
				Assert.Equal(Color.FromArgb(px[k], px[k], px[k]).ToArgb(), page.GetPixel(k % 4, k / 4).ToArgb());
		}
	}

	[Fact]
	public void OptionsSetAreReadBack()
	{
		using (frmMain frm = Start())
		{
			Menu(frm, "mnuTwain_CreateObj_Click");
			var helper = (TwainHelper)Get(Get(frm, "m_TwainScaner"), "m_helper");
			var dlg = new frmScanOpt(helper);
			dlg.Initialize();
			dlg.txtXRes.Text = "200";
			dlg.txtYRes.Text = "150";
			dlg.txtRight.Text = "4";
			dlg.txtBottom.Text = "5";
			dlg.cmbPixType.SelectedItem = "Gray";
			dlg.cmbBitDepth.SelectedItem = "8 bpp";
			foreach (string b in new[] { "btnSetXRes", "btnSetYRes", "btnSetImgLayout", "btnSetPixType", "btnSetBitDepth" })
				typeof(frmScanOpt).GetMethod(b + "_Click", Any).Invoke(dlg, new object[] { dlg, EventArgs.Empty });

			var again = new frmScanOpt(helper);
			again.Initialize();
			Assert.Equal(new[] { "200", "150", "0", "0", "4", "5", "Gray", "8 bpp" },
				new[] { again.txtXRes.Text, again.txtYRes.Text, again.txtLeft.Text, again.txtTop.Text, again.txtRight.Text, again.txtBottom.Text, again.cmbPixType.Text, again.cmbBitDepth.Text });

			// A value out of the device's range is refused with the library's reason.
			again.txtXRes.Text = "5000";
			Assert.Equal("Can't set X resolution", MessageOf(() =>
				typeof(frmScanOpt).GetMethod("btnSetXRes_Click", Any).Invoke(again, new object[] { again, EventArgs.Empty })));

			// The next scan has the new size: 4 x 5 in at 200 x 150 dpi, in gray.
			Menu(frm, "mnuTwain_Scan_Click");
			Bitmap page = Page((frmChild)frm.MdiChildren[0]);
			Assert.Equal(new Size(800, 750), page.Size);
			Color c = page.GetPixel(40, 60);
			Assert.True(c.R == c.G && c.G == c.B, c.ToString());
		}
	}

	[Fact]
	public void WiaFailureIsReportedAsAnError()
	{
		using (frmMain frm = Start())
		{
			Menu(frm, "mnuWia_CreateObj_Click");
			var helper = (WiaHelper)Get(Get(frm, "m_WiaScaner"), "m_helper");
			// A resolution out of the device's range is refused, and the refusal reaches the caller.
			var ex = Assert.Throws<CommonException>(() => helper.SetCurXYRes(5000, 5000));
			Assert.Equal("Can't set current X & Y resolution", ex.Message);
			Assert.EndsWith("WIA: Invalid Argument" + Environment.NewLine, ((TextBox)Get(frm, "txtLog")).Text);
		}
	}

	[Fact]
	public void CommandsBeforeTheObjectExistsOrAfterDeleteSayWhy()
	{
		using (frmMain frm = Start())
		{
			Assert.Equal("You must create TWAIN object before using", MessageOf(() => Menu(frm, "mnuTwain_Scan_Click")));
			Assert.Equal("You must create WIA object before using", MessageOf(() => Menu(frm, "mnuWia_DoTrans_Click")));
			Menu(frm, "mnuTwain_CreateObj_Click");
			Menu(frm, "mnuTwain_DelObj_Click");
			Assert.Equal("The object is not created", MessageOf(() => Menu(frm, "mnuTwain_Scan_Click")));
			Assert.Equal("There is no data to save!", MessageOf(() => { Menu(frm, "mnuFile_New_Click"); Menu(frm, "mnuFile_Save_Click"); }));
			Assert.DoesNotContain(frm.MdiChildren, c => Page((frmChild)c) != null);
		}
	}
}
