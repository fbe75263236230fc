using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    /// <summary>
    /// Builds one 5 x 5 inch page per PAGE TRANSITION style. A viewer in full-screen mode shows the style when
    /// it turns to the page; each page also advances by itself after two seconds.
    /// </summary>
    public class ex_page_trans
    {
        private static double PW2 = Common.I2L(5);
        private static double PH2 = Common.I2L(5);

        public static int Ex_Transition(int pdf)
        {
            PXC_TransitionStyle[] styles = new PXC_TransitionStyle[] { PXC_TransitionStyle.Trans_Replace, PXC_TransitionStyle.Trans_Split, PXC_TransitionStyle.Trans_Blinds, PXC_TransitionStyle.Trans_Box, PXC_TransitionStyle.Trans_Wipe, PXC_TransitionStyle.Trans_Dissolve, PXC_TransitionStyle.Trans_Glitter };
            string[] names = new string[] { "REPLACE", "SPLIT", "BLINDS", "BOX", "WIPE", "DISSOLVE", "GLITTER" };
            int page;
            int err;
            PXC_PointF c;

            c.x = PW2 / 2; c.y = PH2 / 2;
            for (int i = 0; i <= 6; i++)
            {
                err = PXC_AddPage(pdf, PW2, PH2, out page);
                if (IS_DS_FAILED(err)) return err;

                MainTitle(pdf, page, "PAGE TRANSITIONS", PW2, PH2);
                // A colour per page, so the change from one page to the next is easy to follow.
                PXC_SetFillColor(page, RGB(255 - 35 * i, 100 + 20 * i, 35 * i));
                PXC_Circle(page, c, I2L(1.5));
                PXC_FillPath(page, true, false, PXC_FillRule.FillRule_Winding);
                Title(pdf, page, c.x, c.y + P2L(10), names[i], P2L(20));

                // Horizontal (0) or vertical (90) for Split and Blinds, the direction for Wipe and Glitter.
                PXC_SetPageTransition(page, styles[i], 1000, (i % 2) * 90);
                PXC_SetPageDuration(page, 2000);
            }
            return 0;
        }
    }
}
