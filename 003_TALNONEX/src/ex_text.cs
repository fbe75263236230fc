/*
 * Ex_Text adds one page and fills it from the top down by calling Ex_Text1 to Ex_Text5 in order.
 * Each band sits at fixed offsets from PH, so the bands stay apart only while those offsets agree.
 * All five share the page's drawing settings: Ex_Text2 relies on the black fill set by Ex_Text1.
 * Ex_Text4 and Ex_Text5 put the rendering mode, fill and spacing back so later text is not
 * affected. Ex_Text_Line draws the single lines, and Ex_Text3 draws its own boxes.
 */
using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    /// <summary>
    /// Builds the TEXT AND FONTS page: font faces and styles, sizes, the four alignments, rendering modes and
    /// character spacing. Each line is drawn with PXC_DrawTextExW in a rectangle.
    /// </summary>
    public class ex_text
    {
        const string SAMPLE = "The quick brown fox jumps over the lazy dog. Text is broken into lines between words to fit the width of its rectangle.";

        // Draws one line of text at (x, y), left aligned, with the given font and size.
        public static void Ex_Text_Line(int page, int font, double size, double x, double y, string text)
        {
            PXC_RectF rc;
            PXC_DrawTextStruct dts = new PXC_DrawTextStruct();
            // The rectangle ends I2L(0.5) short of the right edge and is 2 * size tall, room for
            // one line of that size.
            rc.left = x; rc.right = PW - I2L(0.5); rc.top = y; rc.bottom = y - 2 * size;
            PXC_SetCurrentFont(page, font, size);
            // The final 0 before dts is the alignment flag that Ex_Text3 varies; 0 is left.
            PXC_DrawTextExW(page, ref rc, text, 0, -1, 0, ref dts);
        }

        public static void Ex_Text1(int pdf, int page)
        {
            string[] faces = new string[] { "Arial", "Arial", "Arial", "Arial", "Times New Roman", "Times New Roman", "Courier New" };
            int[] weights = new int[] { 400, 700, 400, 700, 400, 700, 400 };
            bool[] italics = new bool[] { false, false, true, true, false, true, false };
            string[] names = new string[] { "Arial", "Arial Bold", "Arial Italic", "Arial Bold Italic", "Times New Roman", "Times New Roman Bold Italic", "Courier New" };
            int font;
            double y = PH - I2L(1);

            PXC_SetFillColor(page, black);
            for (int i = 0; i <= 6; i++)
            {
                // A font is added on each pass. Index i picks face, weight and italic from
                // parallel arrays and the label from names, so all four arrays must keep seven
                // entries in the same order.
                PXC_AddFontA(pdf, weights[i], italics[i], faces[i], out font);
                // Substring(0, 19) is "The quick brown fox"; a SAMPLE shorter than 19 characters
                // would make it throw.
                Ex_Text_Line(page, font, P2L(14), I2L(1), y, names[i] + ": " + SAMPLE.Substring(0, 19));
                y -= P2L(18);
            }
            // After seven steps of P2L(18), y lies just under the last line, so the title goes
            // there.
            Title(pdf, page, PW / 2, y, "FONTS AND STYLES", P2L(15));
        }

        public static void Ex_Text2(int pdf, int page)
        {
            double[] sizes = new double[] { 8, 12, 18, 24, 36 };
            int font;
            double x = I2L(1), y = PH - I2L(3.4);

            PXC_AddFontA(pdf, 400, false, "Times New Roman", out font);
            for (int i = 0; i <= 4; i++)
            {
                Ex_Text_Line(page, font, P2L(sizes[i]), x, y, sizes[i] + " pt");
                // x moves by three times the current size, so larger labels get wider gaps. Before
                // the 36 label, x is I2L(1) + P2L(3 * (8 + 12 + 18 + 24)) = I2L(1) + P2L(186).
                x += P2L(sizes[i]) * 3;
            }
            Title(pdf, page, PW / 2, y - I2L(0.5), "SIZES", P2L(15));
        }

        // The sample paragraph in four boxes: left, centred, right and justified (flags 0 to 3).
        public static void Ex_Text3(int pdf, int page)
        {
            string[] names = new string[] { "LEFT", "CENTER", "RIGHT", "JUSTIFY" };
            int font;
            PXC_RectF rc;
            PXC_DrawTextStruct dts = new PXC_DrawTextStruct();
            // The left margin is I2L(1), the gap I2L(0.5), and two widths w. The second box then
            // ends at I2L(1) + w + I2L(0.5) + w = PW - I2L(1).
            double w = (PW - I2L(2.5)) / 2;

            PXC_AddFontA(pdf, 400, false, "Arial", out font);
            PXC_SetLineWidth(page, P2L(0.5));
            PXC_SetStrokeGray(page, 160);
            for (int i = 0; i <= 3; i++)
            {
                // i % 2 picks the column and i / 2 (integer division) the row. Boxes 0 and 1 form
                // the top row; 2 and 3 sit I2L(1.5) lower.
                rc.left = I2L(1) + (i % 2) * (w + I2L(0.5)); rc.right = rc.left + w;
                rc.top = PH - I2L(4.3) - (i / 2) * I2L(1.5); rc.bottom = rc.top - I2L(0.9);
                PXC_Rect(page, rc.left, rc.top, rc.right, rc.bottom);
                PXC_StrokePath(page, true);
                PXC_SetCurrentFont(page, font, P2L(10));
                // i is also the alignment flag, so names must follow the flag order.
                PXC_DrawTextExW(page, ref rc, SAMPLE, 0, -1, i, ref dts);
                Title(pdf, page, (rc.left + rc.right) / 2, rc.bottom - P2L(2), names[i], P2L(10));
            }
        }

        // The same word filled, stroked, and filled and stroked.
        public static void Ex_Text4(int pdf, int page)
        {
            PXC_TextRenderingMode[] modes = new PXC_TextRenderingMode[] { PXC_TextRenderingMode.TextRenderingMode_Fill, PXC_TextRenderingMode.TextRenderingMode_Stroke, PXC_TextRenderingMode.TextRenderingMode_FillStroke };
            string[] names = new string[] { "Fill", "Stroke", "Both" };
            int font;
            PXC_TextRenderingMode old;

            PXC_AddFontA(pdf, 700, false, "Arial", out font);
            PXC_SetFillColor(page, khaki);
            PXC_SetStrokeColor(page, black);
            PXC_SetLineWidth(page, P2L(1));
            for (int i = 0; i <= 2; i++)
            {
                // The mode is set per word. Stroke shows only the black outline at width P2L(1);
                // FillStroke shows khaki letters with that outline.
                PXC_SetTextRMode(page, modes[i], out old);
                // Each word starts I2L(2.3) to the right of the previous one.
                Ex_Text_Line(page, font, P2L(40), I2L(1) + i * I2L(2.3), PH - I2L(7.4), names[i]);
            }
            // Fill mode and black fill are set back, so Ex_Text5 draws plain black text rather
            // than text in the last mode and khaki.
            PXC_SetTextRMode(page, PXC_TextRenderingMode.TextRenderingMode_Fill, out old);
            PXC_SetFillColor(page, black);
            Title(pdf, page, PW / 2, PH - I2L(8.1), "RENDERING MODES", P2L(15));
        }

        public static void Ex_Text5(int pdf, int page)
        {
            double[] spacing = new double[] { -1, 0, 3 };
            int font;
            double old;

            PXC_AddFontA(pdf, 400, false, "Arial", out font);
            for (int i = 0; i <= 2; i++)
            {
                // Each line is drawn P2L(20) below the previous one with its own spacing, and its
                // label shows the value.
                PXC_SetCharSpacing(page, spacing[i], out old);
                Ex_Text_Line(page, font, P2L(14), I2L(1), PH - I2L(8.6) - i * P2L(20), "Character spacing " + spacing[i] + " pt");
            }
            // Spacing returns to 0 so the title below and anything drawn later use normal spacing.
            PXC_SetCharSpacing(page, 0, out old);
            Title(pdf, page, PW / 2, PH - I2L(9.6), "CHARACTER SPACING", P2L(15));
        }

        public static int Ex_Text(int pdf)
        {
            int page;
            int err;

            err = PXC_AddPage(pdf, PW, PH, out page);
            if (IS_DS_FAILED(err)) return err;

            MainTitle(pdf, page, "TEXT AND FONTS", PW, PH);
            Ex_Text1(pdf, page);
            Ex_Text2(pdf, page);
            Ex_Text3(pdf, page);
            Ex_Text4(pdf, page);
            Ex_Text5(pdf, page);
            // The five parts return nothing, so once the page is added the result is 0.
            return 0;
        }
    }
}
