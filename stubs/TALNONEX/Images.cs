// Stand-in for the PDF-writing library behind TALNONEX.TALNONEX_Funcs: images. Files and GDI bitmaps are
// decoded with System.Drawing (libgdiplus on Mono) into RGB image XObjects (transparent pixels on white);
// every source goes through AddBitmap. Image ids are 1-based per document; sizes are in points at the
// image's resolution.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

namespace TALNONEX
{
    public static partial class TALNONEX_Funcs
    {
        internal sealed class Img { internal string Name; internal int Obj; internal double W, H; }

        internal static int AddBitmap(Doc d, Bitmap src, out int image)
        {
            image = 0;
            int w = src.Width, h = src.Height;
            var rgb = new byte[w * h * 3];
            using (var bmp = new Bitmap(w, h, PixelFormat.Format32bppArgb))
            {
                using (var g = Graphics.FromImage(bmp)) { g.Clear(Color.White); g.DrawImage(src, 0, 0, w, h); }
                BitmapData bd = bmp.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb);
                var row = new byte[w * 4];
                for (int y = 0; y < h; y++)
                {
                    Marshal.Copy(new IntPtr(bd.Scan0.ToInt64() + (long)y * bd.Stride), row, 0, row.Length);
                    for (int x = 0; x < w; x++)
                    {
                        int o = (y * w + x) * 3;
                        rgb[o] = row[x * 4 + 2]; rgb[o + 1] = row[x * 4 + 1]; rgb[o + 2] = row[x * 4];
                    }
                }
                bmp.UnlockBits(bd);
            }
            double dx = src.HorizontalResolution > 1 ? src.HorizontalResolution : 72, dy = src.VerticalResolution > 1 ? src.VerticalResolution : 72;
            int n = d.Add("/Type /XObject /Subtype /Image /Width " + w + " /Height " + h + " /ColorSpace /DeviceRGB /BitsPerComponent 8",
                rgb, d.ImageCompr != PXC_CompressionType.ComprType_C_None);
            d.Images.Add(new Img { Name = d.AddRes("XObject", "Im", n), Obj = n, W = w * 72 / dx, H = h * 72 / dy });
            image = d.Images.Count;
            return 0;
        }

        // The name may use '\' as separator; a relative name resolves against the current directory.
        public static int PXC_AddImageA(int pdf, string fileName, out int image)
        {
            image = 0;
            Doc d = GetDoc(pdf);
            if (d == null || fileName == null) return E_FAIL;
            string path = fileName.Replace('\\', Path.DirectorySeparatorChar);
            if (!File.Exists(path)) return E_FAIL;
            try
            {
                using (var bmp = new Bitmap(path)) return AddBitmap(d, bmp, out image);
            }
            catch (Exception) { return E_FAIL; }
        }

        // hBitmap: a GDI bitmap handle, read through gdi32 (GdiBitmap.cs); hPalette is not needed for
        // the 16 bpp and deeper bitmaps callers hand in.
        public static int PXC_AddImageFromHBITMAP(int pdf, IntPtr hBitmap, IntPtr hPalette, out int image)
        {
            image = 0;
            Doc d = GetDoc(pdf);
            if (d == null || hBitmap == IntPtr.Zero) return E_FAIL;
            try
            {
                using (Bitmap bmp = BitmapFromHbitmap(hBitmap)) return bmp == null ? E_FAIL : AddBitmap(d, bmp, out image);
            }
            catch (Exception) { return E_FAIL; }
        }

        public static int PXC_GetImageDimension(int pdf, int image, out double width, out double height)
        {
            width = height = 0;
            Doc d = GetDoc(pdf);
            if (d == null || image < 1 || image > d.Images.Count) return E_FAIL;
            width = d.Images[image - 1].W;
            height = d.Images[image - 1].H;
            return 0;
        }

        // (x, y) is the image's top left corner.
        public static int PXC_PlaceImage(int page, int image, double x, double y, double width, double height)
        {
            Page p = GetPage(page);
            if (p == null || image < 1 || image > p.D.Images.Count) return E_FAIL;
            p.Op("q {0} 0 0 {1} {2} {3} cm /{4} Do Q", Num(width), Num(height), Num(x), Num(y - height), p.D.Images[image - 1].Name);
            return 0;
        }
    }
}
