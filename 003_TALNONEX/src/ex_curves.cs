using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    /// <summary>
    /// Builds the POLYGONS AND CURVES page: a closed and an open polygon, a filled polygon, a Bezier curve with
    /// its control points, and a closed shape made of curves.
    /// </summary>
    public class ex_curves
    {
        // The points of a regular polygon of n corners on radius r, the first straight up.
        public static PXC_PointF[] Ex_Curves_Points(double x, double y, double r, int n)
        {
            PXC_PointF[] pts = new PXC_PointF[n];
            for (int i = 0; i <= n - 1; i++)
            {
                pts[i].x = x + r * Math.Sin(2 * Math.PI * i / n);
                pts[i].y = y + r * Math.Cos(2 * Math.PI * i / n);
            }
            return pts;
        }

        public static void Ex_Curves1(int pdf, int page)
        {
            double x = PW / 2 - I2L(2), y = PH - I2L(2);

            PXC_SetLineWidth(page, P2L(3));
            PXC_SetStrokeColor(page, black);
            // True closes the hexagon: its last corner is joined to the first.
            PXC_Polygon(page, Ex_Curves_Points(x, y, I2L(0.9), 6), 6, true);
            PXC_StrokePath(page, false);
            Title(pdf, page, x, y - I2L(1.1), "POLYGON", P2L(15));

            // The same call with false leaves a zigzag line open.
            x = PW / 2 + I2L(2);
            PXC_PointF[] zig = new PXC_PointF[7];
            for (int i = 0; i <= 6; i++)
            {
                zig[i].x = x - I2L(1.2) + i * I2L(0.4);
                zig[i].y = y + (i % 2 == 0 ? -1 : 1) * I2L(0.5);
            }
            PXC_Polygon(page, zig, 7, false);
            PXC_StrokePath(page, false);
            Title(pdf, page, x, y - I2L(1.1), "POLYLINE", P2L(15));
        }

        public static void Ex_Curves2(int pdf, int page)
        {
            double x = PW / 2 - I2L(2), y = PH - I2L(5);

            PXC_SetFillColor(page, khaki);
            PXC_Polygon(page, Ex_Curves_Points(x, y, I2L(1), 3), 3, true);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);
            Title(pdf, page, x, y - I2L(1.1), "FILLED POLYGON", P2L(15));
        }

        // One cubic Bezier curve; the dashed gray lines join its ends to their control points.
        public static void Ex_Curves3(int pdf, int page)
        {
            double x = PW / 2 + I2L(2), y = PH - I2L(5);
            double x0 = x - I2L(1.3), x1 = x - I2L(0.8), x2 = x + I2L(0.8), x3 = x + I2L(1.3);
            double y0 = y - I2L(0.6), y1 = y + I2L(0.9), y2 = y - I2L(0.9), y3 = y + I2L(0.6);

            PXC_SetLineWidth(page, P2L(1));
            PXC_SetStrokeGray(page, 128);
            PXC_SetDash(page, 4, 3, 0);
            PXC_MoveTo(page, x0, y0);
            PXC_LineTo(page, x1, y1);
            PXC_MoveTo(page, x3, y3);
            PXC_LineTo(page, x2, y2);
            PXC_StrokePath(page, false);
            PXC_NoDash(page);

            PXC_SetLineWidth(page, P2L(3));
            PXC_SetStrokeColor(page, black);
            PXC_MoveTo(page, x0, y0);
            PXC_CurveTo(page, x1, y1, x2, y2, x3, y3);
            PXC_StrokePath(page, false);
            Title(pdf, page, x, y - I2L(1.1), "BEZIER CURVE", P2L(15));
        }

        // A heart of two curves, closed and filled.
        public static void Ex_Curves4(int pdf, int page)
        {
            double x = PW / 2, y = PH - I2L(8.5);

            PXC_SetFillColor(page, RGB(220, 20, 60));
            PXC_MoveTo(page, x, y - I2L(0.9));
            PXC_CurveTo(page, x - I2L(1.6), y, x - I2L(0.6), y + I2L(1.2), x, y + I2L(0.4));
            PXC_CurveTo(page, x + I2L(0.6), y + I2L(1.2), x + I2L(1.6), y, x, y - I2L(0.9));
            PXC_FillPath(page, true, true, PXC_FillRule.FillRule_Winding);
            Title(pdf, page, x, y - I2L(1.1), "CLOSED CURVE", P2L(15));
        }

        public static int Ex_Curves(int pdf)
        {
            int page;
            int err;

            err = PXC_AddPage(pdf, PW, PH, out page);
            if (IS_DS_FAILED(err)) return err;

            MainTitle(pdf, page, "POLYGONS AND CURVES", PW, PH);
            Ex_Curves1(pdf, page);
            Ex_Curves2(pdf, page);
            Ex_Curves3(pdf, page);
            Ex_Curves4(pdf, page);
            return 0;
        }
    }
}
