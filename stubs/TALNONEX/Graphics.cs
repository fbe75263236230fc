// Stand-in for the PDF-writing library behind TALNONEX.TALNONEX_Funcs: graphics state, paths, painting,
// patterns and gradient fills, written as PDF content operators. The path is kept aside until it is
// painted, so colour and pattern changes made between building and painting it precede it in the content.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace TALNONEX
{
    public static partial class TALNONEX_Funcs
    {
        /// <summary>
        /// Operators that leave the path alone go straight into the page content through Do and
        /// Page.Op. MoveTo, LineTo, CurveTo, ClosePath and Rect instead go through PathOp into
        /// Page.Path. Only Paint, used by StrokePath, FillPath and ClipPath, copies that text into
        /// the content with its operator and clears it, so a path that is never painted never
        /// appears. Ellipses, circles and arcs are built from ArcSeg cubic Bezier segments of at
        /// most a quarter turn each. SaveState pushes a clone of the page's T with q, and
        /// RestoreState pops it with Q, failing when nothing is saved. Patterns and gradient
        /// shadings become document objects through Doc.Add and get resource names from AddRes; a
        /// pattern's id is its position in the document's Patterns list plus one.
        /// </summary>
        internal sealed class Pat { internal string Name; internal bool Coloured; }

        static int Do(int page, string fmt, params object[] args)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            p.Op(fmt, args);
            return 0;
        }

        static string Rgb(int c) { return Num((c & 255) / 255.0) + " " + Num(((c >> 8) & 255) / 255.0) + " " + Num(((c >> 16) & 255) / 255.0); }

        public static int PXC_SetLineWidth(int page, double width) { return Do(page, "{0} w", Num(width)); }
        public static int PXC_SetLineCap(int page, PXC_LineCap cap) { return Do(page, "{0} J", (int)cap); }
        public static int PXC_SetLineJoin(int page, PXC_LineJoin join) { return Do(page, "{0} j", (int)join); }
        public static int PXC_SetMiterLimit(int page, double limit) { return Do(page, "{0} M", Num(limit)); }
        public static int PXC_SetDash(int page, double dashOn, double dashOff, double phase) { return Do(page, "[{0} {1}] {2} d", Num(dashOn), Num(dashOff), Num(phase)); }
        public static int PXC_NoDash(int page) { return Do(page, "[] 0 d"); }

        public static int PXC_SetPolyDash(int page, double[] dashes, int count, double phase)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < count && i < dashes.Length; i++) sb.Append(i > 0 ? " " : "").Append(Num(dashes[i]));
            return Do(page, "[{0}] {1} d", sb, Num(phase));
        }

        public static int PXC_SetStrokeColor(int page, int color) { return Do(page, "{0} RG", Rgb(color)); }
        public static int PXC_SetFillColor(int page, int color) { return Do(page, "{0} rg", Rgb(color)); }
        public static int PXC_SetStrokeGray(int page, byte gray) { return Do(page, "{0} G", Num(gray / 255.0)); }
        public static int PXC_SetFillGray(int page, byte gray) { return Do(page, "{0} g", Num(gray / 255.0)); }

        public static int PXC_SaveState(int page)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            p.Saved.Push(p.T.Clone());
            p.Op("q");
            return 0;
        }

        public static int PXC_RestoreState(int page)
        {
            Page p = GetPage(page);
            if (p == null || p.Saved.Count == 0) return E_FAIL;
            p.T = p.Saved.Pop();
            p.Op("Q");
            return 0;
        }

        public static int PXC_CS_Translate(int page, double dx, double dy) { return Do(page, "1 0 0 1 {0} {1} cm", Num(dx), Num(dy)); }
        public static int PXC_CS_Scale(int page, double sx, double sy) { return Do(page, "{0} 0 0 {1} 0 0 cm", Num(sx), Num(sy)); }

        // Counter-clockwise, in degrees.
        public static int PXC_CS_Rotate(int page, double angle)
        {
            double a = angle * Math.PI / 180, c = Math.Cos(a), s = Math.Sin(a);
            return Do(page, "{0} {1} {2} {0} 0 0 cm", Num(c), Num(s), Num(-s));
        }

        // Slants the x axis by ax and the y axis by ay degrees.
        public static int PXC_CS_Skew(int page, double ax, double ay)
        {
            return Do(page, "1 {0} {1} 1 0 0 cm", Num(Math.Tan(ay * Math.PI / 180)), Num(Math.Tan(ax * Math.PI / 180)));
        }

        // Path construction
        static int PathOp(int page, string fmt, params object[] args)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            p.Path.AppendFormat(Inv, fmt, args).Append('\n');
            return 0;
        }

        public static int PXC_MoveTo(int page, double x, double y) { return PathOp(page, "{0} {1} m", Num(x), Num(y)); }
        public static int PXC_LineTo(int page, double x, double y) { return PathOp(page, "{0} {1} l", Num(x), Num(y)); }
        public static int PXC_CurveTo(int page, double x1, double y1, double x2, double y2, double x3, double y3)
        {
            return PathOp(page, "{0} {1} {2} {3} {4} {5} c", Num(x1), Num(y1), Num(x2), Num(y2), Num(x3), Num(y3));
        }
        public static int PXC_ClosePath(int page) { return PathOp(page, "h"); }

        public static int PXC_Rect(int page, double left, double top, double right, double bottom)
        {
            return PathOp(page, "{0} {1} {2} {3} re", Num(left), Num(bottom), Num(right - left), Num(top - bottom));
        }

        public static int PXC_Polygon(int page, PXC_PointF[] points, int count, bool close)
        {
            if (count < 1 || count > points.Length) return E_FAIL;
            for (int i = 0; i < count; i++)
                (i == 0 ? (Func<int, double, double, int>)PXC_MoveTo : PXC_LineTo)(page, points[i].x, points[i].y);
            return close ? PXC_ClosePath(page) : 0;
        }

        public static int PXC_Ellipse(int page, ref PXC_RectF rect)
        {
            double cx = (rect.left + rect.right) / 2, cy = (rect.top + rect.bottom) / 2;
            double rx = Math.Abs(rect.right - rect.left) / 2, ry = Math.Abs(rect.top - rect.bottom) / 2;
            if (PXC_MoveTo(page, cx + rx, cy) != 0) return E_FAIL;
            for (int q = 0; q < 4; q++) ArcSeg(page, cx, cy, rx, ry, q * Math.PI / 2, (q + 1) * Math.PI / 2);
            return PXC_ClosePath(page);
        }

        public static int PXC_Circle(int page, PXC_PointF center, double r)
        {
            var rc = new PXC_RectF { left = center.x - r, right = center.x + r, top = center.y + r, bottom = center.y - r };
            return PXC_Ellipse(page, ref rc);
        }

        // From startAngle to endAngle (degrees, counter-clockwise; a falling range runs clockwise). Starts a
        // subpath when the path is empty, else joins the arc's start to the current point with a line.
        public static int PXC_Arc(int page, PXC_PointF center, double r, double startAngle, double endAngle)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            double a0 = startAngle * Math.PI / 180, a1 = endAngle * Math.PI / 180;
            double x0 = center.x + r * Math.Cos(a0), y0 = center.y + r * Math.Sin(a0);
            if (p.Path.Length == 0) PXC_MoveTo(page, x0, y0); else PXC_LineTo(page, x0, y0);
            int n = Math.Max(1, (int)Math.Ceiling(Math.Abs(a1 - a0) / (Math.PI / 2) - 1e-9));
            for (int i = 0; i < n; i++) ArcSeg(page, center.x, center.y, r, r, a0 + (a1 - a0) * i / n, a0 + (a1 - a0) * (i + 1) / n);
            return 0;
        }

        // One Bezier segment of an ellipse arc from angle a to b (radians, |b - a| <= 90 degrees).
        static void ArcSeg(int page, double cx, double cy, double rx, double ry, double a, double b)
        {
            double k = 4.0 / 3 * Math.Tan((b - a) / 4);
            double ca = Math.Cos(a), sa = Math.Sin(a), cb = Math.Cos(b), sb = Math.Sin(b);
            PXC_CurveTo(page, cx + rx * (ca - k * sa), cy + ry * (sa + k * ca), cx + rx * (cb + k * sb), cy + ry * (sb - k * cb),
                cx + rx * cb, cy + ry * sb);
        }

        // Painting: the kept path followed by its painting operator.
        static int Paint(int page, string op)
        {
            Page p = GetPage(page);
            if (p == null) return E_FAIL;
            p.C.Append(p.Path).Append(op).Append('\n');
            p.Path.Clear();
            return 0;
        }

        public static int PXC_StrokePath(int page, bool close) { return Paint(page, close ? "s" : "S"); }

        public static int PXC_FillPath(int page, bool close, bool stroke, PXC_FillRule rule)
        {
            string eo = rule == PXC_FillRule.FillRule_EvenOdd ? "*" : "";
            return Paint(page, stroke ? (close ? "b" : "B") + eo : (close ? "h f" : "f") + eo);
        }

        // Makes the path the clipping area for what follows (ends it without painting).
        public static int PXC_ClipPath(int page, PXC_FillRule rule)
        {
            return Paint(page, rule == PXC_FillRule.FillRule_EvenOdd ? "W* n" : "W n");
        }

        // Patterns: ids are 1-based per document.
        static int AddPattern(Doc d, bool coloured, double w, double h, string content, string resources)
        {
            int n = d.Add("/Type /Pattern /PatternType 1 /PaintType " + (coloured ? 1 : 2) + " /TilingType 1 /BBox [0 0 " + Num(w) + " " + Num(h)
                + "] /XStep " + Num(w) + " /YStep " + Num(h) + " /Resources << " + resources + " >>", Encoding.ASCII.GetBytes(content));
            d.Patterns.Add(new Pat { Name = d.AddRes("Pattern", "P", n), Coloured = coloured });
            return d.Patterns.Count;
        }

        // An uncoloured 8 x 8 pt cell of hatch lines; PXC_ApplyPattern gives the colour.
        public static int PXC_AddHatchPattern(int pdf, PXC_HatchType type)
        {
            Doc d = GetDoc(pdf);
            if (d == null) return E_FAIL;
            string h = "0 4 m 8 4 l ", v = "4 0 m 4 8 l ", f = "-1 9 m 9 -1 l ", b = "-1 -1 m 9 9 l ";
            string[] lines = { h, v, f, b, h + v, f + b };
            return AddPattern(d, false, 8, 8, "0.6 w " + lines[(int)type] + "S", "");
        }

        // A coloured pattern tiling the image at its size in points.
        public static int PXC_AddImagePattern(int pdf, int image)
        {
            Doc d = GetDoc(pdf);
            if (d == null || image < 1 || image > d.Images.Count) return E_FAIL;
            Img im = d.Images[image - 1];
            return AddPattern(d, true, im.W, im.H, "q " + Num(im.W) + " 0 0 " + Num(im.H) + " 0 0 cm /" + im.Name + " Do Q",
                "/XObject << /" + im.Name + " " + im.Obj + " 0 R >>");
        }

        // Paints the next stroke (forStroke) or fill with the pattern; color tints uncoloured (hatch) patterns.
        public static int PXC_ApplyPattern(int page, int pattern, bool forStroke, int color)
        {
            Page p = GetPage(page);
            if (p == null || pattern < 1 || pattern > p.D.Patterns.Count) return E_FAIL;
            Pat pt = p.D.Patterns[pattern - 1];
            string cs = pt.Coloured ? "/Pattern" : "/PCS";
            if (!pt.Coloured && !p.D.Res.ContainsKey("ColorSpace")) p.D.Res["ColorSpace"] = new StringBuilder("/PCS [/Pattern /DeviceRGB] ");
            p.Op("{0} {1} {2}/{3} {4}", cs, forStroke ? "CS" : "cs", pt.Coloured ? "" : Rgb(color) + " ", pt.Name, forStroke ? "SCN" : "scn");
            return 0;
        }

        // Triangle: a free-form (type 4) shading of the triangles of mesh (GRADIENT_TRIANGLE x nMesh).
        // Rect_H / Rect_V: per GRADIENT_RECT an axial shading across x / y, clipped to the rectangle.
        public static int PXC_GradientFill(int page, PXC_TRIVERTEX[] vertices, int nVertices, IntPtr mesh, int nMesh, PXC_GradientMode mode)
        {
            Page p = GetPage(page);
            if (p == null || mesh == IntPtr.Zero || nVertices > vertices.Length) return E_FAIL;
            Doc d = p.D;
            if (mode == PXC_GradientMode.Gradient_Triangle)
            {
                var data = new MemoryStream();
                for (int t = 0; t < nMesh; t++)
                    for (int k = 0; k < 3; k++)
                    {
                        int vi = Marshal.ReadInt32(mesh, t * 12 + k * 4);
                        if (vi < 0 || vi >= nVertices) return E_FAIL;
                        PXC_TRIVERTEX v = vertices[vi];
                        data.WriteByte(0);
                        foreach (double c in new[] { v.x / p.W, v.y / p.H })
                        {
                            uint u = (uint)(Math.Max(0, Math.Min(1, c)) * uint.MaxValue);
                            data.WriteByte((byte)(u >> 24)); data.WriteByte((byte)(u >> 16)); data.WriteByte((byte)(u >> 8)); data.WriteByte((byte)u);
                        }
                        data.WriteByte((byte)v.color); data.WriteByte((byte)(v.color >> 8)); data.WriteByte((byte)(v.color >> 16));
                    }
                int n = d.Add("/ShadingType 4 /ColorSpace /DeviceRGB /BitsPerCoordinate 32 /BitsPerComponent 8 /BitsPerFlag 8 /Decode [0 "
                    + Num(p.W) + " 0 " + Num(p.H) + " 0 1 0 1 0 1]", data.ToArray());
                p.Op("q /{0} sh Q", d.AddRes("Shading", "Sh", n));
                return 0;
            }
            bool h = mode == PXC_GradientMode.Gradient_Rect_H;
            for (int t = 0; t < nMesh; t++)
            {
                int i0 = Marshal.ReadInt32(mesh, t * 8), i1 = Marshal.ReadInt32(mesh, t * 8 + 4);
                if (i0 < 0 || i1 < 0 || i0 >= nVertices || i1 >= nVertices) return E_FAIL;
                PXC_TRIVERTEX a = vertices[i0], b = vertices[i1];
                int n = d.Add("<< /ShadingType 2 /ColorSpace /DeviceRGB /Coords [" + (h ? Num(a.x) + " 0 " + Num(b.x) + " 0" : "0 " + Num(a.y) + " 0 " + Num(b.y))
                    + "] /Function << /FunctionType 2 /Domain [0 1] /N 1 /C0 [" + Rgb(a.color) + "] /C1 [" + Rgb(b.color) + "] >> >>");
                p.Op("q {0} {1} {2} {3} re W n /{4} sh Q", Num(Math.Min(a.x, b.x)), Num(Math.Min(a.y, b.y)), Num(Math.Abs(b.x - a.x)),
                    Num(Math.Abs(b.y - a.y)), d.AddRes("Shading", "Sh", n));
            }
            return 0;
        }
    }
}
