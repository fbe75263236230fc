// Stand-in for the PDF-writing library behind TALNONEX.TALNONEX_Funcs: documents, pages and the PDF file.
// Each document keeps its objects (fonts, images, patterns, shadings) as they are added; pages keep their
// content as PDF operators; PXC_WriteDocument* numbers the pages, resources and outlines and writes PDF 1.4.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace TALNONEX
{
    public static partial class TALNONEX_Funcs
    {
        internal const int E_FAIL = unchecked((int)0x80004005);
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        static readonly Dictionary<int, Doc> docs = new Dictionary<int, Doc>();
        static readonly Dictionary<int, Page> pages = new Dictionary<int, Page>();
        static int lastHandle;

        internal sealed class Doc
        {
            internal readonly List<byte[]> Objs = new List<byte[]>();
            internal readonly List<Page> Pages = new List<Page>();
            internal readonly SortedDictionary<string, string> Info = new SortedDictionary<string, string>();
            internal readonly Dictionary<string, StringBuilder> Res = new Dictionary<string, StringBuilder>();
            internal readonly List<string> Fonts = new List<string>(), FontRes = new List<string>();  // base and resource names, font id - 1
            internal readonly List<Img> Images = new List<Img>();
            internal readonly List<Pat> Patterns = new List<Pat>();
            internal readonly List<Outline> Outlines = new List<Outline>();
            internal bool CompressText;
            internal PXC_CompressionType ImageCompr = PXC_CompressionType.ComprType_C_Auto;

            // Adds an object (a dictionary, with a stream when data is given) and returns its number.
            internal int Add(string dict, byte[] data = null, bool compress = false)
            {
                if (data == null) { Objs.Add(Encoding.ASCII.GetBytes(dict)); return Objs.Count; }
                if (compress) { data = Zlib(data); dict += " /Filter /FlateDecode"; }
                var ms = new MemoryStream();
                var head = Encoding.ASCII.GetBytes("<<" + dict + " /Length " + data.Length + ">>\nstream\n");
                ms.Write(head, 0, head.Length);
                ms.Write(data, 0, data.Length);
                var tail = Encoding.ASCII.GetBytes("\nendstream");
                ms.Write(tail, 0, tail.Length);
                Objs.Add(ms.ToArray());
                return Objs.Count;
            }

            // Names object n in the shared resources under category cat (Font, XObject, ...).
            internal string AddRes(string cat, string prefix, int n)
            {
                StringBuilder sb;
                if (!Res.TryGetValue(cat, out sb)) Res[cat] = sb = new StringBuilder();
                string name = prefix + n;
                sb.Append('/').Append(name).Append(' ').Append(n).Append(" 0 R ");
                return name;
            }
        }

        internal sealed class Page
        {
            internal Doc D;
            internal double W, H;
            internal readonly StringBuilder C = new StringBuilder();
            internal readonly StringBuilder Path = new StringBuilder();
            internal double Dur = -1;
            internal string Trans;
            internal TextState T = new TextState();
            internal readonly Stack<TextState> Saved = new Stack<TextState>();

            internal Page Op(string fmt, params object[] args)
            {
                C.AppendFormat(Inv, fmt, args).Append('\n');
                return this;
            }
        }

        internal sealed class Outline { internal int Parent; internal string Title; internal Page Page; internal double Top; }

        static Doc GetDoc(int pdf) { Doc d; docs.TryGetValue(pdf, out d); return d; }
        static Page GetPage(int page) { Page p; pages.TryGetValue(page, out p); return p; }
        static string Num(double v) { return Math.Round(v, 4).ToString("0.####", Inv); }

        public static uint PXC_NewDocument(out int pdf, string regKey, string devCode)
        {
            // regKey and devCode are ignored in this stub, and a new document is returned for any
            // values; the library takes them as its registration key and developer code.
            pdf = ++lastHandle;
            docs[pdf] = new Doc();
            return 0;
        }

        public static int PXC_SetDocumentInfoA(int pdf, PXC_StdInfoField field, string value)
        {
            Doc d = GetDoc(pdf);
            if (d == null) return E_FAIL;
            d.Info[field.ToString().Substring("InfoField_".Length)] = value;
            return 0;
        }

        // Links in page text are not looked for: no example holds one.
        public static int PXC_EnableLinkAnalyzer(int pdf, bool enable)
        {
            return GetDoc(pdf) == null ? E_FAIL : 0;
        }

        // compressText: page content streams with Flate; colorImages: image streams (None leaves them raw).
        public static int PXC_SetCompression(int pdf, bool compressText, bool compressFonts, PXC_CompressionType colorImages,
            int jpegQuality, PXC_CompressionType indexedImages, PXC_CompressionType monoImages)
        {
            Doc d = GetDoc(pdf);
            if (d == null) return E_FAIL;
            // Only compressText and colorImages are kept in this stub: compressFonts, jpegQuality,
            // indexedImages and monoImages are ignored, whereas the library applies each of them
            // to its fonts or its kind of image.
            d.CompressText = compressText;
            d.ImageCompr = colorImages;
            return 0;
        }

        public static int PXC_AddPage(int pdf, double width, double height, out int page)
        {
            page = 0;
            Doc d = GetDoc(pdf);
            if (d == null || width <= 0 || height <= 0) return E_FAIL;
            page = ++lastHandle;
            var p = new Page { D = d, W = width, H = height };
            pages[page] = p;
            d.Pages.Add(p);
            return 0;
        }

        public static int PXC_SetPageDuration(int page, int milliseconds)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            p.Dur = milliseconds / 1000.0;
            return 0;
        }

        // direction: 0 or 90 (horizontal / vertical for Split and Blinds), 0..270 for Wipe and Glitter.
        public static int PXC_SetPageTransition(int page, PXC_TransitionStyle style, int milliseconds, int direction)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            string s = style.ToString().Substring("Trans_".Length);
            p.Trans = "<< /Type /Trans /S /" + s + " /D " + Num(milliseconds / 1000.0);
            if (style == PXC_TransitionStyle.Trans_Split || style == PXC_TransitionStyle.Trans_Blinds)
                p.Trans += direction == 0 ? " /Dm /H" : " /Dm /V";
            if (style == PXC_TransitionStyle.Trans_Wipe || style == PXC_TransitionStyle.Trans_Glitter)
                p.Trans += " /Di " + direction;
            p.Trans += " >>";
            return 0;
        }

        // Adds an outline (bookmark) item going to the given page at height top; parent 0 = top level,
        // otherwise an item returned before.
        public static int PXC_AddOutlineEntryW(int pdf, int parent, string title, int page, double top, out int item)
        {
            item = 0;
            Doc d = GetDoc(pdf);
            Page p = GetPage(page);
            if (d == null || p == null || p.D != d || parent < 0 || parent > d.Outlines.Count) return E_FAIL;
            d.Outlines.Add(new Outline { Parent = parent, Title = title, Page = p, Top = top });
            item = d.Outlines.Count;
            return 0;
        }

        public static int PXC_WriteDocumentA(int pdf, string fileName)
        {
            return (int)PXC_WriteDocumentExA(pdf, fileName, fileName == null ? 0 : fileName.Length, 0, "");
        }

        // flags & 8: open the written file in the default PDF viewer (xdg-open).
        public static uint PXC_WriteDocumentExA(int pdf, string fileName, int nameLength, int flags, string extra)
        {
            Doc d = GetDoc(pdf);
            if (d == null || string.IsNullOrEmpty(fileName)) return unchecked((uint)E_FAIL);
            if (nameLength >= 0 && nameLength < fileName.Length) fileName = fileName.Substring(0, nameLength);
            try
            {
                File.WriteAllBytes(fileName, Build(d));
            }
            catch (Exception) { return unchecked((uint)E_FAIL); }
            // Of flags, this stub honours only bit 8, and it ignores extra, while the library
            // reads both.
            if ((flags & 8) != 0)
            {
                try { Process.Start(new ProcessStartInfo("xdg-open", "\"" + fileName + "\"") { UseShellExecute = false }); }
                catch (Exception) { }
            }
            return 0;
        }

        public static int PXC_ReleaseDocument(int pdf)
        {
            Doc d = GetDoc(pdf);
            if (d == null) return E_FAIL;
            foreach (var k in new List<int>(pages.Keys))
                if (pages[k].D == d) pages.Remove(k);
            docs.Remove(pdf);
            return 0;
        }

        static byte[] Build(Doc d)
        {
            int keep = d.Objs.Count;
            try
            {
                // 1 catalog, 2 page tree, 3 info, 4 resources, then one number per page, then outlines.
                int first = d.Objs.Count + 1;
                for (int i = 0; i < 4 + d.Pages.Count + (d.Outlines.Count > 0 ? 1 + d.Outlines.Count : 0); i++) d.Objs.Add(null);
                int cat = first, tree = first + 1, info = first + 2, res = first + 3, pg0 = first + 4;
                int ol0 = pg0 + d.Pages.Count;
                var kids = new StringBuilder();
                for (int i = 0; i < d.Pages.Count; i++)
                {
                    Page p = d.Pages[i];
                    int content = d.Add("", Encoding.GetEncoding(1252).GetBytes(p.C.ToString()), d.CompressText);
                    Set(d, pg0 + i, "<< /Type /Page /Parent " + tree + " 0 R /MediaBox [0 0 " + Num(p.W) + " " + Num(p.H) + "] /Resources "
                        + res + " 0 R /Contents " + content + " 0 R" + (p.Dur >= 0 ? " /Dur " + Num(p.Dur) : "")
                        + (p.Trans != null ? " /Trans " + p.Trans : "") + " >>");
                    kids.Append(pg0 + i).Append(" 0 R ");
                }
                Set(d, tree, "<< /Type /Pages /Kids [" + kids + "] /Count " + d.Pages.Count + " >>");
                var r = new StringBuilder("<< /ProcSet [/PDF /Text /ImageC] ");
                foreach (var kv in d.Res) r.Append('/').Append(kv.Key).Append(" << ").Append(kv.Value).Append(">> ");
                Set(d, res, r.Append(">>").ToString());
                var inf = new StringBuilder("<< /Producer (TALNONEX stand-in)");
                foreach (var kv in d.Info) inf.Append(" /").Append(kv.Key).Append(' ').Append(Str(kv.Value));
                Set(d, info, inf.Append(" >>").ToString());
                string outl = d.Outlines.Count > 0 ? " /Outlines " + ol0 + " 0 R /PageMode /UseOutlines" : "";
                Set(d, cat, "<< /Type /Catalog /Pages " + tree + " 0 R" + outl + " >>");
                if (d.Outlines.Count > 0) WriteOutlines(d, ol0, pg0);

                var ms = new MemoryStream();
                var offsets = new long[d.Objs.Count];
                Put(ms, "%PDF-1.4\n%\xE2\xE3\xCF\xD3\n");
                for (int i = 0; i < d.Objs.Count; i++)
                {
                    offsets[i] = ms.Position;
                    Put(ms, (i + 1) + " 0 obj\n");
                    ms.Write(d.Objs[i], 0, d.Objs[i].Length);
                    Put(ms, "\nendobj\n");
                }
                long xref = ms.Position;
                var x = new StringBuilder("xref\n0 " + (d.Objs.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long o in offsets) x.Append(o.ToString("D10")).Append(" 00000 n \n");
                x.Append("trailer\n<< /Size " + (d.Objs.Count + 1) + " /Root " + cat + " 0 R /Info " + info + " 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                Put(ms, x.ToString());
                return ms.ToArray();
            }
            finally { d.Objs.RemoveRange(keep, d.Objs.Count - keep); }
        }

        static void WriteOutlines(Doc d, int root, int pg0)
        {
            int n = d.Outlines.Count;
            // children of item k (0 = root) in order
            var kids = new List<int>[n + 1];
            for (int k = 0; k <= n; k++) kids[k] = new List<int>();
            for (int i = 1; i <= n; i++) kids[d.Outlines[i - 1].Parent].Add(i);
            Func<int, int> obj = k => root + k;
            Func<int, string> ends = k => kids[k].Count == 0 ? "" :
                " /First " + obj(kids[k][0]) + " 0 R /Last " + obj(kids[k][kids[k].Count - 1]) + " 0 R /Count " + kids[k].Count;
            Set(d, root, "<< /Type /Outlines" + ends(0) + " >>");
            for (int i = 1; i <= n; i++)
            {
                Outline o = d.Outlines[i - 1];
                var sib = kids[o.Parent];
                int at = sib.IndexOf(i);
                string s = "<< /Title " + Hex16(o.Title) + " /Parent " + obj(o.Parent) + " 0 R"
                    + (at > 0 ? " /Prev " + obj(sib[at - 1]) + " 0 R" : "")
                    + (at < sib.Count - 1 ? " /Next " + obj(sib[at + 1]) + " 0 R" : "")
                    + ends(i) + " /Dest [" + (pg0 + d.Pages.IndexOf(o.Page)) + " 0 R /XYZ 0 " + Num(o.Top) + " 0] >>";
                Set(d, obj(i), s);
            }
        }

        static void Set(Doc d, int n, string s) { d.Objs[n - 1] = Encoding.GetEncoding(1252).GetBytes(s); }
        static void Put(Stream s, string t) { var b = Encoding.GetEncoding(1252).GetBytes(t); s.Write(b, 0, b.Length); }

        // A PDF literal string in WinAnsi; characters outside it become '?'.
        internal static string Str(string s)
        {
            var sb = new StringBuilder("(");
            foreach (char c in s)
            {
                if (c == '(' || c == ')' || c == '\\') sb.Append('\\').Append(c);
                else if (c == '\r') sb.Append("\\r");
                else if (c == '\n') sb.Append("\\n");
                else sb.Append(c < 256 ? c : '?');
            }
            return sb.Append(')').ToString();
        }

        static string Hex16(string s)
        {
            var sb = new StringBuilder("<FEFF");
            foreach (char c in s) sb.Append(((int)c).ToString("X4"));
            return sb.Append('>').ToString();
        }

        // zlib stream (RFC 1950) as /FlateDecode expects: header, deflate data, Adler-32.
        internal static byte[] Zlib(byte[] data)
        {
            var ms = new MemoryStream();
            ms.WriteByte(0x78); ms.WriteByte(0x9C);
            using (var z = new DeflateStream(ms, CompressionMode.Compress, true)) z.Write(data, 0, data.Length);
            uint a = 1, b = 0;
            foreach (byte x in data) { a = (a + x) % 65521; b = (b + a) % 65521; }
            uint ad = (b << 16) | a;
            ms.WriteByte((byte)(ad >> 24)); ms.WriteByte((byte)(ad >> 16)); ms.WriteByte((byte)(ad >> 8)); ms.WriteByte((byte)ad);
            return ms.ToArray();
        }
    }
}
