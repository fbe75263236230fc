using System;

namespace TALNONEX
{
    /// <summary>
    /// Page size, units, colours, result checks and captions shared by the examples.
    /// </summary>
    public class Common
    {
        // US Letter, in points.
        public static readonly double PW = I2L(8.5);
        public static readonly double PH = I2L(11);

        public const int black = 0;
        public static readonly int khaki = RGB(240, 230, 140);

        // Inches to points.
        public static double I2L(double x) { return x * 72; }

        // Points to library units, which are points.
        public static double P2L(double x) { return x; }

        public static int RGB(int r, int g, int b) { return r | (g << 8) | (b << 16); }

        // A result with the high bit set is a failure; long takes the library's int and uint results.
        public static bool IS_DS_FAILED(long x) { return (x & 0x80000000L) != 0; }
        public static bool IS_DS_SUCCESSFUL(long x) { return !IS_DS_FAILED(x); }

        // A black caption centred on x, hanging below y; the fill colour and font in use are kept.
        public static void Title(int pdf, int page, double x, double y, string text, double size)
        {
            int font;
            TALNONEX_Funcs.PXC_RectF rc = new TALNONEX_Funcs.PXC_RectF();
            TALNONEX_Funcs.PXC_DrawTextStruct dts = new TALNONEX_Funcs.PXC_DrawTextStruct();
            TALNONEX_Funcs.PXC_AddFontA(pdf, 400, false, "Arial", out font);
            TALNONEX_Funcs.PXC_SaveState(page);
            TALNONEX_Funcs.PXC_SetFillColor(page, black);
            TALNONEX_Funcs.PXC_SetCurrentFont(page, font, size);
            rc.left = x - I2L(4); rc.right = x + I2L(4); rc.top = y; rc.bottom = y - 2 * size;
            TALNONEX_Funcs.PXC_DrawTextExW(page, ref rc, text, 0, -1, 1, ref dts);
            TALNONEX_Funcs.PXC_RestoreState(page);
        }

        // The heading at the top of a width x height page.
        public static void MainTitle(int pdf, int page, string text, double width, double height)
        {
            Title(pdf, page, width / 2, height - I2L(0.2), text, P2L(20));
        }
    }
}
