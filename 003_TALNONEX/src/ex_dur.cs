/*
 * Writes a timed slide show: one page of instructions, then sixty square pages, each showing a
 * dial whose hand has turned a further step clockwise. Ex_Dur adds the instruction page first and
 * stops if that fails. It then adds the dial pages, each with a display duration, so a full-screen
 * viewer steps through them in turn.
 */
using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    public class ex_dur
    {
        /// <summary>
        /// Five inches square (360 points); the dial, centred at 2.5 inches with a 2 inch radius,
        /// leaves a half-inch margin.
        /// </summary>
        private static double PW2 = Common.I2L(5);
        private static double PH2 = Common.I2L(5);

        public static int Ex_Dur_P1(int pdf)
        {
            string text = "Because Adobe Acrobat has a strange support of the page duration effect, to see it you must change \"Advance Every\" option into Acrobat preferences (Edit\\\\Preferences\\\\Full Screen\\\\Full Screen Navigation): enable this option and set some value (in seconds) for it (for example, 30 seconds)." + "\r\n" + "\r\n" + "Then, when you see this page, in Full Screen mode press Page Down key to jump to the next page.";

            int pageID = 0;
            int page;
            int ret;

            ret = PXC_AddPage(pdf, PW2, PH2, out pageID);
            if (IS_DS_FAILED(ret))
                return ret;
            page = pageID;

            MainTitle(pdf, page, "PAGE DURATION", PW2, PH2);

            PXC_SetFillColor(page, 0);
            int font1 = 0;
            PXC_AddFontA(pdf, 400, false, "Tahoma", out font1);
            PXC_SetCurrentFont(page, font1, 10);
            PXC_RectF textRect;
            // The text box is inset half an inch at the sides and one inch at top and bottom,
            // keeping it clear of the heading.
            textRect.left = Common.I2L(0.5); textRect.top = PH2 - Common.I2L(1);
            textRect.right = PW2 - Common.I2L(0.5); textRect.bottom = Common.I2L(1);
            PXC_DrawTextStruct dsparams = new PXC_DrawTextStruct();
            PXC_DrawTextExW(page, ref textRect, text, 0, -1, 3, ref dsparams);

            return 0;
        }

        public static int Ex_Dur_Pn(int pdf)
        {
            double dialX = Common.I2L(2.5), dialY = Common.I2L(2.5);

            double s = 6.0;
            int pageID = 0;
            int page;
            int ret = 0;
            double radius = Common.I2L(2.0);
            PXC_PointF center;
            center.x = 0.0; center.y = 0.0;
            // 90 degrees points the hand straight up, and each page subtracts s, so the hand turns
            // clockwise: page 0 at 90, page 15 at 0, page 59 at 90 - 354 = -264.
            double angle = 90.0;

            for (int i = 0; i <= 59; i++)
            {
                ret = PXC_AddPage(pdf, PW2, PH2, out pageID);
                if (IS_DS_FAILED(ret))
                    return ret;
                page = pageID;

                PXC_SetLineWidth(page, P2L(1.0));
                // The origin moves to the dial centre before rotating, so the hand drawn from (0,0) to
                // (radius,0) points along the current angle.
                PXC_CS_Translate(page, dialX, dialY);
                PXC_CS_Rotate(page, angle);
                PXC_Circle(page, center, radius);
                PXC_MoveTo(page, 0.0, 0.0);
                PXC_LineTo(page, radius, 0.0);

                PXC_StrokePath(page, false);
                PXC_SetPageDuration(pageID, 1000); //1 second
                angle -= s;
            }
            // The last AddPage result; a failure returns early, keeping the pages already added.
            return ret;
        }

        public static int Ex_Dur(int pdf)
        {
            int ret = 0;

            ret = Ex_Dur_P1(pdf);
            if (IS_DS_FAILED(ret))
                return ret;

            ret = Ex_Dur_Pn(pdf);

            return ret;
        }
    }
}
