/*
 * Tests two WinForms dialogs, page extraction and image extraction, by reaching their private
 * fields and click handlers through reflection and checking what they write to disk. Input PDFs
 * are built with PdfSharp so each page is recognisable by its width and each image by its size;
 * output PDFs are read back with PdfSharp and images with ImageMagick's identify. Message boxes
 * and file dialogs opened inside a handler are answered by a WinForms timer polling
 * Application.OpenForms, whose ticks run inside the modal dialog's message loop. Each test
 * instance gets its own temporary directory, deleted on disposal.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;
using Xunit;

namespace XCPro35Demo.Tests
{
	// Drives the two dialogs as the program does: the file choices the pickers would make are set in the
	// fields their handlers fill, then the dialog's own OK handler runs and the written files are checked.
	public class ExtractTests : IDisposable
	{
		/// <summary>
		/// A fresh GUID per instance, so parallel or repeated tests never share files.
		/// </summary>
		readonly string dir = Path.Combine(Path.GetTempPath(), "xcpro012-" + Guid.NewGuid().ToString("N"));

		public ExtractTests() { Directory.CreateDirectory(dir); }
		public void Dispose() { Directory.Delete(dir, true); }

		static object Field(object o, string name) =>
			o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
		static void Set(object o, string name, object v) =>
			o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(o, v);
		/// <summary>
		/// Click handlers take (sender, EventArgs); the sender is passed as null.
		/// </summary>
		static void Call(object o, string name) =>
			o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, new object[] { null, EventArgs.Empty });

		// What btnInputPDF_Click does with the chosen file.
		static void Open(Form f, string file)
		{
			int pdf, n;
			// Init's result is not checked, but reading must return 0 or the test stops here.
			XCPro35_Defs.PXCp_Init(out pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
			Assert.Equal(0, XCPro35_Defs.PXCp_ReadDocumentW(pdf, file, 0));
			XCPro35_Defs.PXCp_GetPagesCount(pdf, out n);
			// After OK the page test expects m_pdf back at 0, so the dialog releases the handle it
			// is given here.
			Set(f, "m_pdf", pdf);
			Set(f, "m_strFileName", file);
			Set(f, "m_PagesCount", n);
		}

		// Pages told apart by their widths 101..105; images of distinct sizes, two on page 2, one on each other page.
		string MakePdf(int pages, bool images)
		{
			var doc = new PdfDocument();
			// Row i holds width/height pairs for page i, so image PDFs can have at most four
			// pages; page 2 gets 50x50 and 40x70.
			int[][] sizes = { new[] { 20, 20 }, new[] { 50, 50, 40, 70 }, new[] { 80, 30 }, new[] { 30, 30 } };
			for (int i = 0; i < pages; i++)
			{
				PdfPage page = doc.AddPage();
				// Page i is 101 + i points wide, so page 3 is 103 wide and identifies itself in
				// the output.
				page.Width = XUnit.FromPoint(101 + i);
				page.Height = XUnit.FromPoint(400);
				if (!images) continue;
				using (XGraphics g = XGraphics.FromPdfPage(page))
					for (int k = 0; k < sizes[i].Length; k += 2)
						using (var bmp = new Bitmap(sizes[i][k], sizes[i][k + 1]))
						using (var ms = new MemoryStream())
						{
							// The fill depends on k, so the two images on page 2 differ in content
							// as well as size.
							using (Graphics gr = Graphics.FromImage(bmp)) gr.Clear(Color.FromArgb(200, 40 * k, 90));
							bmp.Save(ms, ImageFormat.Png);
							ms.Position = 0;
							// Images sit 100·k points apart vertically, 10 and 210 for page 2,
							// within the 400-point page height.
							g.DrawImage(XImage.FromStream(ms), 10, 10 + 100 * k, sizes[i][k], sizes[i][k + 1]);
						}
			}
			// The name depends only on images, so a second call within one test overwrites the
			// first file.
			string file = Path.Combine(dir, images ? "images.pdf" : "five.pdf");
			doc.Save(file);
			return file;
		}

		static int[] Widths(string file)
		{
			using (PdfDocument d = PdfReader.Open(file, PdfDocumentOpenMode.Import))
			{
				var w = new int[d.PageCount];
				// Rounded to whole points to compare with the expected 101..105.
				for (int i = 0; i < w.Length; i++) w[i] = (int)Math.Round(d.Pages[i].Width.Point);
				return w;
			}
		}

		static string Identify(string file)
		{
			// The format prints "format WxH;" per frame, so a three-frame TIFF gives three
			// entries.
			var psi = new ProcessStartInfo("/usr/bin/identify-im6.q16", "-format \"%m %wx%h;\" \"" + file + "\"")
			{ UseShellExecute = false, RedirectStandardOutput = true };
			using (Process p = Process.Start(psi)) { string s = p.StandardOutput.ReadToEnd(); p.WaitForExit(); return s; }
		}

		frmExtractPages RunExtractPages(string input, string output, string selection)
		{
			var f = new frmExtractPages();
			f.Show();
			Open(f, input);
			Set(f, "m_strToOutput", output);
			((TextBox)Field(f, "txtSelectedPage")).Text = selection;
			// Runs the real OK handler with the choices set above, as the pickers would have set
			// them.
			Call(f, "btnOK_Click");
			return f;
		}

		[Fact]
		public void ExtractPagesWritesTheSelectedPages()
		{
			string output = Path.Combine(dir, "out.pdf");
			frmExtractPages f = RunExtractPages(MakePdf(5, false), output, "1,3-4");
			// "1,3-4" selects pages 1, 3 and 4, hence widths 101, 103 and 104.
			Assert.Equal(new[] { 101, 103, 104 }, Widths(output));
			Assert.Equal(DialogResult.OK, f.DialogResult);
			Assert.Equal(output, f.GetOutputStr());
			Assert.Equal(0, (int)Field(f, "m_pdf"));
		}

		[Fact]
		public void PageSelectionIsCappedSortedAndDeduplicated()
		{
			string input = MakePdf(5, false);
			string output = Path.Combine(dir, "out.pdf");
			RunExtractPages(input, output, "9, 2,x3-2,2-3").Dispose();
			// 9 is capped to the last page 5, and pages 2 and 3 appear once each in ascending
			// order.
			Assert.Equal(new[] { 102, 103, 105 }, Widths(output));

			// No valid page: the dialog stays open and writes nothing.
			string none = Path.Combine(dir, "none.pdf");
			// "0,,-" contains no page number in range, so OK must refuse.
			using (frmExtractPages f = RunExtractPages(input, none, "0,,-"))
			{
				Assert.False(File.Exists(none));
				Assert.Equal(DialogResult.None, f.DialogResult);
				Assert.True(f.Visible);
			}
		}

		[Fact]
		public void RangeWithoutStartBeginsAtPageOne()
		{
			string output = Path.Combine(dir, "out.pdf");
			using (frmExtractPages f = RunExtractPages(MakePdf(5, false), output, "-2,5"))
			{
				// "-2" means pages 1 to 2, plus page 5.
				Assert.Equal(new[] { 101, 102, 105 }, Widths(output));
				Assert.Equal(DialogResult.OK, f.DialogResult);
			}
		}

		[Fact]
		public void CancelledFolderBrowseBeforeAnyFolderLeavesOkDisabled()
		{
			using (var f = new frmExtractImages())
			{
				f.Show();
				Open(f, MakePdf(4, true));
				f.GetType().GetMethod("EnableAll", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, null);
				var t = new Timer { Interval = 200 };
				// Closing the folder browser by its title acts as Cancel, leaving the output empty
				// and OK disabled.
				t.Tick += (s, e) => { foreach (Form o in Application.OpenForms) if (o.Text == "Browse For Folder") { o.Close(); break; } };
				t.Start();
				Call(f, "btnOutputPDF_Click");
				t.Dispose();
				Assert.Equal("", f.GetOutputStr());
				Assert.False(((Button)Field(f, "btnOK")).Enabled);
			}
		}

		// Closes each message box the action shows and returns their texts; a file dialog gets fileName.
		static string Shown(Action action, string fileName = null)
		{
			string shown = "";
			var t = new Timer { Interval = 200 };
			// Message boxes are recognised by this title and their text read from a private field,
			// each followed by ";", so two boxes give "a;b;".
			t.Tick += (s, e) => { foreach (Form o in Application.OpenForms) if (o.Text == "PDF Toolbox") {
				shown += (string)o.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o) + ";";
				o.Close(); break; }
				else if (o.Modal && o.Visible && o.GetType().FullName.Contains("CommonDialog")) {
				foreach (Control c in o.Controls) if (c is ComboBox && ((ComboBox)c).DropDownStyle == ComboBoxStyle.DropDown) c.Text = fileName;
				foreach (Control c in o.Controls) if (c is Button && c.Text == "Open") ((Button)c).PerformClick();
				break; } };
			t.Start();
			action();
			// Disposed only after the action returns, so every box the action showed has been
			// seen.
			t.Dispose();
			return shown;
		}

		[Fact]
		public void OutputThatCannotBeWrittenIsShown()
		{
			string gone = Path.Combine(dir, "gone");
			frmExtractPages f = null;
			// The output folder does not exist, so an error box appears and the dialog stays open.
			Assert.NotEqual("", Shown(() => f = RunExtractPages(MakePdf(5, false), Path.Combine(gone, "out.pdf"), "1")));
			Assert.Equal(DialogResult.None, f.DialogResult);
			Assert.True(f.Visible);
			f.Dispose();
			foreach (bool imageXChange in new[] { false, true })
				Assert.Equal("0 file(s) extracted;", Shown(() => RunExtractImages(1, imageXChange, false, gone)));
		}

		[Fact]
		public void DamagedInputIsShown()
		{
			string bad = Path.Combine(dir, "bad.pdf");
			File.WriteAllText(bad, "not a PDF");
			foreach (Form f in new Form[] { new frmExtractPages(), new frmExtractImages() })
				using (f)
				{
					f.Show();
					// Shown feeds the bad path to the file dialog the handler opens.
					Assert.Equal("Operation failed: The file is not a valid PDF document.;", Shown(() => Call(f, "btnInputPDF_Click"), bad));
				}
		}

		// Runs OK of the images dialog on pages 2..3, dismissing its closing message box.
		void RunExtractImages(int format, bool imageXChange, bool multipage, string folder = null)
		{
			var f = new frmExtractImages();
			f.Show();
			Open(f, MakePdf(4, true));
			var from = (NumericUpDown)Field(f, "udFromPage");
			var to = (NumericUpDown)Field(f, "udToPage");
			// Maximum is raised first because NumericUpDown throws for a Value above Maximum.
			from.Maximum = to.Maximum = 4;
			from.Value = 2;
			to.Value = 3;
			((ComboBox)Field(f, "cmbFmtSave")).SelectedIndex = format;
			((RadioButton)Field(f, imageXChange ? "optSaveImgX" : "optSavePro")).Checked = true;
			((CheckBox)Field(f, "chkMultypage")).Checked = multipage;
			((TextBox)Field(f, "txtOutputPDF")).Text = folder ?? dir;
			// The dialog's closing message box is dismissed here; afterwards the dialog must be
			// hidden.
			Shown(() => Call(f, "btnOK_Click"));
			Assert.False(f.Visible);
		}

		[Fact]
		public void ExtractImagesOneFileEachViaThePdfLibrary()
		{
			// Format index 1 gives PNG files; pages 2 and 3 hold 50x50, 40x70 and 80x30, numbered
			// IMG1 to IMG3.
			RunExtractImages(1, false, false);
			Assert.Equal("PNG 50x50;", Identify(Path.Combine(dir, "IMG1.png")));
			Assert.Equal("PNG 40x70;", Identify(Path.Combine(dir, "IMG2.png")));
			Assert.Equal("PNG 80x30;", Identify(Path.Combine(dir, "IMG3.png")));
			// The 30x30 image on page 4 lies outside pages 2..3.
			Assert.False(File.Exists(Path.Combine(dir, "IMG4.png")));
		}

		[Fact]
		public void ExtractImagesMultipageAgainViaThePdfLibraryReplacesTheFile()
		{
			// Index 10 gives TIFF; the second run must replace IMG1.tif, so it still holds three
			// frames.
			RunExtractImages(10, false, true);
			RunExtractImages(10, false, true);
			Assert.Equal("TIFF 50x50;TIFF 40x70;TIFF 80x30;", Identify(Path.Combine(dir, "IMG1.tif")));
		}

		[Fact]
		public void ExtractImagesMultipageViaImageXChange()
		{
			RunExtractImages(10, true, true);
			Assert.Equal("TIFF 50x50;TIFF 40x70;TIFF 80x30;", Identify(Path.Combine(dir, "IMG1.tif")));
			// Multipage output puts all three images in IMG1.tif and writes no second file.
			Assert.False(File.Exists(Path.Combine(dir, "IMG2.tif")));
		}
	}
}
