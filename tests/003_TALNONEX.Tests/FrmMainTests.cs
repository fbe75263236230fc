/*
 * Checks that each demo choice on the main form writes the expected PDF. Build creates a frmMain
 * and sets its private destination path and radio button by reflection. It then unchecks chkRun
 * and calls btnOK_Click directly. The written file is read three ways: pdfinfo and pdftotext
 * through Run, and its raw bytes. The theory checks, for each radio button, a page count, a
 * heading, a caption and an author entry. ImagesComeFromTestFiles calls the example functions on
 * one document itself, working from the test's base folder. Both tests put the current directory
 * back afterwards.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Xunit;

namespace TALNONEX.Tests
{
    // Builds the examples as the program does: the form loads, the destination field is set as the save
    // dialog would set it, a radio button is chosen and the OK handler runs; the file is read back.
    public class FrmMainTests
    {
        /// <summary>
        /// Starts the tool without the shell so its output can be redirected. It reads all of
        /// standard output before waiting for exit, so a full pipe cannot stall the child, and
        /// returns that output.
        /// </summary>
        static string Run(string exe, string args)
        {
            var psi = new ProcessStartInfo(exe, args) { UseShellExecute = false, RedirectStandardOutput = true };
            using (var p = Process.Start(psi)) { string s = p.StandardOutput.ReadToEnd(); p.WaitForExit(); return s; }
        }

        // The file the OK handler writes for the radio button, its page count (pdfinfo) and text (pdftotext).
        static string Build(string radio, out int pages, out string text)
        {
            // Each radio name gets its own temp file, so the theory's cases never share one.
            // Deleting it first means a file left by an earlier run cannot pass the checks.
            string file = Path.Combine(Path.GetTempPath(), "talnonex003_" + radio + ".pdf");
            string cwd = Environment.CurrentDirectory;
            File.Delete(file);
            using (var frm = new frmMain())
            {
                // The form is shown before the handler runs, so its Load has already happened, as
                // when a user clicks OK.
                frm.Show();
                const BindingFlags F = BindingFlags.NonPublic | BindingFlags.Instance;
                typeof(frmMain).GetField("m_DstFileName", F).SetValue(frm, file);
                ((RadioButton)typeof(frmMain).GetField(radio, F).GetValue(frm)).Checked = true;
                ((CheckBox)typeof(frmMain).GetField("chkRun", F).GetValue(frm)).Checked = false;
                // The handler is invoked with the form as sender. Because the call goes through
                // reflection, an exception it throws arrives wrapped in a
                // TargetInvocationException.
                typeof(frmMain).GetMethod("btnOK_Click", F).Invoke(frm, new object[] { frm, EventArgs.Empty });
            }
            Environment.CurrentDirectory = cwd;
            // pdfinfo prints a line such as "Pages:          3". Substring(6) drops the six
            // characters of "Pages:" and Trim removes the padding, so the parse gives 3.
            pages = int.Parse(Run("pdfinfo", "\"" + file + "\"").Split('\n').First(l => l.StartsWith("Pages:")).Substring(6).Trim());
            text = Run("pdftotext", "\"" + file + "\" -");
            // Code page 1252 maps each byte to exactly one char, which lets raw PDF keys such as
            // /Author be searched as text.
            return Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(file));
        }

        /// <summary>
        /// Each case gives a radio button, the page count it must produce, and a heading and a
        /// caption that pdftotext must find.
        /// </summary>
        [Theory]
        [InlineData("rdoArcs", 1, "ARCS", "CHORD")]
        [InlineData("rdoPolygons", 1, "POLYGONS AND CURVES", "BEZIER CURVE")]
        [InlineData("rdoFilling", 3, "FILLING", "PATTERN FILL (HS_DIAGCROSS)")]
        [InlineData("rdoStrokes", 1, "STROKES", "SetStrokeGray")]
        [InlineData("rdoText", 1, "TEXT AND FONTS", "JUSTIFY")]
        [InlineData("rdoCS", 1, "COORDINATE SYSTEM TRANSFORMATION", "SKEW 30")]
        [InlineData("rdoImages", 1, "IMAGES", "IMAGES")]
        [InlineData("rdoWater", 2, "WATERMARKS", "OUTLINED WATERMARK")]
        [InlineData("rdoOutlines", 3, "CHAPTER 3", "SECTION 3.3")]
        [InlineData("rdoPageTrans", 7, "PAGE TRANSITIONS", "GLITTER")]
        [InlineData("rdoPageDur", 61, "PAGE DURATION", "Full Screen mode")]
        public void OkBuildsTheChosenExample(string radio, int pages, string heading, string caption)
        {
            int n; string text;
            string pdf = Build(radio, out n, out text);
            Assert.Equal(pages, n);
            Assert.Contains(heading, text);
            Assert.Contains(caption, text);
            Assert.Contains("/Author (Acme Labs)", pdf);
        }

        // The examples that read ..\TestFiles\arrow.gif, from the test's folder as from the program's.
        [Fact]
        public void ImagesComeFromTestFiles()
        {
            string file = Path.Combine(Path.GetTempPath(), "talnonex003_images.pdf");
            string cwd = Environment.CurrentDirectory;
            // The base directory is the test's output folder, so the relative image path used by
            // the examples resolves from there.
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
            int doc;
            // The stroke, filling and image examples all draw into this one document, which is
            // written and released before its text is read.
            TALNONEX_Funcs.PXC_NewDocument(out doc, "", "");
            ex_stroke.Ex_Stroke(doc);
            ex_filling.Ex_Filling(doc);
            ex_images.Ex_Images(doc);
            TALNONEX_Funcs.PXC_WriteDocumentExA(doc, file, file.Length, 0, "");
            TALNONEX_Funcs.PXC_ReleaseDocument(doc);
            Environment.CurrentDirectory = cwd;
            string text = Run("pdftotext", "\"" + file + "\" -");
            foreach (string s in new[] { "Stroke With Image Pattern", "PATTERN FILL (IMAGE)", "CLIPPED", "GRADIENT FILL (GRADIENT_FILL_RECT_V)" })
                Assert.Contains(s, text);
            string pdf = Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(file));
            // The raw file must hold a 16 by 16 image object and a type 4 shading, the PDF
            // triangle-mesh kind.
            Assert.Contains("/Subtype /Image /Width 16 /Height 16", pdf);
            Assert.Contains("/ShadingType 4", pdf);
        }
    }
}
