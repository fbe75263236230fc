/* Stand-in for gdi32.dll: the entry points the parts declare (005/008 frmChild: CreateCompatibleDC,
   CreateDIBitmap, SelectObject, DeleteDC) and the two a library reads a bitmap handle with
   (GetObjectA, GetDIBits; stubs/TALNONEX's PXC_AddImageFromHBITMAP). Memory DCs and device-dependent
   bitmaps live in a table here; a bitmap keeps its pixels as 32-bpp top-down rows (B, G, R, 0).
   Handles are small integers, as the callers keep them in 32-bit Integers. Mono maps gdi32 to
   libgdiplus, so a program reaches this file through a <dllmap dll="gdi32"> in its config. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

#define CBM_INIT 4
#define MAXOBJ 256
#define BASE 0x4000

typedef struct { int32_t biSize, biWidth, biHeight; uint16_t biPlanes, biBitCount; int32_t biCompression, biSizeImage,
	biXPelsPerMeter, biYPelsPerMeter, biClrUsed, biClrImportant; } BITMAPINFOHEADER;
typedef struct { int32_t bmType, bmWidth, bmHeight, bmWidthBytes; uint16_t bmPlanes, bmBitsPixel; void *bmBits; } BITMAP;

typedef struct { int kind; /* 0 free, 1 DC, 2 bitmap */ int selected; int w, h; uint32_t *px; } gdiobj;
static gdiobj objs[MAXOBJ];
static int stock_bitmap; /* the 1x1 bitmap every new memory DC holds */

static gdiobj *get(int h, int kind)
{
	int i = h - BASE;
	return i >= 0 && i < MAXOBJ && objs[i].kind == kind ? &objs[i] : NULL;
}

static int alloc(int kind, int w, int h)
{
	for (int i = 0; i < MAXOBJ; i++)
		if (!objs[i].kind) {
			objs[i] = (gdiobj){kind, 0, w, h, NULL};
			if (kind == 2 && !(objs[i].px = calloc((size_t)w * h, 4)))
				return objs[i].kind = 0;
			return BASE + i;
		}
	return 0;
}

int CreateCompatibleDC(int hdc)
{
	(void)hdc;
	if (!stock_bitmap)
		stock_bitmap = alloc(2, 1, 1);
	int dc = alloc(1, 0, 0);
	if (dc)
		get(dc, 1)->selected = stock_bitmap;
	return dc;
}

int DeleteDC(int hdc)
{
	gdiobj *dc = get(hdc, 1);
	if (!dc)
		return 0;
	dc->kind = 0;
	return 1;
}

int SelectObject(int hdc, int obj)
{
	gdiobj *dc = get(hdc, 1);
	if (!dc || !get(obj, 2))
		return 0;
	int old = dc->selected;
	dc->selected = obj;
	return old;
}

/* Colour of pixel x of a DIB row in the format of bi (1, 4, 8, 24, 32 bpp, BI_RGB), as 0x00RRGGBB. */
static uint32_t dib_pixel(const BITMAPINFOHEADER *bi, const uint8_t *row, int x)
{
	const uint32_t *pal = (const uint32_t *)((const uint8_t *)bi + bi->biSize);
	switch (bi->biBitCount) {
	case 32: return *(const uint32_t *)(row + x * 4) & 0xFFFFFF;
	case 24: return row[x * 3] | row[x * 3 + 1] << 8 | row[x * 3 + 2] << 16;
	case 8: return pal[row[x]] & 0xFFFFFF;
	case 4: return pal[(row[x / 2] >> (x & 1 ? 0 : 4)) & 15] & 0xFFFFFF;
	case 1: return pal[(row[x / 8] >> (7 - x % 8)) & 1] & 0xFFFFFF;
	}
	return 0;
}

int CreateDIBitmap(int hdc, const BITMAPINFOHEADER *bmih, int init, const void *bits, const BITMAPINFOHEADER *bmi, int usage)
{
	(void)hdc; (void)usage;
	if (!bmih || bmih->biWidth <= 0 || bmih->biHeight == 0)
		return 0;
	int w = bmih->biWidth, h = abs(bmih->biHeight);
	int hbm = alloc(2, w, h);
	if (!hbm || !(init & CBM_INIT) || !bits || !bmi)
		return hbm;
	if (bmi->biCompression != 0 || !strchr("\x01\x04\x08\x18\x20", bmi->biBitCount))
		return hbm; /* compressed or 16-bpp sources are left blank */
	gdiobj *b = get(hbm, 2);
	int stride = (w * bmi->biBitCount + 31) / 32 * 4;
	for (int y = 0; y < h; y++) {
		const uint8_t *row = (const uint8_t *)bits + (size_t)(bmi->biHeight > 0 ? h - 1 - y : y) * stride;
		for (int x = 0; x < w; x++)
			b->px[(size_t)y * w + x] = dib_pixel(bmi, row, x);
	}
	return hbm;
}

int GetObjectA(int h, int size, void *out)
{
	gdiobj *b = get(h, 2);
	if (!b)
		return 0;
	if (!out)
		return sizeof(BITMAP);
	BITMAP bm = {0, b->w, b->h, b->w * 4, 1, 32, NULL};
	if (size > (int)sizeof bm)
		size = sizeof bm;
	memcpy(out, &bm, size);
	return size;
}

/* Rows start..start+lines of the bitmap into bits, as 24 or 32 bpp BI_RGB (bottom-up for a positive
   biHeight, top-down for a negative one); with bits NULL only fills in the header. */
int GetDIBits(int hdc, int hbm, unsigned start, unsigned lines, void *bits, BITMAPINFOHEADER *bi, unsigned usage)
{
	(void)hdc; (void)usage;
	gdiobj *b = get(hbm, 2);
	if (!b || !bi)
		return 0;
	if (!bits || bi->biBitCount == 0) {
		int height = bi->biHeight < 0 ? -b->h : b->h;
		memset(bi, 0, sizeof *bi);
		*bi = (BITMAPINFOHEADER){sizeof *bi, b->w, height, 1, 32, 0, b->w * 4 * b->h};
		return bits ? 0 : b->h;
	}
	if (bi->biBitCount != 24 && bi->biBitCount != 32)
		return 0;
	int bpp = bi->biBitCount / 8, stride = (b->w * bi->biBitCount + 31) / 32 * 4, n = 0;
	for (unsigned i = 0; i < lines && start + i < (unsigned)b->h; i++, n++) {
		int y = bi->biHeight < 0 ? start + i : b->h - 1 - (start + i); /* row of the picture, from the top */
		uint8_t *dst = (uint8_t *)bits + (size_t)i * stride;
		for (int x = 0; x < b->w; x++)
			memcpy(dst + x * bpp, &b->px[(size_t)y * b->w + x], bpp);
	}
	return n;
}
