/*
 * Drives each page of the web demo through a running host shared by the class fixture. A page is
 * fetched, a form is posted with field values and uploaded files, and the reply's HTML, URL or
 * body is checked. Pdf and Png build the input files in memory with PdfSharp, so each page's size,
 * title, images and rotation are known in advance. Results are read back with PdfPig, with
 * System.Drawing, or with regular expressions over the HTML. Replies chain: a later Post continues
 * from the page state that the previous reply returned.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using PdfSharp.Drawing;
using PdfSharp.Pdf;
using Xunit;
using Pig = UglyToad.PdfPig.PdfDocument;

namespace XCPro35Demoaspnet.Tests
{
    // Each page's job through the running host: upload, post back, fetch the result, read it back.
    public class PageTests : IClassFixture<WebHost>
    {
        const string PDF = "application/pdf";
        readonly WebHost host;
        public PageTests(WebHost host) { this.host = host; }

        // A PDF with one page per (width, height); page n+1 of `images` holds that many images.
        static byte[] Pdf((double w, double h)[] pages, string title = null, int[] images = null, int rotateLast = 0)
        {
            // The document is built in memory and returned as bytes, ready to upload.
            var doc = new PdfDocument();
            // Title and author are set only when a title is given. The page information test reads
            // them back.
            if (title != null) { doc.Info.Title = title; doc.Info.Author = "Ann Smith"; }
            for (int i = 0; i < pages.Length; i++)
            {
                var page = doc.AddPage();
                page.Width = XUnit.FromPoint(pages[i].w);
                page.Height = XUnit.FromPoint(pages[i].h);
                // images may be shorter than pages; pages beyond its end, or with 0, get no
                // images. Image k is a red PNG 40+10k pixels wide, drawn at x = 10+60k in a 50 by
                // 40 box. With images {2, 1}, page 1 gets images 40 and 50 pixels wide and page 2
                // gets one 40 pixels wide.
                if (images != null && i < images.Length && images[i] > 0)
                    using (var g = XGraphics.FromPdfPage(page))
                        for (int k = 0; k < images[i]; k++)
                            g.DrawImage(XImage.FromStream(new MemoryStream(Png(40 + 10 * k, 30))), 10 + 60 * k, 10, 50, 40);
            }
            // Only the last page is rotated, and a value of 0 leaves every page unrotated.
            if (rotateLast != 0) doc.Pages[pages.Length - 1].Rotate = rotateLast;
            var ms = new MemoryStream();
            doc.Save(ms);
            return ms.ToArray();
        }

        static byte[] Png(int w, int h)
        {
            using (var b = new Bitmap(w, h))
            using (var ms = new MemoryStream())
            {
                // The Graphics is disposed before the save, so the red fill is complete in the
                // bitmap.
                using (var g = Graphics.FromImage(b)) g.Clear(Color.Red);
                b.Save(ms, ImageFormat.Png);
                return ms.ToArray();
            }
        }

        static double[] Widths(byte[] pdf)
        {
            // Page widths are in points and rounded, so a width such as 200 compares as a whole
            // number.
            using (var d = Pig.Open(pdf)) return d.GetPages().Select(p => Math.Round(p.MediaBox.Bounds.Width)).ToArray();
        }

        /// <summary>
        /// Every page is 500 points high; Sizes(200, 300) gives (200, 500) and (300, 500).
        /// </summary>
        static (double, double)[] Sizes(params double[] widths) => widths.Select(w => (w, 500.0)).ToArray();

        /// <summary>
        /// Uploads pdf as in.pdf through the inpBrowse field and posts btnAdd. The type argument
        /// lets a test send a non-PDF content type.
        /// </summary>
        Reply Open(string page, byte[] pdf, string type = PDF) =>
            host.Get(page).Post(host, "btnAdd", null, ("inpBrowse", "in.pdf", pdf, type));

        /// <summary>
        /// Returns the text inside the lblStatus span. When the span is absent it returns an empty
        /// string, since Groups[1] of a failed match is empty.
        /// </summary>
        static string Status(Reply r) => Regex.Match(r.Html, "<span id=\"lblStatus\"[^>]*>([^<]*)<").Groups[1].Value;

        [Fact]
        public void MenuLeadsToEveryPage()
        {
            string[] pages = { "frmMerge", "frmOptimization", "frmExtractPages", "frmExtractImages", "frmPageInfo",
                "frmRotatePage", "frmWatermarks", "frmPDFVer", "frmPageOper" };
            var menu = host.Get("frmMain.aspx");
            // The menu entries are the values of the rdoList inputs, in page order. Each is posted
            // with btnNext and must land on the page at the same index.
            var items = Regex.Matches(menu.Html, "<input [^>]*name=\"rdoList\"[^>]*>").Cast<Match>().Select(m => Reply.Attr(m.Value, "value")).ToArray();
            Assert.Equal(pages.Length, items.Length);
            for (int i = 0; i < pages.Length; i++)
                Assert.EndsWith("/" + pages[i] + ".aspx", menu.Post(host, "btnNext", new { rdoList = items[i] }).Url.AbsolutePath);
        }

        [Fact]
        public void MergeJoinsFilesInUploadOrder()
        {
            var r = host.Get("frmMerge.aspx").Post(host, "btnProcess", null,
                ("inpFile1", "a.pdf", Pdf(Sizes(200)), PDF), ("inpFile2", "b.pdf", Pdf(Sizes(300, 310)), PDF), ("inpFile3", "c.pdf", Pdf(Sizes(400)), PDF));
            // Merge redirects to the result file. Its widths keep the upload order: 200, then b's
            // 300 and 310, then 400.
            Assert.EndsWith("/tmp/Result.pdf", r.Url.AbsolutePath);
            Assert.Equal(new double[] { 200, 300, 310, 400 }, Widths(r.Body));
        }

        [Fact]
        public void OptimizationRewritesEachFileAndShowsSizes()
        {
            byte[] a = Pdf(Sizes(200)), b = Pdf(Sizes(300, 310));
            var r = host.Get("frmOptimization.aspx").Post(host, "btnProcess", null, ("inpBrowse1", "a.pdf", a, PDF), ("inpBrowse2", "b.pdf", b, PDF));
            // Each optimized file is stored in tmp under the name of its upload field.
            byte[] a2 = host.Get("tmp/inpBrowse1.pdf").Body, b2 = host.Get("tmp/inpBrowse2.pdf").Body;
            Assert.Equal(new double[] { 200 }, Widths(a2));
            Assert.Equal(new double[] { 300, 310 }, Widths(b2));
            // Inserts a space before each group of three digits counted from the right, as the
            // page prints sizes; 12345 becomes "12 345".
            string sep(int n) => Regex.Replace(n.ToString(), "(?<=\\d)(?=(\\d{3})+$)", " ");
            // Line breaks are removed from the HTML, so a row's two cells still match when the
            // page splits them over lines.
            foreach (var (before, after) in new[] { (a, a2), (b, b2) })
                Assert.Contains("<td>" + sep(before.Length) + "</td><td>" + sep(after.Length) + "</td>", r.Html.Replace("\r", "").Replace("\n", ""));
        }

        [Fact]
        public void ExtractPagesWritesTheRange()
        {
            var r = Open("frmExtractPages.aspx", Pdf(Sizes(100, 200, 300)));
            // After the upload, the To box defaults to the page count, 3.
            Assert.Equal("3", r.Value("txtTo"));
            // From 2, with To still 3, keeps pages 2 and 3, whose widths are 200 and 300.
            r = r.Post(host, "btnProcess", new { txtFrom = 2 });
            Assert.Equal(new double[] { 200, 300 }, Widths(r.Body));
        }

        [Fact]
        public void ExtractImagesListsLinksToTheImages()
        {
            var r = Open("frmExtractImages.aspx", Pdf(Sizes(300, 300), images: new[] { 2, 1 }));
            r = r.Post(host, "btnProcess", new { cmbFmt = "PNG (Portable Network Graphic)", txtImgPref = "pic" });
            Assert.EndsWith("/tmp/result.htm", r.Url.AbsolutePath);
            // Collects the links to images named with the prefix and one digit. The three images
            // on the two pages give three links.
            var links = Regex.Matches(r.Html, "<a href=\"([^\"]*/tmp/pic\\d\\.png)\"").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
            Assert.Equal(3, links.Length);
            // links[1] is the second image, the 50 by 30 one from page 1. The byte 0x89 begins the
            // PNG signature.
            byte[] png = host.Http.GetByteArrayAsync(links[1]).Result;
            using (var bmp = new Bitmap(new MemoryStream(png))) Assert.Equal(new Size(50, 30), bmp.Size);
            Assert.Equal(0x89, png[0]);
        }

        [Fact]
        public void MultipageImageFileHoldsOnlyThisRunsImages()
        {
            byte[] pdf = Pdf(Sizes(300, 300), images: new[] { 2, 1 });
            for (int run = 0; run < 2; run++)
            {
                // The first post, with no button, only changes the format. The second ticks the
                // multipage box and runs the extraction.
                var r = Open("frmExtractImages.aspx", pdf).Post(host, null, new { cmbFmt = "GIF (Compuserve GIF)" });
                r = r.Post(host, "btnProcess", new { chkMulty = "on", txtImgPref = "multi" });
                // Both runs use the same prefix, and each must list exactly one link. Afterwards
                // the GIF must hold the 3 frames of one run, not 6 from both.
                Assert.Single(Regex.Matches(r.Html, "<a href=\"[^\"]*/tmp/multi1\\.gif\""));
            }
            using (var gif = new Bitmap(new MemoryStream(host.Get("tmp/multi1.gif").Body)))
                Assert.Equal(3, gif.GetFrameCount(new FrameDimension(gif.FrameDimensionsList[0])));
        }

        [Fact]
        public void PostbackAfterApplicationRestart()
        {
            // the pages' static tables must be there for a postback that is the new application's first request
            var ver = host.Get("frmPDFVer.aspx");
            var info = host.Get("frmPageInfo.aspx");
            var images = host.Get("frmExtractImages.aspx");
            // The replies fetched before the restart carry page state from the old application.
            // Posting them afterwards must still work.
            host.RestartApplication();
            // The version text starts with "Ver. 1." whatever the minor number. The page info
            // shows the 200-point width as its right edge.
            Assert.StartsWith("Ver. 1.", ver.Post(host, "btnAdd", null, ("inpBrowse", "in.pdf", Pdf(Sizes(200)), PDF)).Value("txtCurVer"));
            Assert.Equal("200", info.Post(host, "btnAdd", null, ("inpBrowse", "in.pdf", Pdf(Sizes(200)), PDF)).Value("txtRight"));
            var r = images.Post(host, "btnAdd", null, ("inpBrowse", "in.pdf", Pdf(Sizes(300), images: new[] { 1 }), PDF));
            Assert.EndsWith("/tmp/result.htm", r.Post(host, "btnProcess", new { txtImgPref = "restart" }).Url.AbsolutePath);
        }

        [Fact]
        public void PageInformationShowsBoxRotationAndInfo()
        {
            // Two pages, 200 and 300 wide, with the last one rotated 90 degrees and the title and
            // author set.
            var r = Open("frmPageInfo.aspx", Pdf(Sizes(200, 300), title: "Quarterly report", rotateLast: 90));
            Assert.Equal("Quarterly report", r.Value("txtTitle"));
            Assert.Equal("Ann Smith", r.Value("txtAuthor"));
            Assert.Equal("200", r.Value("txtRight"));
            // Asking for page 2 shows its box and rotation: right 300, and top 500 from Sizes.
            r = r.Post(host, "btnPageNum", new { txtPageNum = 2 });
            Assert.Equal("300", r.Value("txtRight"));
            Assert.Equal("500", r.Value("txtTop"));
            Assert.Equal("90", r.Value("txtRotateAngle"));
        }

        [Fact]
        public void RotatePageTurnsOnePage()
        {
            var r = Open("frmRotatePage.aspx", Pdf(Sizes(200, 300)));
            // Only page 2 turns; page 1 keeps a rotation of 0.
            r = r.Post(host, "btnOK", new { txtPageNum = 2, cmbAngle = "180" });
            using (var d = Pig.Open(r.Body))
                Assert.Equal(new[] { 0, 180 }, d.GetPages().Select(p => p.Rotation.Value).ToArray());
        }

        [Fact]
        public void WatermarkAddsTextOrImage()
        {
            var r = Open("frmWatermarks.aspx", Pdf(Sizes(300, 300)));
            // Placing the watermark on Even pages marks only page 2 of the two.
            r = r.Post(host, "btnOK", new { txtWaterText = "CONFIDENTIAL", rdoPlace = "Even" });
            using (var d = Pig.Open(r.Body))
                Assert.Equal(new[] { false, true }, d.GetPages().Select(p => p.Text.Contains("CONFIDENTIAL")).ToArray());

            r = Open("frmWatermarks.aspx", Pdf(Sizes(300, 300)));
            // Switching the type to Image is a postback of its own, made before the image is
            // uploaded with btnOK.
            r = r.Post(host, null, new { rdoType = "Image" });
            r = r.Post(host, "btnOK", new { txtPageNum = 2 }, ("inpImage", "logo.png", Png(40, 30), "image/png"));
            using (var d = Pig.Open(r.Body))
                Assert.Equal(new[] { 0, 1 }, d.GetPages().Select(p => p.GetImages().Count()).ToArray());
        }

        [Fact]
        public void PdfVersionIsWritten()
        {
            var r = Open("frmPDFVer.aspx", Pdf(Sizes(200)));
            Assert.StartsWith("Ver. 1.", r.Value("txtCurVer"));
            r = r.Post(host, "btnOK", new { cmbNewVer = "Ver. 1.2" });
            Assert.Equal("Result: Succeed", Status(r));
            // The page links to the written file.
            string link = Reply.Attr(Regex.Match(r.Html, "<a [^>]*>Result.pdf</a>").Value, "href");
            // The href may be relative, so it is resolved against the reply's URL before the file
            // is fetched.
            var pdf = new Reply(host.Http.GetAsync(new Uri(r.Url, link)).Result);
            // A PDF's first eight bytes are its header, so "%PDF-1.2" shows the version that was
            // written.
            Assert.StartsWith("%PDF-1.2", System.Text.Encoding.ASCII.GetString(pdf.Body, 0, 8));
        }

        [Fact]
        public void PageOperationsCropCopyRemove()
        {
            // Page 1 is A4 in points, 595.276 by 841.89, and its width must be shown with its
            // decimals.
            var r = Open("frmPageOper.aspx", Pdf(new[] { (595.276, 841.89), (200.0, 500.0), (300.0, 500.0) }));
            Assert.Equal("595.276", r.Value("txtPageWidth"));
            var res = r.Post(host, "btnOK", null);    // crop page 1 to the values shown: the whole page
            // The crop width is compared to two decimal places.
            using (var d = Pig.Open(res.Body)) Assert.Equal(595.276, d.GetPage(1).CropBox.Bounds.Width, 2);
            // Crops page 2, which is 200 by 500, to left 10, right 110, top 0 and bottom 60.
            res = Open("frmPageOper.aspx", Pdf(Sizes(100, 200, 300))).Post(host, "btnOK", new { txtCropPageNum = 2, txtLeft = 10, txtTop = 0, txtRight = 110, txtBottom = 60 });
            using (var d = Pig.Open(res.Body))
            {
                var box = d.GetPage(2).CropBox.Bounds;
                // The result is a box 100 wide and 60 high whose left edge is at x 10.
                Assert.Equal((10.0, 100.0, 60.0), (box.Left, box.Width, box.Height));
            }

            r = Open("frmPageOper.aspx", Pdf(Sizes(100, 200, 300))).Post(host, null, new { rdoOperType = "Copy pages" });
            // In copy mode the last page to copy defaults to 3. Copying from page 2 keeps pages 2
            // and 3.
            Assert.Equal("3", r.Value("txtCopyTo"));
            Assert.Equal(new double[] { 200, 300 }, Widths(r.Post(host, "btnOK", new { txtCopyFrom = 2 }).Body));

            r = Open("frmPageOper.aspx", Pdf(Sizes(100, 200, 300))).Post(host, null, new { rdoOperType = "Remove page" });
            // Removing page 2 leaves pages with widths 100 and 300.
            Assert.Equal(new double[] { 100, 300 }, Widths(r.Post(host, "btnOK", new { txtRemovePage = 2 }).Body));
        }

        [Fact]
        public void PagesRefuseWhatTheyCheck()
        {
            var r = host.Get("frmMerge.aspx").Post(host, "btnProcess", null, ("inpFile1", "a.pdf", Pdf(Sizes(200)), PDF));
            // Merge needs at least two files. The Return button then leads back to the menu.
            Assert.Equal("Result: Must be selected more than one file", Status(r));
            Assert.EndsWith("/frmMain.aspx", r.Post(host, "btnReturn").Url.AbsolutePath);

            // Three arbitrary bytes sent with a text content type are refused, and the message
            // names the file.
            r = Open("frmExtractPages.aspx", new byte[] { 1, 2, 3 }, "text/plain");
            Assert.Equal("Result: The file \"in.pdf\" is not a valid pdf file", Status(r));

            r = Open("frmPageOper.aspx", Pdf(Sizes(100, 200, 300))).Post(host, null, new { rdoOperType = "Remove page" });
            // The range in the message runs from 1 to the page count, 3.
            Assert.Equal("Result: Number of page should be in a range from 1 up to 3", Status(r.Post(host, "btnOK", new { txtRemovePage = 9 })));

            r = Open("frmExtractImages.aspx", Pdf(Sizes(300), images: new[] { 1 }));
            // A prefix containing a path part is refused, and an empty From value is an invalid
            // range.
            Assert.Equal("Result: Invalid image file name prefix", Status(r.Post(host, "btnProcess", new { txtImgPref = "../up" })));
            Assert.Equal("Result: Invalid page range", Status(r.Post(host, "btnProcess", new { txtFrom = "" })));
        }

        [Fact]
        public void FailuresShowTheirMessage()
        {
            // a range the document lacks: the message, and the document stays open for another range
            var r = Open("frmExtractPages.aspx", Pdf(Sizes(100, 200, 300))).Post(host, "btnProcess", new { txtTo = 9 });
            // The reply stays on the same page instead of redirecting, so the next post reuses the
            // open document with a valid range.
            Assert.EndsWith("/frmExtractPages.aspx", r.Url.AbsolutePath);
            Assert.Equal("Result: Invalid argument", Status(r));
            Assert.Equal(new double[] { 200, 300 }, Widths(r.Post(host, "btnProcess", new { txtFrom = 2, txtTo = 3 }).Body));
            Assert.Equal("Result: Invalid page range", Status(Open("frmExtractPages.aspx", Pdf(Sizes(100))).Post(host, "btnProcess", new { txtFrom = "" })));

            // page numbers and coordinates left empty
            r = Open("frmPageOper.aspx", Pdf(Sizes(100, 200, 300)));
            // Each empty field gets its own message. An empty page number is out of range, an
            // empty coordinate is not a number, and a right edge of 0 shows Invalid argument.
            Assert.Equal("Result: Number of page should be in a range from 1 up to 3", Status(r.Post(host, "btnOK", new { txtCropPageNum = "" })));
            Assert.Equal("Result: Box coordinates should be numbers", Status(r.Post(host, "btnOK", new { txtLeft = "" })));
            Assert.Equal("Result: Invalid argument", Status(r.Post(host, "btnOK", new { txtRight = 0 })));
            r = Open("frmPageOper.aspx", Pdf(Sizes(100, 200, 300))).Post(host, null, new { rdoOperType = "Copy pages" });
            Assert.Equal("Result: Number of page should be in a range from 1 up to 3", Status(r.Post(host, "btnOK", new { txtCopyFrom = "" })));
            // Switching this reply to Remove page keeps the same uploaded document.
            r = r.Post(host, null, new { rdoOperType = "Remove page" });
            Assert.Equal("Result: Number of page should be in a range from 1 up to 3", Status(r.Post(host, "btnOK", new { txtRemovePage = "" })));
            r = Open("frmPageInfo.aspx", Pdf(Sizes(100, 200)));
            Assert.Equal("Result: Page number should be from 1 to 2 range", Status(r.Post(host, "btnPageNum", new { txtPageNum = "" })));
            r = Open("frmRotatePage.aspx", Pdf(Sizes(100, 200)));
            Assert.Equal("Result: Number of page should be in a range from 1 up to 2", Status(r.Post(host, "btnOK", new { txtPageNum = "" })));

            // a result that cannot be written is no redirect to an older file
            r = Open("frmPageOper.aspx", Pdf(Sizes(100))).Post(host, null, new { rdoOperType = "Remove page" });
            // Removing the only page of a one-page file shows this message on the page itself.
            Assert.Equal("Result: Operation failed: The document has no pages", Status(r.Post(host, "btnOK", new { txtRemovePage = 1 })));
            // Two 2-byte files sent as PDFs reach the merge and give the same message.
            r = host.Get("frmMerge.aspx").Post(host, "btnProcess", null, ("inpFile1", "a.pdf", new byte[] { 1, 2 }, PDF), ("inpFile2", "b.pdf", new byte[] { 3, 4 }, PDF));
            Assert.Equal("Result: Operation failed: The document has no pages", Status(r));

            // a file that is no PDF
            r = Open("frmPDFVer.aspx", new byte[] { 1, 2, 3 });
            Assert.StartsWith("Result: Operation failed", Status(r));
            // The current-version box stays empty when the upload cannot be read.
            Assert.Equal("", r.Value("txtCurVer"));
        }
    }
}
