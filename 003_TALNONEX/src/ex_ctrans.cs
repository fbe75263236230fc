using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    /// <summary>
    /// Builds the COORDINATE SYSTEM TRANSFORMATION page: one figure drawn at the origin of a translated,
    /// rotated, scaled and skewed coordinate system. Each transformation lasts until the state is restored.
    /// </summary>
    public class ex_ctrans
    {
        // The figure in current units: the two axes (gray) and a small house standing on the origin.
        public static void Ex_CTrans_Figure(int page)
        {
            double s = I2L(0.6);

            PXC_SetLineWidth(page, P2L(1));
            PXC_SetStrokeGray(page, 150);
            PXC_MoveTo(page, -s * 0.3, 0); PXC_LineTo(page, s * 1.6, 0);
            PXC_MoveTo(page, 0, -s * 0.3); PXC_LineTo(page, 0, s * 1.9);
            PXC_StrokePath(page, false);

            PXC_SetStrokeColor(page, black);
            PXC_SetFillColor(page, khaki);
            PXC_MoveTo(page, 0, 0);
            PXC_LineTo(page, s, 0);
            PXC_LineTo(page, s, s);
            PXC_LineTo(page, s / 2, s * 1.5);
            PXC_LineTo(page, 0, s);
            PXC_FillPath(page, true, true, PXC_FillRule.FillRule_Winding);
        }

        // Draws the figure at (x, y) after one transformation (0 none, 1 rotate, 2 scale, 3 skew) and a caption below.
        public static void Ex_CTrans1(int pdf, int page, double x, double y, int kind, string name)
        {
            PXC_SaveState(page);
            PXC_CS_Translate(page, x, y);
            switch (kind)
            {
                case 1:
                    PXC_CS_Rotate(page, 30);
                    break;
                case 2:
                    PXC_CS_Scale(page, 1.6, 0.6);
                    break;
                case 3:
                    PXC_CS_Skew(page, 30, 0);
                    break;
            }
            Ex_CTrans_Figure(page);
            PXC_RestoreState(page);
            Title(pdf, page, x + I2L(0.3), y - I2L(0.5), name, P2L(15));
        }

        // Twelve copies turned 30 degrees apart about one point.
        public static void Ex_CTrans2(int pdf, int page)
        {
            double x = PW / 2, y = PH - I2L(7.8);

            PXC_SaveState(page);
            PXC_CS_Translate(page, x, y);
            for (int i = 0; i <= 11; i++)
            {
                PXC_CS_Rotate(page, 30);
                PXC_SetFillColor(page, RGB(20 * i, 120, 240 - 20 * i));
                PXC_Rect(page, I2L(0.3), I2L(0.1), I2L(1.3), -I2L(0.1));
                PXC_FillPath(page, false, false, PXC_FillRule.FillRule_Winding);
            }
            PXC_RestoreState(page);
            Title(pdf, page, x, y - I2L(1.5), "ROTATE ABOUT A POINT", P2L(15));
        }

        public static int Ex_CTrans(int pdf)
        {
            int page;
            int err;

            err = PXC_AddPage(pdf, PW, PH, out page);
            if (IS_DS_FAILED(err)) return err;

            MainTitle(pdf, page, "COORDINATE SYSTEM TRANSFORMATION", PW, PH);
            Ex_CTrans1(pdf, page, I2L(1.5), PH - I2L(2.5), 0, "TRANSLATE");
            Ex_CTrans1(pdf, page, I2L(5.5), PH - I2L(2.5), 1, "ROTATE 30");
            Ex_CTrans1(pdf, page, I2L(1.5), PH - I2L(5), 2, "SCALE 1.6 x 0.6");
            Ex_CTrans1(pdf, page, I2L(5.5), PH - I2L(5), 3, "SKEW 30");
            Ex_CTrans2(pdf, page);
            return 0;
        }
    }
}
