// Part of the stand-in for the PDF-editing library (see XCPro35_Defs.cs): text and image watermarks,
// written as content streams of their own (text in a standard-14 font, so no font files are needed).
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Runtime.InteropServices;
using System.Text;
using PdfSharp.Pdf;
using PdfSharp.Pdf.Advanced;

namespace XCPro35Demo
{
    public static partial class XCPro35_Defs
    {
        public enum PXC_WaterType { WaterType_Text, WaterType_Image }
        // A value of 0 or more places the watermark on that one page (0-based).
        public enum PXC_WaterPlaceType { PlaceType_AllPages = -1, PlaceType_EvenPages = -2, PlaceType_OddPages = -3 }
        public enum PXC_WaterPlaceOrder { PlaceOrder_Foreground, PlaceOrder_Background }
        public enum PXC_TextRenderingMode { PXC_TextRendering_Fill, PXC_TextRendering_Stroke, PXC_TextRendering_FillStroke, PXC_TextRendering_Invisible }

        // Centred on the page and turned by m_Angle degrees; m_Opacity 0..255; sizes in points;
        // m_FColor 0x00BBGGRR; m_TransColor 0x00BBGGRR drawn transparent, -1 for none.
        [StructLayout(LayoutKind.Sequential)]
        public struct PXC_Watermark
        {
            public int m_Size;
            public int m_Opacity;
            public PXC_WaterType m_Type;
            public int m_Angle;
            public PXC_WaterPlaceType m_PlaceType;
            public PXC_WaterPlaceOrder m_PlaceOrder;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 64)] public short[] m_FontName;
            public float m_FontSize;
            public PXC_TextRenderingMode m_Mode;
            public float m_LineWidth;
            public int m_FColor;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 260)] public short[] m_FileName;
            public int m_ImagePageNumber;
            public float m_Width;
            public float m_Height;
            public int m_TransColor;
            public int m_bKeepAspect;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)] public short[] m_Text;
        }

        static string ShortsToString(short[] a)
        {
            if (a == null) return "";
            var sb = new StringBuilder();
            foreach (short c in a) { if (c == 0) break; sb.Append((char)c); }
            return sb.ToString();
        }

        // The 14 font names of the caller onto the standard PDF fonts; width = average glyph width in em.
        static string StandardFont(string name, out double width)
        {
            bool bold = name.IndexOf("Bold", StringComparison.OrdinalIgnoreCase) >= 0;
            bool italic = name.IndexOf("Italic", StringComparison.OrdinalIgnoreCase) >= 0;
            string style = bold && italic ? "BoldItalic" : bold ? "Bold" : italic ? "Italic" : "";
            width = 0.5;
            if (name.StartsWith("Symbol", StringComparison.OrdinalIgnoreCase)) return "Symbol";
            if (name.StartsWith("Zapf", StringComparison.OrdinalIgnoreCase)) { width = 0.8; return "ZapfDingbats"; }
            if (name.StartsWith("Times", StringComparison.OrdinalIgnoreCase))
                return style == "" ? "Times-Roman" : "Times-" + style;
            string family = name.StartsWith("Courier", StringComparison.OrdinalIgnoreCase) ? "Courier" : "Helvetica";
            if (family == "Courier") width = 0.6;
            return style == "" ? family : family + "-" + style.Replace("Italic", "Oblique");
        }

        static string F(double v) => v.ToString("0.###", CultureInfo.InvariantCulture);

        public static int PXCp_AddWatermark(int pdf, ref PXC_Watermark wk)
        {
            PXC_Watermark w = wk;
            return Run(pdf, d =>
            {
                PdfDocument doc = d.Pdf;
                var gs = new PdfDictionary(doc);
                gs.Elements.SetName("/Type", "/ExtGState");
                gs.Elements.SetReal("/ca", Math.Max(0, Math.Min(255, w.m_Opacity)) / 255.0);
                gs.Elements.SetReal("/CA", Math.Max(0, Math.Min(255, w.m_Opacity)) / 255.0);
                doc.Internals.AddObject(gs);
                PdfDictionary resource;
                string kind, draw;
                double cos = Math.Cos(w.m_Angle * Math.PI / 180), sin = Math.Sin(w.m_Angle * Math.PI / 180);
                string rotate = F(cos) + " " + F(sin) + " " + F(-sin) + " " + F(cos) + " 0 0 cm\n";
                if (w.m_Type == PXC_WaterType.WaterType_Text)
                {
                    double em;
                    string baseFont = StandardFont(ShortsToString(w.m_FontName), out em);
                    resource = new PdfDictionary(doc);
                    resource.Elements.SetName("/Type", "/Font");
                    resource.Elements.SetName("/Subtype", "/Type1");
                    resource.Elements.SetName("/BaseFont", "/" + baseFont);
                    if (baseFont != "Symbol" && baseFont != "ZapfDingbats") resource.Elements.SetName("/Encoding", "/WinAnsiEncoding");
                    kind = "/Font";
                    string text = ShortsToString(w.m_Text);
                    var s = new StringBuilder("(");
                    foreach (char c in text)
                        s.Append(c == '(' || c == ')' || c == '\\' ? "\\" + c : c < 256 ? c.ToString() : "?");
                    s.Append(")");
                    double size = w.m_FontSize > 0 ? w.m_FontSize : 12;
                    int rgb = w.m_FColor;
                    string colour = F((rgb & 0xFF) / 255.0) + " " + F(((rgb >> 8) & 0xFF) / 255.0) + " " + F(((rgb >> 16) & 0xFF) / 255.0);
                    draw = rotate + colour + " rg " + colour + " RG " + F(w.m_LineWidth) + " w\nBT /{0} " + F(size) + " Tf "
                        + (int)w.m_Mode + " Tr " + F(-text.Length * em * size / 2) + " " + F(-size / 3) + " Td " + s + " Tj ET\n";
                }
                else
                {
                    double iw, ih;
                    resource = ImageXObject(doc, UnixPath(ShortsToString(w.m_FileName)), w.m_TransColor, out iw, out ih);
                    kind = "/XObject";
                    double width = w.m_Width > 0 ? w.m_Width : iw, height = w.m_Height > 0 ? w.m_Height : ih;
                    if (w.m_bKeepAspect != 0)
                    {
                        double scale = Math.Min(width / iw, height / ih);
                        width = iw * scale; height = ih * scale;
                    }
                    draw = rotate + F(width) + " 0 0 " + F(height) + " " + F(-width / 2) + " " + F(-height / 2) + " cm /{0} Do\n";
                }
                doc.Internals.AddObject(resource);
                for (int i = 0; i < doc.PageCount; i++)
                {
                    int place = (int)w.m_PlaceType;
                    if (place >= 0 ? i != place : place == -2 ? i % 2 == 0 : place == -3 ? i % 2 == 1 : false) continue;
                    PdfPage page = doc.Pages[i];
                    string gsName = AddResource(page, "/ExtGState", "GSwm", gs), name = AddResource(page, kind, "Wm", resource);
                    PdfRectangle box = page.Elements.ContainsKey("/CropBox") ? page.Elements.GetRectangle("/CropBox") : page.MediaBox;
                    string content = "q /" + gsName + " gs 1 0 0 1 " + F((box.X1 + box.X2) / 2) + " " + F((box.Y1 + box.Y2) / 2) + " cm\n"
                        + string.Format(draw, name) + "Q\n";
                    if (w.m_PlaceOrder == PXC_WaterPlaceOrder.PlaceOrder_Background)
                        page.Contents.PrependContent().CreateStream(Encoding.GetEncoding(28591).GetBytes(content));
                    else
                    {
                        // The page's own content is wrapped in q/Q so its state does not move the watermark.
                        page.Contents.PrependContent().CreateStream(Encoding.ASCII.GetBytes("q\n"));
                        page.Contents.AppendContent().CreateStream(Encoding.GetEncoding(28591).GetBytes("Q\n" + content));
                    }
                }
                return 0;
            });
        }

        static string AddResource(PdfPage page, string kind, string prefix, PdfDictionary obj)
        {
            PdfDictionary res = page.Resources;
            PdfDictionary table = res.Elements.GetDictionary(kind);
            if (table == null) { table = new PdfDictionary(page.Owner); res.Elements[kind] = table; }
            int n = 1;
            while (table.Elements.ContainsKey("/" + prefix + n)) n++;
            table.Elements["/" + prefix + n] = obj.Reference;
            return prefix + n;
        }

        // An RGB image XObject (Flate) of any file System.Drawing reads.
        static PdfDictionary ImageXObject(PdfDocument doc, string file, int transColor, out double width, out double height)
        {
            using (var src = new Bitmap(file))
            using (var bmp = new Bitmap(src.Width, src.Height, PixelFormat.Format24bppRgb))
            {
                using (Graphics g = Graphics.FromImage(bmp)) { g.Clear(Color.White); g.DrawImage(src, 0, 0, src.Width, src.Height); }
                width = src.Width * 72.0 / (src.HorizontalResolution > 0 ? src.HorizontalResolution : 72);
                height = src.Height * 72.0 / (src.VerticalResolution > 0 ? src.VerticalResolution : 72);
                BitmapData data = bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
                var raw = new byte[bmp.Width * 3 * bmp.Height];
                var row = new byte[data.Stride];
                for (int y = 0; y < bmp.Height; y++)
                {
                    Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, data.Stride);
                    for (int x = 0; x < bmp.Width; x++)   // BGR → RGB
                    {
                        raw[(y * bmp.Width + x) * 3] = row[x * 3 + 2];
                        raw[(y * bmp.Width + x) * 3 + 1] = row[x * 3 + 1];
                        raw[(y * bmp.Width + x) * 3 + 2] = row[x * 3];
                    }
                }
                bmp.UnlockBits(data);
                var img = new PdfDictionary(doc);
                img.Elements.SetName("/Type", "/XObject");
                img.Elements.SetName("/Subtype", "/Image");
                img.Elements.SetInteger("/Width", bmp.Width);
                img.Elements.SetInteger("/Height", bmp.Height);
                img.Elements.SetName("/ColorSpace", "/DeviceRGB");
                img.Elements.SetInteger("/BitsPerComponent", 8);
                if (transColor != -1)
                {
                    int r = transColor & 0xFF, g = (transColor >> 8) & 0xFF, b = (transColor >> 16) & 0xFF;
                    img.Elements["/Mask"] = new PdfArray(doc, new PdfInteger(r), new PdfInteger(r), new PdfInteger(g), new PdfInteger(g), new PdfInteger(b), new PdfInteger(b));
                }
                img.Elements.SetName("/Filter", "/FlateDecode");
                img.CreateStream(Zlib(raw));
                return img;
            }
        }

        static byte[] Zlib(byte[] data)
        {
            var ms = new MemoryStream();
            ms.WriteByte(0x78); ms.WriteByte(0xDA);
            using (var z = new DeflateStream(ms, CompressionLevel.Optimal, true)) z.Write(data, 0, data.Length);
            uint a = 1, b = 0;
            foreach (byte x in data) { a = (a + x) % 65521; b = (b + a) % 65521; }
            uint adler = b << 16 | a;
            ms.WriteByte((byte)(adler >> 24)); ms.WriteByte((byte)(adler >> 16)); ms.WriteByte((byte)(adler >> 8)); ms.WriteByte((byte)adler);
            return ms.ToArray();
        }
    }
}
