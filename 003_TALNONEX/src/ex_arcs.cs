using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    /// <summary>
    /// Builds the ARCS page: open arcs, a pie and a chord, a circle and an ellipse, and arcs of growing sweep.
    /// Angles are in degrees, counter-clockwise from the positive x axis.
    /// </summary>
    public class ex_arcs
    {
        // Three open arcs; the last runs from 0 down to -180, that is clockwise.
        public static void Ex_Arcs1(int pdf, int page)
        {
            PXC_PointF c;
            c.x = PW / 2 - I2L(2); c.y = PH - I2L(2);

            PXC_SetLineWidth(page, P2L(3));
            PXC_SetStrokeColor(page, black);
            PXC_Arc(page, c, I2L(0.5), 0, 90);
            PXC_StrokePath(page, false);
            PXC_Arc(page, c, I2L(0.75), 45, 270);
            PXC_StrokePath(page, false);
            PXC_Arc(page, c, I2L(1), 0, -180);
            PXC_StrokePath(page, false);

            Title(pdf, page, c.x, c.y - I2L(1.1), "ARC", P2L(15));
        }

        // A pie: from the centre a line to the start of the arc, the arc, and the path closed back to the centre.
        public static void Ex_Arcs2(int pdf, int page)
        {
            PXC_PointF c;
            c.x = PW / 2 + I2L(2); c.y = PH - I2L(2);

            PXC_SetLineWidth(page, P2L(2));
            PXC_SetStrokeColor(page, black);
            PXC_SetFillColor(page, khaki);
            PXC_MoveTo(page, c.x, c.y);
            PXC_Arc(page, c, I2L(1), 30, 300);
            PXC_FillPath(page, true, true, PXC_FillRule.FillRule_Winding);

            Title(pdf, page, c.x, c.y - I2L(1.1), "PIE", P2L(15));
        }

        // A chord: the arc alone, closed by a straight line between its ends.
        public static void Ex_Arcs3(int pdf, int page)
        {
            PXC_PointF c;
            c.x = PW / 2 - I2L(2); c.y = PH - I2L(5);

            PXC_SetFillColor(page, khaki);
            PXC_Arc(page, c, I2L(1), 200, 340);
            PXC_FillPath(page, true, true, PXC_FillRule.FillRule_Winding);
            PXC_Arc(page, c, I2L(1), 20, 160);
            PXC_FillPath(page, true, true, PXC_FillRule.FillRule_Winding);

            Title(pdf, page, c.x, c.y - I2L(1.1), "CHORD", P2L(15));
        }

        public static void Ex_Arcs4(int pdf, int page)
        {
            PXC_PointF c;
            PXC_RectF rc;
            c.x = PW / 2 + I2L(1.3); c.y = PH - I2L(5);

            PXC_SetFillColor(page, khaki);
            PXC_Circle(page, c, I2L(0.7));
            PXC_FillPath(page, true, true, PXC_FillRule.FillRule_Winding);

            rc.left = c.x + I2L(1); rc.right = rc.left + I2L(1.5);
            rc.top = c.y + I2L(0.5); rc.bottom = c.y - I2L(0.5);
            PXC_Ellipse(page, ref rc);
            PXC_StrokePath(page, true);

            Title(pdf, page, c.x + I2L(0.7), c.y - I2L(1.1), "CIRCLE AND ELLIPSE", P2L(15));
        }

        // Six arcs from 0 degrees, each larger by a radius step and 60 degrees of sweep.
        public static void Ex_Arcs5(int pdf, int page)
        {
            PXC_PointF c;
            c.x = PW / 2; c.y = PH - I2L(8.3);

            PXC_SetLineWidth(page, P2L(4));
            PXC_SetLineCap(page, PXC_LineCap.LineCap_Round);
            for (int i = 1; i <= 6; i++)
            {
                PXC_SetStrokeColor(page, RGB(40 * i, 0, 255 - 40 * i));
                PXC_Arc(page, c, I2L(0.2 * i), 0, 60 * i);
                PXC_StrokePath(page, false);
            }
            PXC_SetLineCap(page, PXC_LineCap.LineCap_Butt);

            Title(pdf, page, c.x, c.y - I2L(1.4), "ARCS OF 60 TO 360 DEGREES", P2L(15));
        }

        public static int Ex_Arcs(int pdf)
        {
            int page;
            int err;

            err = PXC_AddPage(pdf, PW, PH, out page);
            if (IS_DS_FAILED(err)) return err;

            MainTitle(pdf, page, "ARCS", PW, PH);
            Ex_Arcs1(pdf, page);
            Ex_Arcs2(pdf, page);
            Ex_Arcs3(pdf, page);
            Ex_Arcs4(pdf, page);
            Ex_Arcs5(pdf, page);
            return 0;
        }
    }
}
