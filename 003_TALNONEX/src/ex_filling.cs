/*
 * Adds three FILLING pages. The first contrasts the nonzero winding and even-odd fill rules on
 * stars and rings. The second shows stroke-only, fill-only, hatch-pattern and image-pattern cells,
 * and the third shows gradient fills, the last one seen through text. Ex_Filling builds them in
 * the order P1, P2, P3 and stops at the first failing result. Each gradient mesh is copied into
 * unmanaged memory, passed to the library and freed straight after the call.
 */
using System;
using System.Runtime.InteropServices;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    public class ex_filling
    {
        /// <summary>
        /// Relative to the working directory; if the image cannot be added, Ex_Fill_P2 leaves its
        /// last cell empty.
        /// </summary>
        const string PAT_NAME = @"..\TestFiles\arrow.gif";

        /// <summary>
        /// Builds a closed five-pointed star path, not yet filled, by joining every second corner
        /// of a regular pentagon: stepping 144 degrees from -90 visits -90, 54, 198, 342 and 486
        /// degrees. Because y subtracts the sine, -90 lands at (x, y + r), the top point. The
        /// crossing lines give the inner pentagon a winding number of 2, which is what the two fill
        /// rules treat differently.
        /// </summary>
        public static void Ex_Fill_DrawStar(int page, double x, double y, double r)
        {
            double angle;
            PXC_PointF[] pts = new PXC_PointF[6];

            angle = -90.0;

            for (int i = 0; i <= 4; i++)
            {
                pts[i].x = x + r * Math.Cos(angle * 3.1415926535 / 180.0);
                pts[i].y = y - r * Math.Sin(angle * 3.1415926535 / 180.0);
                angle = angle + 144.0;
            }

            PXC_Polygon(page, pts, 5, true);
        }

        public static int Ex_Fill_P1(int pdf)
        {
            int pageID = 0;
            int page;
            int ret;

            ret = PXC_AddPage(pdf, Common.PW, Common.PH, out pageID);
            if (IS_DS_FAILED(ret))
                return ret;
            page = pageID;

            MainTitle(pdf, page, "FILLING", Common.PW, Common.PH);

            double cx = Common.I2L(2), cy = Common.PH - Common.I2L(2);

            double d = Common.I2L(1);
            // The caption sits 15 points below the lowest point of the row's shapes, which reach d
            // below cy.
            Title(pdf, page, Common.PW / 2, cy - d - P2L(15), "NONZERO WINDING NUMBER RULE", P2L(15));
            Ex_Fill_DrawStar(page, cx, cy, d);
            PXC_SetFillColor(page, khaki);
            // Nonzero winding: the inner pentagon, wound twice, counts as inside and is filled
            // along with the points; the first flag closes the path and the second strokes it.
            PXC_FillPath(page, true, true, PXC_FillRule.FillRule_Winding);

            cx = Common.PW / 2;
            PXC_PointF c = new PXC_PointF();
            c.x = cx; c.y = cy;
            // Both circles run the same way, so under nonzero winding the inner disc has winding
            // number 2 and the whole disc is filled with no hole. The MoveTo to (cx + d/2, cy),
            // where the inner arc starts, begins a new subpath so no line joins the outer circle
            // to the inner one.
            PXC_Arc(page, c, d, 0, 360);
            PXC_MoveTo(page, cx + d / 2, cy);
            PXC_Arc(page, c, d / 2, 0, 360);
            // Khaki, set for the star, is still the fill colour.
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            cx = Common.PW - Common.I2L(2);
            c.x = cx;
            PXC_Arc(page, c, d, 0, 360);
            PXC_MoveTo(page, cx + d / 2, cy);
            // Sweeping from 360 to 0 runs the inner circle the other way, so its winding number
            // falls to 0 and it shows as a hole under either rule.
            PXC_Arc(page, c, d / 2, 360, 0);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            cy = cy - Common.I2L(3);
            Title(pdf, page, Common.PW / 2, cy - d - P2L(15), "EVEN-ODD RULE", P2L(15));

            cx = Common.I2L(2);
            Ex_Fill_DrawStar(page, cx, cy, d);
            PXC_SetFillColor(page, khaki);
            // Even-odd: the inner pentagon is crossed twice and stays empty, leaving only the five
            // points filled.
            PXC_FillPath(page, true, true, PXC_FillRule.FillRule_EvenOdd);

            cx = Common.PW / 2;
            c.x = cx; c.y = cy;
            PXC_Arc(page, c, d, 0, 360);
            PXC_MoveTo(page, cx + d / 2, cy);
            PXC_Arc(page, c, d / 2, 0, 360);
            // The same ring as above; under even-odd the inner disc is crossed twice and becomes a
            // hole even though both circles run the same way.
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_EvenOdd);

            cx = Common.PW - Common.I2L(2);
            c.x = cx;
            PXC_Arc(page, c, d, 0, 360);
            PXC_MoveTo(page, cx + d / 2, cy);
            PXC_Arc(page, c, d / 2, 360, 0);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_EvenOdd);

            return 0;
        }

        public static int Ex_Fill_P3(int pdf)
        {
            int pageID = 0;
            int page;
            int ret;

            ret = PXC_AddPage(pdf, Common.PW, Common.PH, out pageID);
            if (IS_DS_FAILED(ret))
                return ret;
            page = pageID;

            MainTitle(pdf, page, "FILLING", Common.PW, Common.PH);

            // Only the first four vertices and three triangles are filled in and passed.
            PXC_TRIVERTEX[] vertex = new PXC_TRIVERTEX[5];

            GRADIENT_TRIANGLE[] triangle = new GRADIENT_TRIANGLE[4];
            PXC_RectF rc;

            rc.left = I2L(1);
            rc.top = PH - I2L(1);
            rc.right = PW - I2L(1);
            rc.bottom = PH - I2L(3.5);
            // top lies above bottom, so height comes out negative: (PH - 3.5 in) - (PH - 1 in) =
            // -2.5 inches, i.e. -180 points.
            double height = rc.bottom - rc.top;

            Title(pdf, page, PW / 2, rc.bottom - I2L(0.2), "GRADIENT FILL (GRADIENT_FILL_TRIANGLE)", P2L(15));

            // Corners go clockwise from top-left: 0 black, 1 blue, 2 green, 3 white. RGB packs red
            // into the low byte, so RGB(0, 0, 255) is 0xFF0000.
            vertex[0].x = rc.left;
            vertex[0].y = rc.top;
            vertex[0].color = 0;

            vertex[1].x = rc.right;
            vertex[1].y = rc.top;
            vertex[1].color = Common.RGB(0, 0, 255);

            vertex[2].x = rc.right;
            vertex[2].y = rc.bottom;
            vertex[2].color = Common.RGB(0, 255, 0);

            vertex[3].x = rc.left;
            vertex[3].y = rc.bottom;
            vertex[3].color = Common.RGB(255, 255, 255);

            // Each triangle lists three indices into vertex. The three used here, (0,1,2), (1,2,3)
            // and (2,3,0), cover the rectangle, and parts of it are painted more than once.
            triangle[0].Vertex1 = 0;
            triangle[0].Vertex2 = 1;
            triangle[0].Vertex3 = 2;

            triangle[1].Vertex1 = 1;
            triangle[1].Vertex2 = 2;
            triangle[1].Vertex3 = 3;

            triangle[2].Vertex1 = 2;
            triangle[2].Vertex2 = 3;
            triangle[2].Vertex3 = 0;

            IntPtr pMesh;

            // Marshal.SizeOf gives the unmanaged size of one record, so record i starts at typeLen
            // * i in the block.
            int typeLen = Marshal.SizeOf(triangle[0]);
            pMesh = Marshal.AllocHGlobal(typeLen * 3);
            int offset;
            int i;

            i = 0;
            while (i <= 2)
            {
                // Each field is written at its own marshalled offset within its record, so the
                // block has the layout of an unmanaged array of three triangles.
                offset = Marshal.OffsetOf(triangle[i].GetType(), "Vertex1").ToInt32();
                Marshal.WriteInt32(pMesh, typeLen * i + offset, triangle[i].Vertex1);
                offset = Marshal.OffsetOf(triangle[i].GetType(), "Vertex2").ToInt32();
                Marshal.WriteInt32(pMesh, typeLen * i + offset, triangle[i].Vertex2);
                offset = Marshal.OffsetOf(triangle[i].GetType(), "Vertex3").ToInt32();
                Marshal.WriteInt32(pMesh, typeLen * i + offset, triangle[i].Vertex3);

                i += 1;
            }
            // Four vertices and three mesh records; the mode tells the library to read pMesh as
            // triangles.
            ret = PXC_GradientFill(page, vertex, 4, pMesh, 3, PXC_GradientMode.Gradient_Triangle);
            // Freed right after the call that reads it; the next section allocates its own block.
            Marshal.FreeHGlobal(pMesh);

            ////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            rc.left = I2L(1);
            rc.top = PH - I2L(4.5);
            rc.right = PW - I2L(1);
            rc.bottom = PH - I2L(7);
            height = rc.bottom - rc.top;

            Title(pdf, page, PW / 2, rc.bottom - I2L(0.2), "GRADIENT FILL (GRADIENT_FILL_RECT_H)", P2L(15));

            // The vertex array is reused, and four entries are filled again.
            GRADIENT_RECT[] Rect = new GRADIENT_RECT[4];

            vertex[0].x = rc.left;
            vertex[0].y = rc.top;
            vertex[0].color = 0;

            // Vertices 1 and 2 sit one and two thirds of the way across. With height = -180
            // points, vertex 1 is 30 points above the bottom and vertex 2 is 30 points below the
            // top.
            vertex[1].x = rc.left + ((rc.right - rc.left) / 3);
            vertex[1].y = rc.bottom - (height / 6);
            vertex[1].color = Common.RGB(255, 0, 0);

            vertex[2].x = rc.left + ((2 * (rc.right - rc.left)) / 3);
            vertex[2].y = rc.top + (height / 6);
            vertex[2].color = Common.RGB(0, 255, 0);

            vertex[3].x = rc.right;
            vertex[3].y = rc.bottom;
            vertex[3].color = Common.RGB(0, 0, 255);

            // Each record names two vertices as opposite corners of one band, so 3-2, 2-1 and 1-0
            // give three bands between neighbouring vertices. In horizontal mode each band's
            // colour changes across its width, from one corner's colour to the other's.
            Rect[0].UpperLeft = 3;
            Rect[0].LowerRight = 2;
            Rect[1].UpperLeft = 2;
            Rect[1].LowerRight = 1;
            Rect[2].UpperLeft = 1;
            Rect[2].LowerRight = 0;

            typeLen = Marshal.SizeOf(Rect[0]);
            pMesh = Marshal.AllocHGlobal(typeLen * 3);

            i = 0;
            while (i <= 2)
            {
                offset = Marshal.OffsetOf(Rect[i].GetType(), "UpperLeft").ToInt32();
                Marshal.WriteInt32(pMesh, typeLen * i + offset, Rect[i].UpperLeft);
                offset = Marshal.OffsetOf(Rect[i].GetType(), "LowerRight").ToInt32();
                Marshal.WriteInt32(pMesh, typeLen * i + offset, Rect[i].LowerRight);

                i += 1;
            }

            // This result becomes the method's return value.
            ret = PXC_GradientFill(page, vertex, 4, pMesh, 3, PXC_GradientMode.Gradient_Rect_H);
            Marshal.FreeHGlobal(pMesh);

            ////////////////////////////////////////////////////////////////////////////////////////////////////////////////
            rc.left = I2L(1);
            rc.top = PH - I2L(8);
            rc.right = PW - I2L(1);
            rc.bottom = PH - I2L(9);
            height = rc.bottom - rc.top;

            Title(pdf, page, PW / 2, rc.bottom - I2L(0.2), "GRADIENT FILL (GRADIENT_FILL_RECT_V)", P2L(15));

            PXC_TextRenderingMode rMode;
            // In clip mode the text drawn next is added to the clipping path instead of being
            // painted, so the gradient below shows only inside the letters; the previous mode goes
            // to rMode.
            PXC_SetTextRMode(page, PXC_TextRenderingMode.TextRenderingMode_Clip, out rMode);

            double oldCs;
            // A spacing of -10 pulls the letters closer together; the old value goes to oldCs.
            PXC_SetCharSpacing(page, -10.0, out oldCs);

            int fID;
            PXC_AddFontA(pdf, 700, false, "Tahoma", out fID);
            PXC_TextOptions tOptions;

            tOptions = new PXC_TextOptions();
            // cbSize is set to the struct's marshalled size before the current options are read
            // into it; only font, size and position are then changed.
            tOptions.cbSize = Marshal.SizeOf(tOptions);
            PXC_GetTextOptions(page, ref tOptions);
            tOptions.fontID = fID;
            tOptions.fontSize = P2L(70);
            tOptions.nTextPosition = PXC_TextPosition.TextPosition_Top;
            PXC_SetTextOptions(page, ref tOptions);

            // The same font and size also become the current font for the draw call below.
            PXC_SetCurrentFont(page, tOptions.fontID, tOptions.fontSize);

            string text = "PDF-XCHANGE";
            PXC_DrawTextStruct dsparams = new PXC_DrawTextStruct();
            // 11 is the length of text, which is placed in rc, the band the gradient then covers.
            PXC_DrawTextExW(page, ref rc, text, 0, 11, 7, ref dsparams);

            // Here height is -72 points, so vertex 1 lies 24 points below the top on the right and
            // vertex 2 lies 24 points above the bottom on the left.
            vertex[0].x = rc.left;
            vertex[0].y = rc.top;
            vertex[0].color = 0;

            vertex[1].x = rc.right;
            vertex[1].y = rc.top + height / 3;
            vertex[1].color = Common.RGB(255, 0, 0);

            vertex[2].x = rc.left;
            vertex[2].y = rc.bottom - height / 3;
            vertex[2].color = Common.RGB(0, 255, 0);

            vertex[3].x = rc.right;
            vertex[3].y = rc.bottom;
            vertex[3].color = Common.RGB(0, 0, 255);

            Rect[0].UpperLeft = 3;
            Rect[0].LowerRight = 2;
            Rect[1].UpperLeft = 2;
            Rect[1].LowerRight = 1;
            Rect[2].UpperLeft = 1;
            Rect[2].LowerRight = 0;

            typeLen = Marshal.SizeOf(Rect[0]);
            pMesh = Marshal.AllocHGlobal(typeLen * 3);

            i = 0;
            while (i <= 2)
            {
                offset = Marshal.OffsetOf(Rect[i].GetType(), "UpperLeft").ToInt32();
                Marshal.WriteInt32(pMesh, typeLen * i + offset, Rect[i].UpperLeft);
                offset = Marshal.OffsetOf(Rect[i].GetType(), "LowerRight").ToInt32();
                Marshal.WriteInt32(pMesh, typeLen * i + offset, Rect[i].LowerRight);

                i += 1;
            }
            // In vertical mode each band's colour changes from top to bottom; this result is not
            // kept.
            PXC_GradientFill(page, vertex, 4, pMesh, 3, PXC_GradientMode.Gradient_Rect_V);
            Marshal.FreeHGlobal(pMesh);

            return ret;
        }

        public static int Ex_Fill_P2(int pdf)
        {
            int pageID = 0;
            int page;
            int ret;

            ret = PXC_AddPage(pdf, Common.PW, Common.PH, out pageID);
            if (IS_DS_FAILED(ret))
                return ret;
            page = pageID;

            MainTitle(pdf, page, "FILLING", Common.PW, Common.PH);

            int i;
            // Seven slots, of which the loop below fills six.
            int[] pat = new int[7];

            PXC_RectF r = new PXC_RectF();
            double d;
            double x = Common.I2L(1), y = Common.PH - Common.I2L(1);
            // (8.5 - 3) / 2 = 2.75 inches, or 198 points, per cell. The left column starts at 1
            // inch and the right column 4 inches further along, from 5 to 7.75 inches.
            double w = (Common.PW - Common.I2L(3)) / 2;
            d = Common.I2L(1);
            // Each cell is 1 inch tall and rows step down 2 inches, leaving room for the captions;
            // the five rows have their tops at PH minus 1, 3, 5, 7 and 9 inches.
            r.left = x; r.right = r.left + w; r.top = y; r.bottom = y - d;

            PXC_SetLineWidth(page, P2L(1));

            PXC_SetStrokeColor(page, 0);
            // This gray fills the two plain filled cells; the pattern cells replace the fill with
            // a pattern.
            PXC_SetFillGray(page, 232);

            // The caption is centred on the cell and hangs 0.1 inch below it.
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "STROKE, NO FILL", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            PXC_StrokePath(page, false);

            r.left = r.left + Common.I2L(4); r.right = r.right + Common.I2L(4);
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "FILL, NO STROKE", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            // FillPath's second flag controls the outline: false fills alone, while true also
            // strokes it in the black set above.
            PXC_FillPath(page, false, false, PXC_FillRule.FillRule_Winding);

            // Cells go left, right, then down a row: each +4 inch step moves to the right column,
            // and each -4 inch with -2 inch step moves to the left column of the next row.
            r.left = r.left - Common.I2L(4); r.right = r.right - Common.I2L(4);
            r.top = r.top - Common.I2L(2); r.bottom = r.bottom - Common.I2L(2);
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "FILL ref  STROKE", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            // Creates one hatch pattern per PXC_HatchType value 0 to 5. pat[i] follows the HS_ list
            // below, and the cells pick their pattern by that index.
            i = 0;
            while (i <= 5)
            {
                // The return value is used directly as the pattern's id and is not checked.
                pat[i] = PXC_AddHatchPattern(pdf, (PXC_HatchType)i);

                i = i + 1;
            }

            //#define HS_HORIZONTAL       0       /* ----- */
            //#define HS_VERTICAL         1       /* ||||| */
            //#define HS_FDIAGONAL        2       /* \\\\\ */
            //#define HS_BDIAGONAL        3       /* ///// */
            //#define HS_CROSS            4       /* +++++ */
            //#define HS_DIAGCROSS        5       /* xxxxx */
            r.left = r.left + Common.I2L(4); r.right = r.right + Common.I2L(4);
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "PATTERN FILL (HS_HORIZONTAL)", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            // The hatch is drawn in khaki and serves as the fill for the next FillPath, which also
            // strokes the outline.
            PXC_ApplyPattern(page, pat[0], false, Common.khaki);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            r.left = r.left - Common.I2L(4); r.right = r.right - Common.I2L(4);
            r.top = r.top - Common.I2L(2); r.bottom = r.bottom - Common.I2L(2);
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "PATTERN FILL (HS_VERTICAL)", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            PXC_ApplyPattern(page, pat[1], false, Common.khaki);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            r.left = r.left + Common.I2L(4); r.right = r.right + Common.I2L(4);
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "PATTERN FILL (HS_FDIAGONAL)", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            PXC_ApplyPattern(page, pat[2], false, Common.khaki);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            r.left = r.left - Common.I2L(4); r.right = r.right - Common.I2L(4);
            r.top = r.top - Common.I2L(2); r.bottom = r.bottom - Common.I2L(2);
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "PATTERN FILL (HS_BDIAGONAL)", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            PXC_ApplyPattern(page, pat[3], false, Common.khaki);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            r.left = r.left + Common.I2L(4); r.right = r.right + Common.I2L(4);
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "PATTERN FILL (HS_CROSS)", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            PXC_ApplyPattern(page, pat[4], false, Common.khaki);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            r.left = r.left - Common.I2L(4); r.right = r.right - Common.I2L(4);
            r.top = r.top - Common.I2L(2); r.bottom = r.bottom - Common.I2L(2);
            Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "PATTERN FILL (HS_DIAGCROSS)", P2L(15));
            PXC_Rect(page, r.left, r.top, r.right, r.bottom);
            PXC_ApplyPattern(page, pat[5], false, Common.khaki);
            PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);

            // Only if the image loads is a pattern made from it and the last cell drawn; either
            // way the page reports success.
            int image = 0;
            // From file
            if (IS_DS_SUCCESSFUL(PXC_AddImageA(pdf, PAT_NAME, out image)))
            {
                int pattern = PXC_AddImagePattern(pdf, image);

                r.left = r.left + Common.I2L(4); r.right = r.right + Common.I2L(4);
                Title(pdf, page, (r.left + r.right) / 2, r.bottom - Common.I2L(0.1), "PATTERN FILL (IMAGE)", P2L(15));
                PXC_Rect(page, r.left, r.top, r.right, r.bottom);
                PXC_ApplyPattern(page, pattern, false, khaki);
                PXC_FillPath(page, false, true, PXC_FillRule.FillRule_Winding);
            }

            return 0;
        }

        public static int Ex_Filling(int pdf)
        {
            int ret = 0;

            // The pages come out in the order P1, P2, P3, so the gradient page is last; the first
            // failure stops the rest.
            ret = Ex_Fill_P1(pdf);
            if (IS_DS_FAILED(ret))
                return ret;

            ret = Ex_Fill_P2(pdf);
            if (IS_DS_FAILED(ret))
                return ret;

            ret = Ex_Fill_P3(pdf);

            return ret;
        }
    }
}
