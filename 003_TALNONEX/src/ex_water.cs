/*
 * Ex_Water adds page one and, only if that succeeds, page two. Each page combines Ex_Water_Body
 * with Ex_Water_Mark, and the drawing order decides the layering: page one draws the mark before
 * the title and body, page two after them. Ex_Water_Mark moves and turns the coordinate system
 * without undoing it. Each caller therefore wraps it in PXC_SaveState and PXC_RestoreState and
 * makes the mark's fill, stroke, width and mode settings inside that pair.
 */
using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    /// <summary>
    /// Builds two WATERMARKS pages over the same body text: a light word drawn first, behind the text, and an
    /// outlined word drawn last, over it. Both are turned along the page's diagonal.
    /// </summary>
    public class ex_water
    {
        const string BODY = "This page carries a watermark: a word printed across the whole page, light enough for the text to stay readable. " +
            "A watermark drawn before the page content lies behind it; one drawn after it lies on top, and is then best drawn in outline only, " +
            "so the letters under it still show through. ";

        // The body text: the paragraph above, five times, in 12 pt.
        public static void Ex_Water_Body(int pdf, int page)
        {
            int font;
            PXC_RectF rc;
            PXC_DrawTextStruct dts = new PXC_DrawTextStruct();
            string text = "";

            for (int i = 1; i <= 5; i++)
                text = text + BODY + "\r\n";
            PXC_AddFontA(pdf, 400, false, "Times New Roman", out font);
            PXC_SetFillColor(page, black);
            PXC_SetCurrentFont(page, font, P2L(12));
            rc.left = I2L(1); rc.right = PW - I2L(1); rc.top = PH - I2L(1.5); rc.bottom = I2L(1);
            // Flag 3 justifies the text within I2L(1) side margins, from PH - I2L(1.5) down to
            // I2L(1).
            PXC_DrawTextExW(page, ref rc, text, 0, -1, 3, ref dts);
        }

        // The word centred on the page, turned by the diagonal's angle.
        public static void Ex_Water_Mark(int pdf, int page, string text)
        {
            int font;
            PXC_RectF rc;
            PXC_DrawTextStruct dts = new PXC_DrawTextStruct();

            PXC_AddFontA(pdf, 700, false, "Arial", out font);
            PXC_CS_Translate(page, PW / 2, PH / 2);
            // Atan2(PH, PW) is the diagonal's angle from the lower left to the upper right corner,
            // converted from radians to degrees. On a square page it is 45.
            PXC_CS_Rotate(page, Math.Atan2(PH, PW) * 180 / Math.PI);
            PXC_SetCurrentFont(page, font, P2L(100));
            // The rectangle is centred on the new origin and spans 2 * PW, so the word does not
            // wrap. Flag 1 centres it, and the band from P2L(40) down to -P2L(80) holds the
            // size-100 line about the origin.
            rc.left = -PW; rc.right = PW; rc.top = P2L(40); rc.bottom = -P2L(80);
            PXC_DrawTextExW(page, ref rc, text, 0, -1, 1, ref dts);
        }

        public static int Ex_Water_P1(int pdf)
        {
            int page;
            int err;

            err = PXC_AddPage(pdf, PW, PH, out page);
            if (IS_DS_FAILED(err)) return err;

            PXC_SaveState(page);
            PXC_SetFillGray(page, 220);
            Ex_Water_Mark(pdf, page, "DRAFT");
            // Restoring drops the translation, rotation and grey fill, so the title and body are
            // drawn upright in their normal colours.
            PXC_RestoreState(page);

            MainTitle(pdf, page, "WATERMARKS", PW, PH);
            Title(pdf, page, PW / 2, PH - I2L(0.7), "WATERMARK BEHIND THE CONTENT", P2L(15));
            Ex_Water_Body(pdf, page);
            return 0;
        }

        public static int Ex_Water_P2(int pdf)
        {
            int page;
            int err;
            PXC_TextRenderingMode old;

            err = PXC_AddPage(pdf, PW, PH, out page);
            if (IS_DS_FAILED(err)) return err;

            MainTitle(pdf, page, "WATERMARKS", PW, PH);
            Title(pdf, page, PW / 2, PH - I2L(0.7), "OUTLINED WATERMARK OVER THE CONTENT", P2L(15));
            Ex_Water_Body(pdf, page);

            PXC_SaveState(page);
            PXC_SetStrokeColor(page, RGB(200, 0, 0));
            PXC_SetLineWidth(page, P2L(2));
            // Stroke mode draws only the outline of COPY, in red at width P2L(2), so the body text
            // under it still shows.
            PXC_SetTextRMode(page, PXC_TextRenderingMode.TextRenderingMode_Stroke, out old);
            Ex_Water_Mark(pdf, page, "COPY");
            PXC_RestoreState(page);
            return 0;
        }

        public static int Ex_Water(int pdf)
        {
            int err;

            err = Ex_Water_P1(pdf);
            if (IS_DS_FAILED(err)) return err;
            // Page two is added only after page one succeeds, and its error code is returned as it
            // is.
            return Ex_Water_P2(pdf);
        }
    }
}
