// Stand-in for the PDF-writing library behind TALNONEX.TALNONEX_Funcs: fonts and text. Any face is served
// by one of the standard PDF fonts (Helvetica, Times, Courier; bold from weight 600, italic), not embedded;
// text is laid out with their widths (from the URW base-35 font metrics).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace TALNONEX
{
    public static partial class TALNONEX_Funcs
    {
        internal sealed class TextState
        {
            internal int Font;            // font id, 0 = none chosen
            internal double Size = 12;
            internal PXC_TextRenderingMode Mode;
            internal double CharSpacing;
            internal PXC_TextPosition Position;
            internal TextState Clone() { return (TextState)MemberwiseClone(); }
        }

        // Widths of characters 32..126 in 1/1000 em.
        static readonly int[] Helv = W("278,278,355,556,556,889,667,222,333,333,389,584,278,333,278,278,556,556,556,556,556,556,556,556,556,556,278,278,584,584,584,556,1015,667,667,722,722,667,611,778,722,278,500,667,556,833,722,778,667,778,722,667,611,722,667,944,667,667,611,278,278,278,469,556,222,556,556,500,556,556,278,556,556,222,222,500,222,833,556,556,556,556,333,500,278,556,500,722,500,500,500,334,260,334,584");
        static readonly int[] HelvB = W("278,333,474,556,556,889,722,278,333,333,389,584,278,333,278,278,556,556,556,556,556,556,556,556,556,556,333,333,584,584,584,611,975,722,722,722,722,667,611,778,722,278,556,722,611,833,722,778,667,778,722,667,611,722,667,944,667,667,611,333,278,333,584,556,278,556,611,556,611,556,333,611,611,278,278,556,278,889,611,611,611,611,389,556,333,611,556,778,556,556,500,389,280,389,584");
        static readonly int[] Times = W("250,333,408,500,500,833,778,333,333,333,500,564,250,333,250,278,500,500,500,500,500,500,500,500,500,500,278,278,564,564,564,444,921,722,667,667,722,611,556,722,722,333,389,722,611,889,722,722,556,722,667,556,611,722,722,944,722,722,611,333,278,333,469,500,333,444,500,444,500,444,333,500,500,278,278,500,278,778,500,500,500,500,333,389,278,500,500,722,500,500,444,480,200,480,541");
        static readonly int[] TimesB = W("250,333,555,500,500,1000,833,333,333,333,500,570,250,333,250,278,500,500,500,500,500,500,500,500,500,500,333,333,570,570,570,500,930,722,667,722,722,667,611,778,778,389,500,778,667,944,722,778,611,778,722,556,667,722,722,1000,722,722,667,333,278,333,581,500,333,500,556,444,556,444,333,500,556,278,333,556,278,833,556,500,556,556,444,389,333,556,500,722,500,500,444,394,220,394,520");
        static int[] W(string s) { return s.Split(',').Select(int.Parse).ToArray(); }

        static double Width(string font, string s, double size, double charSpacing)
        {
            // Italic Times faces are measured here with the upright Times tables, although the
            // standard Times-Italic and Times-BoldItalic fonts have widths of their own (capital A
            // is 611 units in Times-Italic against 722 upright). Italic Times lines may therefore
            // break at other points than the font itself would need.
            int[] w = font.StartsWith("Courier") ? null : font.StartsWith("Times") ? (font.Contains("Bold") ? TimesB : Times)
                : (font.Contains("Bold") ? HelvB : Helv);
            double t = 0;
            // In this stub every character outside 32..126 counts as 556/1000 em (600 in Courier).
            // The standard fonts give each WinAnsi character above 126 its own width, so accented
            // or symbol text is measured only approximately.
            foreach (char c in s) t += (w == null ? 600 : c >= 32 && c <= 126 ? w[c - 32] : 556) * size / 1000 + charSpacing;
            return t;
        }

        public static int PXC_AddFontA(int pdf, int weight, bool italic, string face, out int font)
        {
            font = 0;
            Doc d = GetDoc(pdf);
            if (d == null) return E_FAIL;
            string f = (face ?? "").ToLowerInvariant();
            string fam = f.Contains("courier") || f.Contains("mono") ? "Courier" : f.Contains("times") || f.Contains("roman") || f.Contains("serif") && !f.Contains("sans") ? "Times" : "Helvetica";
            bool bold = weight >= 600;
            string name = fam == "Times" ? "Times-" + (bold ? (italic ? "BoldItalic" : "Bold") : (italic ? "Italic" : "Roman"))
                : fam + (bold || italic ? "-" : "") + (bold ? "Bold" : "") + (italic ? "Oblique" : "");
            int i = d.Fonts.IndexOf(name);
            if (i < 0)
            {
                d.Fonts.Add(name);
                d.FontRes.Add(d.AddRes("Font", "F", d.Add("<< /Type /Font /Subtype /Type1 /BaseFont /" + name + " /Encoding /WinAnsiEncoding >>")));
                i = d.Fonts.Count - 1;
            }
            font = i + 1;
            return 0;
        }

        public static int PXC_SetCurrentFont(int page, int font, double size)
        {
            Page p = GetPage(page);
            if (p == null || font < 1 || font > p.D.Fonts.Count) return E_FAIL;
            p.T.Font = font;
            p.T.Size = size;
            return 0;
        }

        public static int PXC_SetTextRMode(int page, PXC_TextRenderingMode mode, out PXC_TextRenderingMode oldMode)
        {
            Page p = GetPage(page);
            oldMode = p == null ? 0 : p.T.Mode;
            if (p == null) return E_FAIL;
            p.T.Mode = mode;
            return 0;
        }

        public static int PXC_SetCharSpacing(int page, double spacing, out double oldSpacing)
        {
            Page p = GetPage(page);
            oldSpacing = p == null ? 0 : p.T.CharSpacing;
            if (p == null) return E_FAIL;
            p.T.CharSpacing = spacing;
            return 0;
        }

        public static int PXC_GetTextOptions(int page, ref PXC_TextOptions options)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            options.fontID = p.T.Font;
            options.fontSize = p.T.Size;
            options.nTextPosition = p.T.Position;
            return 0;
        }

        public static int PXC_SetTextOptions(int page, ref PXC_TextOptions options)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            if (options.fontID > 0 && PXC_SetCurrentFont(page, options.fontID, options.fontSize) != 0) return E_FAIL;
            p.T.Position = options.nTextPosition;
            return 0;
        }

        // Lays out text[start, start + length) (length -1: to the end) in rect with the current font, breaking
        // at line ends and between words; flags & 3: 0 left, 1 centre, 2 right, 3 justified. Lines run down from
        // rect.top (the text top, or the first baseline with TextPosition_Baseline); lines past rect.bottom are dropped.
        public static int PXC_DrawTextExW(int page, ref PXC_RectF rect, string text, int start, int length, int flags, ref PXC_DrawTextStruct options)
        {
            Page p = GetPage(page);
            if (p == null || text == null || start < 0 || start > text.Length || p.T.Font == 0) return E_FAIL;
            TextState t = p.T;
            string font = p.D.Fonts[t.Font - 1], res = p.D.FontRes[t.Font - 1];
            text = text.Substring(start, length < 0 ? text.Length - start : Math.Min(length, text.Length - start));
            double width = rect.right - rect.left, lead = t.Size * 1.2;
            double y = rect.top - (t.Position == PXC_TextPosition.TextPosition_Baseline ? 0 : t.Size * 0.75);
            var sb = new StringBuilder();
            sb.AppendFormat(Inv, "BT /{0} {1} Tf {2} Tr {3} Tc\n", res, Num(t.Size), (int)t.Mode, Num(t.CharSpacing));
            foreach (string para in text.Replace("\r\n", "\n").Split('\n'))
            {
                var lines = new List<string>();
                string line = "";
                foreach (string word in para.Split(' '))
                {
                    string tryLine = line.Length == 0 ? word : line + " " + word;
                    if (line.Length > 0 && Width(font, tryLine, t.Size, t.CharSpacing) > width) { lines.Add(line); line = word; }
                    else line = tryLine;
                }
                lines.Add(line);
                for (int i = 0; i < lines.Count; i++, y -= lead)
                {
                    if (y < rect.bottom) break;
                    string l = lines[i];
                    double lw = Width(font, l, t.Size, t.CharSpacing) - t.CharSpacing, x = rect.left, ws = 0;
                    int spaces = l.Count(c => c == ' ');
                    if ((flags & 3) == 1) x += (width - lw) / 2;
                    else if ((flags & 3) == 2) x += width - lw;
                    else if ((flags & 3) == 3 && i < lines.Count - 1 && spaces > 0) ws = (width - lw) / spaces;
                    sb.AppendFormat(Inv, "1 0 0 1 {0} {1} Tm {2} Tw {3} Tj\n", Num(x), Num(y), Num(ws), Str(l));
                }
            }
            p.C.Append(sb).Append("ET\n");
            return 0;
        }
    }
}
