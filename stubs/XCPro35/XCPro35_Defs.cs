// Stands in for the PDF-editing library behind XCPro35_Defs and PXCp_Error (declarations and DLL are
// not to be had): the members parts 004 (VB), 011 and 012 call, working on real PDFs with PDFsharp
// (read, edit, write) and PdfPig (text, images), Ghostscript (fonts) and ImageMagick (image files).
// Functions return 0 on success and a value with the high bit set on failure; pages are 0-based.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;

namespace XCPro35Demo
{
    [StandardModule]
    public static partial class XCPro35_Defs
    {
        public static string g_RegKey = "<YOUR REG KEY>";
        public static string g_DevCode = "<YOUR DEV CODE>";

        public enum PXCp_CreationDisposition { PXCp_CreationDisposition_Overwrite = 0 }
        public enum PXCp_Accesses { }
        public enum PXC_PageBox { PB_MediaBox, PB_CropBox, PB_BleedBox, PB_TrimBox, PB_ArtBox }
        public enum PXC_StdInfoField { InfoField_Title, InfoField_Author, InfoField_Subject, InfoField_Keywords, InfoField_Creator, InfoField_Producer }
        public enum PXC_SpecVersion
        {
            PXC_SpecVersion_1_0 = 0x10, PXC_SpecVersion_1_1, PXC_SpecVersion_1_2, PXC_SpecVersion_1_3,
            PXC_SpecVersion_1_4, PXC_SpecVersion_1_5, PXC_SpecVersion_1_6
        }
        public enum PXCp_OPTIMIZE_FONTS_OPTION { PXCp_OPTIMIZE_FONTS_DEFAULT = 0 }

        [StructLayout(LayoutKind.Sequential)]
        public struct PXCp_CopyPageRange { public int StartPage; public int EndPage; public int InsertBefore; }
        [StructLayout(LayoutKind.Sequential)]
        public struct PXC_RectF { public double left; public double top; public double right; public double bottom; }

        // Utility members (as in 011's common class).
        [StructLayout(LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Auto)]
        public struct BROWSEINFO
        {
            public uint hwndOwner;
            public uint pidlRoot;
            [MarshalAs(UnmanagedType.LPStr)]
            public string pszDisplayName;
            [MarshalAs(UnmanagedType.LPStr)]
            public string lpszTitle;
            public uint ulFlags;
            public uint lpfn;
            public uint lParam;
            public int iImage;
        }

        // Status codes (high bit set = failure).
        internal const int ERR_HANDLE = unchecked((int)0x820F0001);
        internal const int ERR_ARG = unchecked((int)0x820F0002);
        internal const int ERR_FAILED = unchecked((int)0x820F0003);
        internal const int ERR_NOTFOUND = unchecked((int)0x820F2716);   // box / item / image absent

        internal sealed class Doc
        {
            public PdfDocument Pdf = new PdfDocument();
            public byte[] Bytes;                    // the file as read or last written; null when edited since
            public int Version = 14;                // 10 + minor, kept apart for 1.0 and 1.1
            public List<PdfOutline> Items = new List<PdfOutline> { null, null };   // outline handles from 2; 1 = root
            public List<IntPtr> Owned = new List<IntPtr>();                  // buffers handed to the caller
            public UglyToad.PdfPig.PdfDocument Pig;
            public List<UglyToad.PdfPig.Content.IPdfImage> Images = new List<UglyToad.PdfPig.Content.IPdfImage>();
            public Dictionary<int, int> FirstImage = new Dictionary<int, int>();   // page -> handle of its first image
            public IntPtr Text;                     // page text handed out by PXCp_ET_GetPageContentAsTextW
        }

        static readonly Dictionary<int, Doc> s_Docs = new Dictionary<int, Doc>();
        static int s_Next;
        [ThreadStatic] static string s_LastMessage;

        internal static int Run(int pdf, Func<Doc, int> f, bool edit = true)
        {
            Doc d;
            lock (s_Docs)
                if (!s_Docs.TryGetValue(pdf, out d)) return ERR_HANDLE;
            try
            {
                lock (d)
                {
                    if (edit) { d.Bytes = null; ClosePig(d); }
                    return f(d);
                }
            }
            catch (Exception ex)
            {
                s_LastMessage = ex.Message;
                return ERR_FAILED;
            }
        }

        static void ClosePig(Doc d)
        {
            d.Pig?.Dispose();
            d.Pig = null;
            d.Images.Clear();
            d.FirstImage.Clear();
            Marshal.FreeHGlobal(d.Text);
            d.Text = IntPtr.Zero;
        }

        internal static UglyToad.PdfPig.PdfDocument Pig(Doc d) => d.Pig ?? (d.Pig = UglyToad.PdfPig.PdfDocument.Open(Snapshot(d)));

        internal static string UnixPath(string path) => Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;

        // The document as bytes; after a save PDFsharp cannot change the document any more, so it is reopened.
        internal static byte[] Snapshot(Doc d)
        {
            if (d.Bytes != null) return d.Bytes;
            if (d.Pdf.PageCount == 0) throw new InvalidOperationException("The document has no pages");
            d.Pdf.Version = Math.Max(d.Version, 12);
            var ms = new MemoryStream();
            PdfDictionary outlines = d.Pdf.Internals.Catalog.Elements.GetDictionary("/Outlines");
            if (outlines != null) SetCounts(outlines, d.Pdf.Outlines, true);
            d.Pdf.Save(ms, false);
            byte[] bytes = ms.ToArray();
            if (d.Version < 12) bytes[7] = (byte)('0' + d.Version - 10);   // "%PDF-1.x": PDFsharp writes 1.2 at least
            Open(d, bytes);
            return bytes;
        }

        static void Open(Doc d, byte[] bytes)
        {
            d.Pdf = PdfReader.Open(new MemoryStream(bytes), PdfDocumentOpenMode.Modify);
            d.Bytes = bytes;
            d.Items.RemoveRange(2, d.Items.Count - 2);
            try { KeepOpenState(d.Pdf.Outlines); }
            catch (Exception) { }   // an outline PDFsharp cannot read (e.g. a target page that is missing) stays as it is
            string head = Encoding.ASCII.GetString(bytes, 0, Math.Min(bytes.Length, 16));
            int at = head.IndexOf("%PDF-1.", StringComparison.Ordinal);
            d.Version = at >= 0 && at + 7 < head.Length && char.IsDigit(head[at + 7]) ? 10 + head[at + 7] - '0' : d.Pdf.Version;
        }

        // PDFsharp reads no open state (a positive /Count) and would write every item closed.
        static void KeepOpenState(PdfOutlineCollection items)
        {
            foreach (PdfOutline o in items)
            {
                o.Opened = o.Elements.GetInteger("/Count") > 0;
                KeepOpenState(o.Outlines);
            }
        }

        internal static void Reopen(Doc d, byte[] bytes)
        {
            ClosePig(d);
            int version = d.Version;
            Open(d, bytes);
            d.Version = version;
        }

        public static int PXCp_Init(out int pdf, string key, string devCode)
        {
            lock (s_Docs)
            {
                pdf = ++s_Next;
                s_Docs[pdf] = new Doc();
            }
            return 0;
        }

        public static int PXCp_Delete(int pdf)
        {
            Doc d;
            lock (s_Docs)
            {
                if (!s_Docs.TryGetValue(pdf, out d)) return ERR_HANDLE;
                s_Docs.Remove(pdf);
            }
            lock (d)
            {
                ClosePig(d);
                foreach (IntPtr p in d.Owned) Marshal.FreeHGlobal(p);
                d.Owned.Clear();
            }
            return 0;
        }

        public static int PXCp_ReadDocumentW(int pdf, string fileName, int flags = 0) =>
            Run(pdf, d => { Open(d, File.ReadAllBytes(UnixPath(fileName))); return 0; });

        public static int PXCp_WriteDocumentW(int pdf, string fileName, PXCp_CreationDisposition disp, int accesses = 0) =>
            Run(pdf, d => { File.WriteAllBytes(UnixPath(fileName), Snapshot(d)); return 0; }, false);

        public static int PXCp_WriteDocumentW(int pdf, string fileName, PXCp_CreationDisposition disp, PXCp_Accesses accesses) =>
            PXCp_WriteDocumentW(pdf, fileName, disp, (int)accesses);

        public static int PXCp_GetPagesCount(int pdf, out int count)
        {
            int n = 0;
            int r = Run(pdf, d => { n = d.Pdf.PageCount; return 0; }, false);
            count = n;
            return r;
        }

        // Copies pages StartPage..EndPage of each of the first count ranges of src into dst before
        // InsertBefore (-1 = at the end); nothing is copied if a range is out of bounds.
        public static int PXCp_InsertPagesTo(int src, int dst, PXCp_CopyPageRange[] ranges, int count, int flags = 0)
        {
            byte[] bytes = null;
            int r = Run(src, d => { bytes = Snapshot(d); return 0; }, false);
            if (r != 0) return r;
            return Run(dst, d =>
            {
                PdfDocument from = PdfReader.Open(new MemoryStream(bytes), PdfDocumentOpenMode.Import);
                if (ranges == null || count < 0 || count > ranges.Length) return ERR_ARG;
                for (int i = 0; i < count; i++)
                    if (ranges[i].StartPage < 0 || ranges[i].StartPage > ranges[i].EndPage || ranges[i].EndPage >= from.PageCount
                        || ranges[i].InsertBefore > d.Pdf.PageCount) return ERR_ARG;
                for (int i = 0; i < count; i++)
                {
                    int at = ranges[i].InsertBefore;
                    for (int p = ranges[i].StartPage; p <= ranges[i].EndPage; p++)
                        if (at < 0) d.Pdf.AddPage(from.Pages[p]);
                        else d.Pdf.Pages.Insert(at++, from.Pages[p]);
                }
                return 0;
            });
        }

        internal static PdfPage Page(Doc d, int page)
        {
            if (page < 0 || page >= d.Pdf.PageCount) throw new ArgumentOutOfRangeException(nameof(page), "No page " + (page + 1));
            return d.Pdf.Pages[page];
        }

        public static int PXCp_RemovePage(int pdf, int page) =>
            Run(pdf, d => { d.Pdf.Pages.Remove(Page(d, page)); return 0; });

        public static int PXCp_PageGetRotate(int pdf, int page, out int angle)
        {
            int a = 0;
            int r = Run(pdf, d => { a = ((Page(d, page).Elements.GetInteger("/Rotate") % 360) + 360) % 360; return 0; }, false);
            angle = a;
            return r;
        }

        public static int PXCp_PageSetRotate(int pdf, int page, int angle) =>
            Run(pdf, d =>
            {
                if (angle % 90 != 0) return ERR_ARG;
                Page(d, page).Elements.SetInteger("/Rotate", ((angle % 360) + 360) % 360);
                return 0;
            });

        static readonly string[] s_Boxes = { "/MediaBox", "/CropBox", "/BleedBox", "/TrimBox", "/ArtBox" };

        // Points, top above bottom; a box the page does not hold gives ERR_NOTFOUND.
        public static int PXCp_PageGetBox(int pdf, int page, PXC_PageBox box, out PXC_RectF rect)
        {
            var rc = new PXC_RectF();
            int r = Run(pdf, d =>
            {
                PdfPage p = Page(d, page);
                if ((int)box < 0 || (int)box >= s_Boxes.Length) return ERR_ARG;
                if (!p.Elements.ContainsKey(s_Boxes[(int)box]) && box != PXC_PageBox.PB_MediaBox) return ERR_NOTFOUND;
                PdfRectangle b = box == PXC_PageBox.PB_MediaBox ? p.MediaBox : p.Elements.GetRectangle(s_Boxes[(int)box]);
                rc.left = b.X1; rc.bottom = b.Y1; rc.right = b.X2; rc.top = b.Y2;
                return 0;
            }, false);
            rect = rc;
            return r;
        }

        // The corners may come in any order.
        public static int PXCp_PageSetBox(int pdf, int page, PXC_PageBox box, ref PXC_RectF rect)
        {
            PXC_RectF rc = rect;
            return Run(pdf, d =>
            {
                if ((int)box < 0 || (int)box >= s_Boxes.Length || rc.left == rc.right || rc.top == rc.bottom) return ERR_ARG;
                Page(d, page).Elements[s_Boxes[(int)box]] = new PdfRectangle(
                    new PdfSharp.Drawing.XPoint(Math.Min(rc.left, rc.right), Math.Min(rc.top, rc.bottom)),
                    new PdfSharp.Drawing.XPoint(Math.Max(rc.left, rc.right), Math.Max(rc.top, rc.bottom)));
                return 0;
            });
        }

        // This library writes versions 1.0 to 1.6; later files are reported as 1.6.
        public static int PXCp_GetSpecVersion(int pdf, out PXC_SpecVersion version)
        {
            int v = 0;
            int r = Run(pdf, d => { v = Math.Min(Math.Max(d.Version, 10), 16); return 0; }, false);
            version = (PXC_SpecVersion)(v - 10 + 0x10);
            return r;
        }

        public static int PXCp_SetSpecVersion(int pdf, PXC_SpecVersion version) =>
            Run(pdf, d =>
            {
                if (version < PXC_SpecVersion.PXC_SpecVersion_1_0 || version > PXC_SpecVersion.PXC_SpecVersion_1_6) return ERR_ARG;
                d.Version = (int)version - 0x10 + 10;
                return 0;
            });

        // Two passes: with a buffer shorter than the value only size is set; else the caller's string
        // is filled in place.
        public static unsafe int PXCp_GetDocumentInfoW(int pdf, PXC_StdInfoField field, string value, ref int size)
        {
            string text = null;
            int r = Run(pdf, d =>
            {
                PdfDocumentInformation info = d.Pdf.Info;
                switch (field)
                {
                    case PXC_StdInfoField.InfoField_Title: text = info.Title; break;
                    case PXC_StdInfoField.InfoField_Author: text = info.Author; break;
                    case PXC_StdInfoField.InfoField_Subject: text = info.Subject; break;
                    case PXC_StdInfoField.InfoField_Keywords: text = info.Keywords; break;
                    case PXC_StdInfoField.InfoField_Creator: text = info.Creator; break;
                    case PXC_StdInfoField.InfoField_Producer: text = info.Producer; break;
                    default: return ERR_ARG;
                }
                return 0;
            }, false);
            if (r != 0) return r;
            text = text ?? "";
            if (value != null && text.Length > 0 && value.Length >= text.Length)
                fixed (char* p = value)
                    for (int i = 0; i < text.Length; i++) p[i] = text[i];
            size = text.Length;
            return 0;
        }

        // Fonts are subset and merged by Ghostscript's pdfwrite, which drops links to named
        // destinations: those are made explicit first.
        public static int PXCp_OptimizeFonts(int pdf, PXCp_OPTIMIZE_FONTS_OPTION option) =>
            Run(pdf, d =>
            {
                ResolveNamedDests(d, false);
                string dir = TempDir(), input = Path.Combine(dir, "opt-in.pdf"), output = Path.Combine(dir, "opt-out.pdf");
                File.WriteAllBytes(input, Snapshot(d));
                int code = Exec("gs", "-q", "-dSAFER", "-dBATCH", "-dNOPAUSE", "-sDEVICE=pdfwrite", "-dSubsetFonts=true",
                    "-dCompressFonts=true", "-dDetectDuplicateImages=true", "-sOutputFile=" + output, input);
                if (code != 0 || !File.Exists(output)) return ERR_FAILED;
                Reopen(d, File.ReadAllBytes(output));
                File.Delete(input); File.Delete(output);
                return 0;
            });

        public static int PXCp_OptimizeFonts(int pdf, int option) => PXCp_OptimizeFonts(pdf, (PXCp_OPTIMIZE_FONTS_OPTION)option);

        public static int PXCp_OptimizeStreamCompression(int pdf) =>
            Run(pdf, d =>
            {
                d.Pdf.Options.CompressContentStreams = true;
                d.Pdf.Options.FlateEncodeMode = PdfFlateEncodeMode.BestCompression;
                foreach (PdfObject o in d.Pdf.Internals.GetAllObjects())
                    if (o is PdfDictionary dict && dict.Stream != null && !dict.Elements.ContainsKey("/Filter") && dict.Stream.Length > 0)
                        dict.Stream.Zip();
                return 0;
            });

        // -- utilities (from 011's common class) --

        public static string GetSeparatedString(string str)
        {
            string result = str;
            int len = str.Length;
            int first = len - len / 3 * 3;
            for (int pos = first; pos < len; pos += 3)
            {
                if (pos > 0)
                {
                    result = result.Insert(pos, " ");
                    pos++;
                }
            }
            return result;
        }

        public static int GetFileSize(string filename)
        {
            FileInfo fi = new FileInfo(UnixPath(filename));
            return (int)fi.Length;
        }

        public static void StringToShortArr(string text, short[] arr)
        {
            for (int i = 0; i < text.Length; i++)
            {
                arr[i] = (short)text[i];
            }
        }

        public static string GetSelectedImage(OpenFileDialog dlg)
        {
            dlg.Filter = "Image Files|*.bmp;*.png;*.jpg;*.jpeg;*.gif;*.tif;*.tiff|All Files|*.*";
            return dlg.ShowDialog() == DialogResult.OK ? dlg.FileName : "";
        }

        // Folder picker: the "ID list" is a number standing for the chosen folder (0 = cancelled).
        static readonly List<string> s_Folders = new List<string>();

        /// <summary>
        /// The Windows shell function returns an item ID list that the caller frees and fills
        /// pszDisplayName with the chosen folder's name. This stub instead returns a 1-based index
        /// into s_Folders, 0 on cancel or an empty path. It uses only lpszTitle, as the dialog's
        /// description, and neither reads nor fills any other BROWSEINFO field.
        /// </summary>
        public static int SHBrowseForFolder(ref BROWSEINFO bi)
        {
            using (var dlg = new FolderBrowserDialog { Description = bi.lpszTitle })
            {
                if (dlg.ShowDialog() != DialogResult.OK || dlg.SelectedPath == "") return 0;
                lock (s_Folders) { s_Folders.Add(dlg.SelectedPath); return s_Folders.Count; }
            }
        }

        public static int SHGetPathFromIDList(int pidl, StringBuilder path)
        {
            lock (s_Folders)
            {
                if (pidl <= 0 || pidl > s_Folders.Count) return 0;
                // The path is appended to whatever the builder already holds, whereas the Windows
                // function writes it at the start of the buffer; a number this stub did not hand
                // out gives 0.
                path.Append(s_Folders[pidl - 1]);
                return 1;
            }
        }

        internal static string TempDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), "xcpro35-" + Process.GetCurrentProcess().Id);
            Directory.CreateDirectory(dir);
            return dir;
        }

        internal static int Exec(string program, params string[] args)
        {
            var psi = new ProcessStartInfo(program)
            {
                UseShellExecute = false, RedirectStandardError = true, RedirectStandardOutput = true, CreateNoWindow = true,
                Arguments = string.Join(" ", Array.ConvertAll(args, a => "\"" + a.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"")),
            };
            using (Process p = Process.Start(psi))
            {
                string err = p.StandardError.ReadToEndAsync().Result + p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0) s_LastMessage = program + ": " + err.Trim();
                return p.ExitCode;
            }
        }

        internal static string LastMessage => s_LastMessage;
    }

    [StandardModule]
    public static class PXCp_Error
    {
        public static bool IS_DS_SUCCESSFUL(int code) => code >= 0;
        public static bool IS_DS_FAILED(int code) => code < 0;

        public static string ShowDSErrorString(int code)
        {
            string text;
            switch (code)
            {
                case XCPro35_Defs.ERR_HANDLE: text = "Invalid document handle"; break;
                case XCPro35_Defs.ERR_ARG: text = "Invalid argument"; break;
                case XCPro35_Defs.ERR_NOTFOUND: text = "The requested item was not found"; break;
                case XCPro35_Defs.ERR_FAILED: text = "Operation failed" + (XCPro35_Defs.LastMessage != null ? ": " + XCPro35_Defs.LastMessage : ""); break;
                default: text = code < 0 ? "Error 0x" + code.ToString("X8") : "Success"; break;
            }
            return text;
        }

        public static void ShowDSErrorString(IWin32Window owner, int code) =>
            MessageBox.Show(owner, ShowDSErrorString(code), "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error);
    }
}
