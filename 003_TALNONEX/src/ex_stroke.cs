/*
 * Draws one PDF page of stroke examples through TALNONEX_Funcs: solid, dashed and multi-value
 * dashed lines, the three line caps, the three line joins, a miter limit, nested gray rectangles,
 * and an ellipse stroked with an image pattern. Ex_Stroke delegates to Ex_Stroke_P1, which adds a
 * Common.PW by Common.PH page, writes the main title and then calls the eight helpers in order.
 * Each helper sets stroke state on the page, builds a path, strokes it and labels it with
 * Common.Title. Stroke settings persist on the page from one helper to the next, so some helpers
 * reset dash or join before returning.
 */
using System;

namespace TALNONEX
{
    public class ex_stroke
    {
        /// <summary>
        /// Relative image path that Ex_Stroke8 loads; if the load fails, that example is skipped.
        /// </summary>
        const string PAT_NAME = @"..\TestFiles\arrow.gif";

        static void Ex_Stroke1(int pdf, int page)
        {
            double x = Common.PW / 2;
            // Each helper places its row a fixed Common.I2L distance below the top edge (0.8, 1.5,
            // 2.2, 3, 5.9, 7.7, 9.4), so the rows stack down the page without overlapping.
            double y = Common.PH - Common.I2L(0.8);

            TALNONEX_Funcs.PXC_SetLineWidth(page, Common.P2L(5));
            TALNONEX_Funcs.PXC_SetStrokeColor(page, Common.black);
            // Clears any dash pattern so this line is solid whatever state the page held before.
            TALNONEX_Funcs.PXC_NoDash(page);

            TALNONEX_Funcs.PXC_MoveTo(page, x - Common.I2L(3.5), y);
            TALNONEX_Funcs.PXC_LineTo(page, x + Common.I2L(3.5), y);
            TALNONEX_Funcs.PXC_StrokePath(page, false);

            Common.Title(pdf, page, x, y - Common.P2L(8), "SOLID LINE", Common.P2L(15));
        }

        static void Ex_Stroke2(int pdf, int page)
        {
            double x = Common.PW / 2;
            double y = Common.PH - Common.I2L(1.5);

            TALNONEX_Funcs.PXC_SetLineCap(page, TALNONEX_Funcs.PXC_LineCap.LineCap_Butt);
            TALNONEX_Funcs.PXC_SetLineWidth(page, Common.P2L(5));
            TALNONEX_Funcs.PXC_SetStrokeColor(page, Common.black);
            // This dash stays active until the PXC_NoDash call below, which keeps the following
            // helpers' lines solid.
            TALNONEX_Funcs.PXC_SetDash(page, 20, 10, 5);

            TALNONEX_Funcs.PXC_MoveTo(page, x - Common.I2L(3.5), y);
            TALNONEX_Funcs.PXC_LineTo(page, x + Common.I2L(3.5), y);
            TALNONEX_Funcs.PXC_StrokePath(page, false);

            TALNONEX_Funcs.PXC_NoDash(page);

            Common.Title(pdf, page, x, y - Common.P2L(8), "DASHED", Common.P2L(15));
        }

        static void Ex_Stroke3(int pdf, int page)
        {
            double x = Common.PW / 2;
            double y = Common.PH - Common.I2L(2.2);
            double[] dashes = new double[] { 70, 10, 10, 5, 3, 5, 10, 10 };

            TALNONEX_Funcs.PXC_SetLineWidth(page, Common.P2L(5));
            TALNONEX_Funcs.PXC_SetStrokeColor(page, Common.black);
            // The count comes from dashes.Length, so editing the array cannot leave the count out
            // of step.
            TALNONEX_Funcs.PXC_SetPolyDash(page, dashes, dashes.Length, 1);

            TALNONEX_Funcs.PXC_MoveTo(page, x - Common.I2L(3.5), y);
            TALNONEX_Funcs.PXC_LineTo(page, x + Common.I2L(3.5), y);
            TALNONEX_Funcs.PXC_StrokePath(page, false);

            TALNONEX_Funcs.PXC_NoDash(page);
            Common.Title(pdf, page, x, y - Common.P2L(8), "POLY DASHED", Common.P2L(15));
        }

        static void Ex_Stroke4(int pdf, int page)
        {
            double x = Common.PW / 2;
            double y = Common.PH - Common.I2L(3);
            double dy = Common.I2L(0.8);

            TALNONEX_Funcs.PXC_SetLineWidth(page, Common.P2L(20));
            TALNONEX_Funcs.PXC_SetStrokeColor(page, Common.black);

            string[] titles =  { "CAP_BUTT", "CAP_ROUND", "CAP_SQUARE" };
            var caps = new TALNONEX_Funcs.PXC_LineCap[] { TALNONEX_Funcs.PXC_LineCap.LineCap_Butt, TALNONEX_Funcs.PXC_LineCap.LineCap_Round, TALNONEX_Funcs.PXC_LineCap.LineCap_Square };
            // The titles and caps arrays are indexed in parallel and both hold three entries.
            // After the loop the cap is left as LineCap_Square, and later helpers inherit it.
            for (int i = 0; i < 3; ++i)
            {
                TALNONEX_Funcs.PXC_SetLineCap(page, caps[i]);
                TALNONEX_Funcs.PXC_MoveTo(page, x - Common.I2L(1.0), y);
                TALNONEX_Funcs.PXC_LineTo(page, x + Common.I2L(1.0), y);
                TALNONEX_Funcs.PXC_StrokePath(page, false);
                Common.Title(pdf, page, x, y - Common.P2L(15), titles[i], Common.P2L(15));
                y -= dy;
            }
        }

        static void Ex_Stroke5(int pdf, int page)
        {
            double x = Common.PW / 2 - Common.I2L(2);
            double y = Common.PH - Common.I2L(5.9);
            double rr = Common.I2L(0.5);

            TALNONEX_Funcs.PXC_SetLineWidth(page, Common.P2L(15));
            TALNONEX_Funcs.PXC_SetStrokeColor(page, Common.black);
            var joins = new TALNONEX_Funcs.PXC_LineJoin[] { TALNONEX_Funcs.PXC_LineJoin.LineJoin_Miter, TALNONEX_Funcs.PXC_LineJoin.LineJoin_Round, TALNONEX_Funcs.PXC_LineJoin.LineJoin_Bevel };
            string[] titles =  { "LINEJOIN_MITER", "LINEJOIN_ROUND", "LINEJOIN_BEVEL" };
            // ang is not reset between triangles and rises by 120 per vertex. The first triangle
            // uses 30, 150 and 270 degrees, and the later ones repeat these angles modulo 360.
            // With y - dy, the 270 vertex lands at (x, y + rr), so each triangle points up. Its
            // base lies at y - rr/2, above the title at y - rr.
            double ang = 30;
            for (int i = 0; i < 3; ++i)
            {
                TALNONEX_Funcs.PXC_SetLineJoin(page, joins[i]);
                for (int j = 0; j < 3; ++j)
                {
                    // Converts degrees to radians for Math.Cos and Math.Sin.
                    double dx = rr * Math.Cos(ang * 3.1415926535 / 180);
                    double dy = rr * Math.Sin(ang * 3.1415926535 / 180);
                    if (j > 0)
                        TALNONEX_Funcs.PXC_LineTo(page, x + dx, y - dy);
                    else
                        TALNONEX_Funcs.PXC_MoveTo(page, x + dx, y - dy);
                    ang += 120;
                }
                TALNONEX_Funcs.PXC_StrokePath(page, true);
                Common.Title(pdf, page, x, y - rr, titles[i], Common.P2L(15));
                x += Common.I2L(2);
            }

            // The loop leaves the join as LineJoin_Bevel; setting it back to Miter gives later
            // drawing the default join.
            TALNONEX_Funcs.PXC_SetLineJoin(page, joins[0]);
        }

        static void Ex_Stroke6(int pdf, int page)
        {
            double x = Common.PW / 2 - Common.I2L(2);
            double y = Common.PH - Common.I2L(7.7);

            TALNONEX_Funcs.PXC_SetLineWidth(page, Common.P2L(15));
            TALNONEX_Funcs.PXC_SetStrokeColor(page, Common.black);
            TALNONEX_Funcs.PXC_SetLineJoin(page, TALNONEX_Funcs.PXC_LineJoin.LineJoin_Miter);

            string[] titles =  { "NO MITER LIMIT", "MITER LIMIT" };
            for (int i = 0; i < 2; ++i)
            {
                // The first pass keeps the existing miter limit. The second pass sets 3, which is
                // not reset afterward. The tip angle is about 14 degrees (rise 0.5 over run 2).
                // Under PDF's rule the miter-to-width ratio there is 1/sin(7°), about 8.2, which
                // exceeds 3, so the second tip is bevelled.
                if (i > 0)
                    TALNONEX_Funcs.PXC_SetMiterLimit(page, 3);

                TALNONEX_Funcs.PXC_MoveTo(page, x - Common.I2L(1.0), y + Common.I2L(0.5));
                TALNONEX_Funcs.PXC_LineTo(page, x + Common.I2L(1.0), y);
                TALNONEX_Funcs.PXC_LineTo(page, x - Common.I2L(1.0), y);
                TALNONEX_Funcs.PXC_StrokePath(page, false);
                Common.Title(pdf, page, x, y - Common.P2L(14), titles[i], Common.P2L(15));
                x += Common.I2L(4);
            }
        }

        static void Ex_Stroke7(int pdf, int page)
        {
            double x = Common.I2L(2.5);
            double y = Common.PH - Common.I2L(9.4);
            double w = Common.I2L(1.5);
            double h = Common.I2L(1.5);
            // levels must divide into 255 to reach white. With 255, step = 1 and gray runs 0..255.
            // With 128, integer division gives step = 1, so gray stops at 128.
            int levels = 255;
            int step = 255 / levels;
            // Every pass insets each side by dw. After 255 insets the width is w - 2*255*dw = 0,
            // so the last of the 256 rectangles collapses to the centre.
            double dw = w / 2 / levels;

            TALNONEX_Funcs.PXC_SetLineWidth(page, Common.P2L(1));
            TALNONEX_Funcs.PXC_RectF rc = new TALNONEX_Funcs.PXC_RectF();
            rc.left = x - w / 2;
            rc.top = y + h / 2;
            rc.right = x + w / 2;
            rc.bottom = y - h / 2;

            for (int i = 0; i <= levels; ++i)
            {
                // The value i * step is at most 255, so the byte cast never wraps with these
                // values.
                TALNONEX_Funcs.PXC_SetStrokeGray(page, (byte)(i * step));
                TALNONEX_Funcs.PXC_Rect(page, rc.left, rc.top, rc.right, rc.bottom);
                TALNONEX_Funcs.PXC_StrokePath(page, true);

                rc.left += dw;
                rc.right -= dw;
                rc.top -= dw;
                rc.bottom += dw;
            }

            Common.Title(pdf, page, x, y - Common.P2L(65), "SetStrokeGray", Common.P2L(15));
        }

        static void Ex_Stroke8(int pdf, int page)
        {
            int img = 0;
	        // A failed image load ends this helper without drawing. Ex_Stroke_P1 does not check
	        // the outcome.
	        if (Common.IS_DS_FAILED(TALNONEX_Funcs.PXC_AddImageA(pdf, PAT_NAME, out img)))
                return;

            double x = Common.PW - Common.I2L(2.5);
            double y = Common.PH - Common.I2L(9.4);
            double w = Common.I2L(3.0);
            double h = Common.I2L(1.5);

            TALNONEX_Funcs.PXC_SetLineWidth(page, Common.P2L(15));
            var pat = TALNONEX_Funcs.PXC_AddImagePattern(pdf, img);

            TALNONEX_Funcs.PXC_RectF rc = new TALNONEX_Funcs.PXC_RectF();
            rc.left = x - w / 2;
            // right and bottom come from left and top plus the width and height, giving a 3 by 1.5
            // inch bounding box for the ellipse.
            rc.right = rc.left + w;
            rc.top = y + h / 2;
            rc.bottom = rc.top - h;

            TALNONEX_Funcs.PXC_Ellipse(page, ref rc);
            // The pattern is applied after the ellipse path is built and before it is stroked.
            TALNONEX_Funcs.PXC_ApplyPattern(page, pat, true, 0);
            TALNONEX_Funcs.PXC_StrokePath(page, false);
            Common.Title(pdf, page, x, y - Common.P2L(65), "Stroke With Image Pattern", Common.P2L(15));
        }

        static int Ex_Stroke_P1(int pdf)
        {
            int page;
	        int res = TALNONEX_Funcs.PXC_AddPage(pdf, Common.PW, Common.PH, out page);     // create a new page
	        // A page-creation failure returns its code before any drawing takes place.
	        if (Common.IS_DS_FAILED(res))
                return res;

            Common.MainTitle(pdf, page, "STROKES", Common.PW, Common.PH);

            Ex_Stroke1(pdf, page);
            Ex_Stroke2(pdf, page);
            Ex_Stroke3(pdf, page);
            Ex_Stroke4(pdf, page);
            Ex_Stroke5(pdf, page);
            Ex_Stroke6(pdf, page);
            Ex_Stroke7(pdf, page);
            Ex_Stroke8(pdf, page);
            // Returns 0 once the page exists; the helpers report no status.
            return 0;
        }

        public static int Ex_Stroke(int pdf)
        {
            // Public entry point; all page content comes from Ex_Stroke_P1.
            return Ex_Stroke_P1(pdf);
        }
    }
}
