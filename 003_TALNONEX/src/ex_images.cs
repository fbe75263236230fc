using System;
using static TALNONEX.TALNONEX_Funcs;
using static TALNONEX.Common;

namespace TALNONEX
{
    /// <summary>
    /// Builds the IMAGES page from one image file: at its own size, scaled, stretched, turned about a point and
    /// clipped to a circle. PXC_PlaceImage takes the image's top left corner, its width and its height.
    /// </summary>
    public class ex_images
    {
        const string IMG_NAME = @"..\TestFiles\arrow.gif";

        public static void Ex_Images1(int pdf, int page, int image)
        {
            double w, h;
            double x = I2L(1.5), y = PH - I2L(1.5);

            PXC_GetImageDimension(pdf, image, out w, out h);
            PXC_PlaceImage(page, image, x - w / 2, y, w, h);
            Title(pdf, page, x, y - I2L(1.6), "ORIGINAL SIZE", P2L(15));

            x = I2L(4.25);
            PXC_PlaceImage(page, image, x - I2L(0.75), y, I2L(1.5), I2L(1.5));
            Title(pdf, page, x, y - I2L(1.6), "SCALED", P2L(15));

            x = I2L(7);
            PXC_PlaceImage(page, image, x - I2L(0.5), y, I2L(1), I2L(1.5));
            Title(pdf, page, x, y - I2L(1.6), "STRETCHED", P2L(15));
        }

        // Eight copies, each turned 45 degrees further about the centre.
        public static void Ex_Images2(int pdf, int page, int image)
        {
            double x = PW / 2 - I2L(2), y = PH - I2L(5.5);

            PXC_SaveState(page);
            PXC_CS_Translate(page, x, y);
            for (int i = 0; i <= 7; i++)
            {
                PXC_PlaceImage(page, image, I2L(0.4), I2L(0.2), I2L(0.8), I2L(0.4));
                PXC_CS_Rotate(page, 45);
            }
            PXC_RestoreState(page);
            Title(pdf, page, x, y - I2L(1.5), "ROTATED", P2L(15));
        }

        // The image placed large, shown only inside a circle.
        public static void Ex_Images3(int pdf, int page, int image)
        {
            PXC_PointF c;
            c.x = PW / 2 + I2L(2); c.y = PH - I2L(5.5);

            PXC_SaveState(page);
            PXC_Circle(page, c, I2L(1));
            PXC_ClipPath(page, PXC_FillRule.FillRule_Winding);
            PXC_PlaceImage(page, image, c.x - I2L(1.5), c.y + I2L(1.5), I2L(3), I2L(3));
            PXC_RestoreState(page);
            Title(pdf, page, c.x, c.y - I2L(1.5), "CLIPPED", P2L(15));
        }

        public static int Ex_Images(int pdf)
        {
            int page, image;
            int err;

            err = PXC_AddPage(pdf, PW, PH, out page);
            if (IS_DS_FAILED(err)) return err;

            MainTitle(pdf, page, "IMAGES", PW, PH);

            // The relative path depends on the current directory, which the caller sets to the program's folder.
            err = PXC_AddImageA(pdf, IMG_NAME, out image);
            if (IS_DS_FAILED(err))
            {
                Title(pdf, page, PW / 2, PH / 2, "Cannot load " + IMG_NAME, P2L(15));
                return err;
            }

            Ex_Images1(pdf, page, image);
            Ex_Images2(pdf, page, image);
            Ex_Images3(pdf, page, image);
            return 0;
        }
    }
}
