// Stand-in for the PDF-writing library behind TALNONEX.TALNONEX_Funcs: reading a GDI bitmap handle
// (PXC_AddImageFromHBITMAP) as a Windows library does, through gdi32's GetObject and GetDIBits. On Mono
// gdi32 is stubs/win32's libgdi32.so, reached by the dllmap of TALNONEX_Funcs.dll.config.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace TALNONEX
{
    public static partial class TALNONEX_Funcs
    {
        [StructLayout(LayoutKind.Sequential)]
        private struct BITMAP { public int bmType, bmWidth, bmHeight, bmWidthBytes; public short bmPlanes, bmBitsPixel; public IntPtr bmBits; }
        [StructLayout(LayoutKind.Sequential)]
        private struct BITMAPINFOHEADER
        {
            public int biSize, biWidth, biHeight; public short biPlanes, biBitCount;
            public int biCompression, biSizeImage, biXPelsPerMeter, biYPelsPerMeter, biClrUsed, biClrImportant;
        }
        [DllImport("gdi32")] private static extern int GetObjectA(int h, int size, out BITMAP bm);
        [DllImport("gdi32")] private static extern int GetDIBits(int hdc, int hbm, int start, int lines, byte[] bits, ref BITMAPINFOHEADER bi, int usage);
        [DllImport("gdi32")] private static extern int CreateCompatibleDC(int hdc);
        [DllImport("gdi32")] private static extern int DeleteDC(int hdc);

        // The bitmap behind a GDI handle as a 32-bpp Bitmap (no resolution: GDI's 96 dpi), or null.
        internal static Bitmap BitmapFromHbitmap(IntPtr hBitmap)
        {
            BITMAP bm;
            int hbm = (int)hBitmap.ToInt64();
            if (GetObjectA(hbm, Marshal.SizeOf(typeof(BITMAP)), out bm) == 0 || bm.bmWidth <= 0 || bm.bmHeight <= 0) return null;
            var bi = new BITMAPINFOHEADER { biSize = 40, biWidth = bm.bmWidth, biHeight = -bm.bmHeight, biPlanes = 1, biBitCount = 32 };
            var bits = new byte[bm.bmWidth * 4 * bm.bmHeight];
            int dc = CreateCompatibleDC(0), n = GetDIBits(dc, hbm, 0, bm.bmHeight, bits, ref bi, 0);
            DeleteDC(dc);
            if (n != bm.bmHeight) return null;
            var bmp = new Bitmap(bm.bmWidth, bm.bmHeight, PixelFormat.Format32bppRgb);
            BitmapData bd = bmp.LockBits(new Rectangle(0, 0, bm.bmWidth, bm.bmHeight), ImageLockMode.WriteOnly, PixelFormat.Format32bppRgb);
            for (int y = 0; y < bm.bmHeight; y++)
                Marshal.Copy(bits, y * bm.bmWidth * 4, new IntPtr(bd.Scan0.ToInt64() + (long)y * bd.Stride), bm.bmWidth * 4);
            bmp.UnlockBits(bd);
            bmp.SetResolution(96, 96);
            return bmp;
        }
    }
}
