// Part of the stand-in for the PDF-editing library (see XCPro35_Defs.cs): page text (PdfPig letters
// laid out by the compose options) and the images of pages (PdfPig), written as image files by
// ImageMagick (/usr/bin/convert-im6.q16); also the writer behind the ixclib30 stand-in (stubs/ixclib30).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using UglyToad.PdfPig.Content;

namespace XCPro35Demo
{
    public static partial class XCPro35_Defs
    {
        public enum PXP_TE_TextComposeMethod { TETCM_PreserveOrder, TETCM_PreservePositions }
        public enum PXP_TE_AddSpaces { TEAS_None, TEAS_Single, TEAS_Proportional }
        public enum PXP_TE_UnecodedCharacters { TEUC_Remove, TEUC_KeepOriginal, TEUC_Replace }

        [StructLayout(LayoutKind.Sequential)]
        public struct PXP_TETextComposeOptions
        {
            public PXP_TE_TextComposeMethod ComposeMethod;
            public PXP_TE_AddSpaces AddSpaces;
            public PXP_TE_UnecodedCharacters Undecoded;
            public char ReplaceBy;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct PXC_Matrix { public double a, b, c, d, e, f; }

        [StructLayout(LayoutKind.Sequential)]
        public struct PXCp_SaveImageOptions
        {
            public int fmtID, imgType, bConvertToGray, bDither, bWriteAlpha, xDPI, yDPI, CompressionMethod, CompressionLevel, bAppendToExisting;
        }

        public static int PXCp_ET_Prepare(int pdf) => Run(pdf, d => { Pig(d); return 0; }, false);

        public static int PXCp_ET_GetCurrentComposeParams(int pdf, ref PXP_TETextComposeOptions options)
        {
            options.ComposeMethod = PXP_TE_TextComposeMethod.TETCM_PreserveOrder;
            options.AddSpaces = PXP_TE_AddSpaces.TEAS_Single;
            options.Undecoded = PXP_TE_UnecodedCharacters.TEUC_Replace;
            options.ReplaceBy = '?';
            return Run(pdf, d => 0, false);
        }

        public static int PXCp_ET_Finish(int pdf) => Run(pdf, d => { ClosePig(d); return 0; }, false);

        // The text stays owned by the library until the next call, PXCp_ET_Finish or PXCp_Delete.
        public static int PXCp_ET_GetPageContentAsTextW(int pdf, int page, PXP_TETextComposeOptions options, out IntPtr text, out int length)
        {
            string s = null;
            IntPtr p = IntPtr.Zero;
            int r = Run(pdf, d =>
            {
                if (page < 0 || page >= Pig(d).NumberOfPages) return ERR_ARG;
                s = ComposeText(Pig(d).GetPage(page + 1).Letters, options);
                Marshal.FreeHGlobal(d.Text);
                p = d.Text = Marshal.StringToHGlobalUni(s);
                return 0;
            }, false);
            text = p;
            length = s?.Length ?? 0;
            return r;
        }

        static bool Undecoded(string v) => string.IsNullOrEmpty(v) || v.Any(c => c == '\uFFFD' || (c < ' ' && c != '\t'));

        static string ComposeText(IReadOnlyList<Letter> all, PXP_TETextComposeOptions o)
        {
            var letters = new List<(Letter L, string V)>();
            foreach (Letter l in all)
            {
                string v = l.Value;
                if (Undecoded(v))
                {
                    if (o.Undecoded == PXP_TE_UnecodedCharacters.TEUC_Remove) continue;
                    if (o.Undecoded == PXP_TE_UnecodedCharacters.TEUC_Replace) v = o.ReplaceBy.ToString();
                    else v = v ?? "";
                }
                letters.Add((l, v));
            }
            var sb = new StringBuilder();
            if (o.ComposeMethod == PXP_TE_TextComposeMethod.TETCM_PreservePositions)
            {
                // Lines from top to bottom; a letter follows the one before unless the page leaves a gap of more
                // than a quarter em, then it goes to the column its x gives (columns of half an em), a space at least.
                double cell = letters.Count > 0 ? letters.Select(x => x.L.PointSize > 0 ? x.L.PointSize : 10).Average() / 2 : 5;
                var lines = letters.GroupBy(x => Math.Round(x.L.StartBaseLine.Y / (cell * 1.5))).OrderByDescending(g => g.Key);
                foreach (var line in lines)
                {
                    var row = new StringBuilder();
                    Letter before = null;
                    foreach (var x in line.OrderBy(x => x.L.StartBaseLine.X))
                    {
                        int col = (int)Math.Round(x.L.StartBaseLine.X / cell);
                        if (before == null || x.L.StartBaseLine.X - before.EndBaseLine.X > Math.Max(before.PointSize, 1) * 0.25)
                            row.Append(' ', Math.Max(row.Length > 0 && row[row.Length - 1] != ' ' ? 1 : 0, col - row.Length));
                        row.Append(x.V);
                        before = x.L;
                    }
                    sb.Append(row.ToString().TrimEnd()).Append("\r\n");
                }
                return sb.ToString();
            }
            Letter prev = null;
            foreach (var x in letters)
            {
                Letter l = x.L;
                if (prev != null)
                {
                    double size = Math.Max(prev.PointSize, 1);
                    if (Math.Abs(l.StartBaseLine.Y - prev.StartBaseLine.Y) > size * 0.5 || l.StartBaseLine.X < prev.StartBaseLine.X - size)
                        sb.Append("\r\n");
                    else if (x.V != " " && prev.Value != " " && o.AddSpaces != PXP_TE_AddSpaces.TEAS_None)
                    {
                        double gap = l.StartBaseLine.X - prev.EndBaseLine.X, space = size * 0.25;
                        if (gap > space)
                            sb.Append(' ', o.AddSpaces == PXP_TE_AddSpaces.TEAS_Single ? 1 : Math.Max(1, (int)Math.Round(gap / space)));
                    }
                }
                sb.Append(x.V);
                prev = l;
            }
            return sb.ToString();
        }

        // -- images --

        static List<int> PageImages(Doc d, int page)
        {
            UglyToad.PdfPig.PdfDocument pig = Pig(d);
            if (page < 0 || page >= pig.NumberOfPages) throw new ArgumentOutOfRangeException(nameof(page), "No page " + (page + 1));
            int first;
            if (!d.FirstImage.TryGetValue(page, out first))
            {
                d.FirstImage[page] = first = d.Images.Count + 1;
                d.Images.AddRange(pig.GetPage(page + 1).GetImages());
                d.FirstImage[-page - 1] = d.Images.Count + 1;   // end marker
            }
            return Enumerable.Range(first, d.FirstImage[-page - 1] - first).ToList();
        }

        public static int PXCp_ImageGetCountOnPage(int pdf, int page, out int count)
        {
            int n = 0;
            int r = Run(pdf, d => { n = PageImages(d, page).Count; return 0; }, false);
            count = n;
            return r;
        }

        // The matrix places the unit square on the page: width, height, and the lower left corner.
        public static int PXCp_ImageGetFromPage(int pdf, int page, int index, out int image, ref PXC_Matrix matrix)
        {
            int h = 0;
            var m = new PXC_Matrix();
            int r = Run(pdf, d =>
            {
                List<int> list = PageImages(d, page);
                if (index < 0 || index >= list.Count) return ERR_NOTFOUND;
                h = list[index];
                var b = d.Images[h - 1].BoundingBox;
                m.a = b.Width; m.d = b.Height; m.e = b.Left; m.f = b.Bottom;
                return 0;
            }, false);
            image = h;
            if (r == 0) matrix = m;
            return r;
        }

        // The image as a file ImageMagick reads (PNG when PdfPig decodes it, else JPEG / JPEG 2000 data as stored).
        static string ImageToFile(Doc d, int image, string name)
        {
            if (image < 1 || image > d.Images.Count) throw new ArgumentException("No image " + image);
            IPdfImage img = d.Images[image - 1];
            byte[] data;
            string ext = ".png";
            if (!img.TryGetPng(out data))
            {
                data = img.RawMemory.ToArray();
                ext = data.Length > 2 && data[0] == 0xFF && data[1] == 0xD8 ? ".jpg" : data.Length > 4 && data[0] == 0 && data[3] == 0x0C ? ".jp2" : data.Length > 2 && data[0] == 0xFF && data[1] == 0x4F ? ".j2k" : null;
                if (ext == null) throw new NotSupportedException("The image's filter cannot be decoded");
            }
            string file = Path.Combine(TempDir(), name + ext);
            File.WriteAllBytes(file, data);
            return file;
        }

        public static int PXCp_SaveDocImageIntoFileW(int pdf, int image, string fileName, ref PXCp_SaveImageOptions options)
        {
            PXCp_SaveImageOptions o = options;
            return Run(pdf, d =>
            {
                string tmp = ImageToFile(d, image, "save" + image);
                try { return WriteImage(new[] { tmp }, o.fmtID, o.imgType, o.bConvertToGray != 0, o.xDPI, o.yDPI, o.bAppendToExisting != 0, fileName); }
                finally { File.Delete(tmp); }
            }, false);
        }

        static readonly Dictionary<int, string> s_Formats = new Dictionary<int, string>
        {
            { 0x424D5020, "BMP3" }, { 0x504E4720, "PNG" }, { 0x47494620, "GIF" }, { 0x50474D20, "PGM" }, { 0x50424D20, "PBM" },
            { 0x50504D20, "PPM" }, { 0x4A50324B, "J2K" }, { 0x4A504547, "JPEG" }, { 0x4A4E4720, "JNG" }, { 0x54474120, "TGA" },
            { 0x54494646, "TIFF" }, { 0x57424D50, "WBMP" }, { 0x50435820, "PCX" }, { 0x44435820, "DCX" },
        };

        // imgType: 1 bilevel, 9 palette, 13 RGB, 14 RGB + alpha, 17 grey, 0 as it is.
        internal static int WriteImage(string[] inputs, int format, int imgType, bool gray, int xdpi, int ydpi, bool append, string fileName)
        {
            string fmt;
            if (!s_Formats.TryGetValue(format, out fmt)) return ERR_ARG;
            fileName = UnixPath(fileName);
            var args = new List<string>();
            if (append && File.Exists(fileName)) args.Add(fmt + ":" + fileName);
            args.AddRange(inputs);
            if (xdpi > 0) args.AddRange(new[] { "-units", "PixelsPerInch", "-density", xdpi + "x" + (ydpi > 0 ? ydpi : xdpi) });
            if (gray) args.AddRange(new[] { "-colorspace", "Gray" });
            switch (imgType)
            {
                case 1: args.Add("-monochrome"); break;
                case 9: args.AddRange(new[] { "-type", "Palette" }); break;
                case 13: args.AddRange(new[] { "-alpha", "off", "-type", "TrueColor" }); break;
                case 14: args.AddRange(new[] { "-type", "TrueColorAlpha" }); break;
                case 17: args.AddRange(new[] { "-type", "Grayscale" }); break;
            }
            // One canvas around all frames: a GIF otherwise takes the first frame's size and clips larger ones.
            args.AddRange(new[] { "-layers", "trim-bounds", "-adjoin" });
            args.Add(fmt + ":" + fileName);
            return Exec("/usr/bin/convert-im6.q16", args.ToArray()) == 0 ? 0 : ERR_FAILED;
        }

        // -- pages shared with the ixclib30 stand-in --

        static readonly List<string> s_XcPages = new List<string>();

        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        delegate int XcWriter(IntPtr pages, int count, int format, int imgType, int xdpi, int ydpi,
            [MarshalAs(UnmanagedType.LPStr)] string fileName);

        [DllImport("ixclib30", CallingConvention = CallingConvention.Cdecl)]
        static extern void IXC_SetWriter(XcWriter writer);

        static XcWriter s_Writer;

        static int WriteXcPages(IntPtr pages, int count, int format, int imgType, int xdpi, int ydpi, string fileName)
        {
            try
            {
                var ids = new int[count];
                Marshal.Copy(pages, ids, 0, count);
                string[] files;
                lock (s_XcPages) files = ids.Select(id => s_XcPages[id - 1]).ToArray();
                return WriteImage(files, format, imgType, false, xdpi, ydpi, false, fileName);
            }
            catch (Exception ex) { s_LastMessage = ex.Message; return ERR_FAILED; }
        }

        // An image as a page of the ixclib30 stand-in: a page id naming a temporary file.
        public static int PXCp_GetDocImageAsXCPage(int pdf, int image, out int xcPage)
        {
            int id = 0;
            int r = Run(pdf, d =>
            {
                lock (s_XcPages)
                {
                    if (s_Writer == null) { s_Writer = WriteXcPages; IXC_SetWriter(s_Writer); }
                    s_XcPages.Add(ImageToFile(d, image, "xcpage" + (s_XcPages.Count + 1)));
                    id = s_XcPages.Count;
                }
                return 0;
            }, false);
            xcPage = id;
            return r;
        }
    }
}
