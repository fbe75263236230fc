/*
 * Ex_Outlines calls Ex_Outlines_Page for n = 1, 2 and 3, and stops at the first page whose
 * PXC_AddPage fails. Each call adds a page, then one chapter entry, then three section entries.
 * The chapter handle written to chapter is the parent of that page's sections, so the sections
 * nest under their own chapter. Each section's caption and its outline entry share the same y.
 */
using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    /// <summary>
    /// Builds a three-page document with DOCUMENT OUTLINES (bookmarks): one top-level item per page, going to
    /// the page's top, and below it one item per section, going to the section's caption.
    /// </summary>
    public class ex_outlines
    {
        public static int Ex_Outlines_Page(int pdf, int n)
        {
            int page, chapter, item;
            int err;
            double y;
            PXC_RectF rc;
            PXC_DrawTextStruct dts = new PXC_DrawTextStruct();
            int font;

            err = PXC_AddPage(pdf, PW, PH, out page);
            if (IS_DS_FAILED(err)) return err;

            MainTitle(pdf, page, "CHAPTER " + n, PW, PH);
            // Parent 0 makes this a top-level entry. The handle in chapter must be set before the
            // loop, which uses it as the parent.
            PXC_AddOutlineEntryW(pdf, 0, "Chapter " + n, page, PH, out chapter);

            PXC_AddFontA(pdf, 400, false, "Arial", out font);
            y = PH - I2L(1.2);
            for (int i = 1; i <= 3; i++)
            {
                Title(pdf, page, PW / 2, y, "SECTION " + n + "." + i, P2L(15));
                PXC_AddOutlineEntryW(pdf, chapter, "Section " + n + "." + i, page, y, out item);

                PXC_SetCurrentFont(page, font, P2L(11));
                rc.left = I2L(1); rc.right = PW - I2L(1); rc.top = y - I2L(0.4); rc.bottom = y - I2L(2.5);
                PXC_DrawTextExW(page, ref rc, "Text of section " + n + "." + i + ". The outline panel of the viewer lists this section under chapter " + n + "; choosing it shows this place of the page.", 0, -1, 0, ref dts);
                // Each section takes I2L(3): the caption at y and the text from y - I2L(0.4) to y
                // - I2L(2.5). For i = 1, 2, 3 the captions fall at PH - I2L(1.2), PH - I2L(4.2)
                // and PH - I2L(7.2).
                y -= I2L(3);
            }
            return 0;
        }

        public static int Ex_Outlines(int pdf)
        {
            int err;

            for (int n = 1; n <= 3; n++)
            {
                err = Ex_Outlines_Page(pdf, n);
                if (IS_DS_FAILED(err)) return err;
            }
            return 0;
        }
    }
}
