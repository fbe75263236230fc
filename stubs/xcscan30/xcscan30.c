/*
 * Stand-in for the native scanner library xcscan30 (TWAIN and WIA) that 005_ScanerDemoTALNONEX and
 * 008_ScanerDemo declare (Twain_def.vb / WIA_Def.vb, API_Def.cs). No scanner or driver is to be had
 * here: this library plays one TWAIN source and one WIA device, "Stub Scanner". Every object handle
 * keeps its own state; each Set call is checked against the device's range and read back by its Get
 * call. A scan builds a page as a packed 32-bpp DIB (BITMAPINFOHEADER + top-down rows, negative
 * biHeight: libgdiplus aborts repainting part of a bitmap built on bottom-up rows) from the
 * current layout, resolution, pixel type, brightness and contrast, and hands it to the registered
 * callback on the calling thread, then calls it once more with no data to end the transfer.
 * Records use the library's layouts: TW_IDENTITY_4 packed to 2 bytes (156 bytes), WIA device
 * information with natural alignment and malloc'd UTF-16 strings.
 */
#include <math.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

#define TW_OK 0
#define TW_ERR_NO_DS (-5)
#define TW_ERR_INVALIDARG (-8)
#define TW_ERR_WRONGSEQ (-10)
#define TW_ERR_UNSUPPORTED (-11)
#define WIA_ERR (-1)
#define WIA_ERR_NO_DEV_MAN (-2)
#define WIA_ERR_INVALID_ARG (-4)
#define TWCC_BADVALUE 10
#define TWCC_SEQERROR 11

#define UNITS_INCHES 1
#define UNITS_CENTIMETERS 2
#define UNITS_PIXELS 32
#define PT_BW 1
#define PT_GRAY 2
#define PT_RGB 4
#define BITS_1 1
#define BITS_8 8
#define BITS_24 32

#define MAX_W 8.5f          /* flatbed glass, inches */
#define MAX_H 14.0f
#define MIN_RES 50.0f
#define MAX_RES 600.0f
#define MAX_PIXELS (1600 * 2100) /* larger pages are scaled down to this */

#define DEVICE_ID "{6BDD1FC6-810F-11D0-BEC7-08002BE2092F}\\0000"

typedef void (*get_data_func)(int userData, void *pData, int dataSize);
typedef int (*progress_func)(int userData, float fraction);

#pragma pack(push, 2)
typedef struct { uint16_t MajorNum, MinorNum, Language, Country; char Info[34]; } TW_VERSION_4;
typedef struct {
    uint32_t Id; TW_VERSION_4 Version; uint16_t ProtocolMajor, ProtocolMinor; uint32_t SupportedGroups;
    char Manufacturer[34], ProductFamily[34], ProductName[34];
} TW_IDENTITY_4;
#pragma pack(pop)

typedef struct {
    uint16_t *VendorDescription, *DeviceDescription; int DeviceType;
    uint16_t *DeviceName, *DeviceID, *DriverVersion, *WIAVersion;
} WIA_DEVICE_INFORMATION;

typedef struct { float Left, Top, Right, Bottom; } TW_FRAME;

typedef struct {
    int handle, wia;
    int dsm_open, selected, ds_open, enabled, manager;
    unsigned short status;
    get_data_func proc; int userdata;
    int units, pixtype, bits, feeder, imcount, showind, colormode;
    float xres, yres, brightness, contrast;
    TW_FRAME frame;
} scanobj;

#define MAXOBJ 64
static scanobj objs[MAXOBJ];
static int next_handle = 1;

static scanobj *find(int h)
{
    for (int i = 0; h && i < MAXOBJ; i++) if (objs[i].handle == h) return &objs[i];
    return NULL;
}

static int create(int wia)
{
    for (int i = 0; i < MAXOBJ; i++) if (!objs[i].handle) {
        scanobj *o = &objs[i];
        memset(o, 0, sizeof *o);
        o->handle = next_handle++; o->wia = wia;
        o->units = UNITS_INCHES; o->pixtype = PT_RGB; o->bits = BITS_24; o->imcount = 1;
        o->xres = o->yres = 100; o->frame = (TW_FRAME){0, 0, 8.5f, 11};
        return o->handle;
    }
    return 0;
}

static int del(int h) { scanobj *o = find(h); if (!o) return -1; o->handle = 0; return 0; }

static int fail(scanobj *o, int code, unsigned short cc) { o->status = cc; return code; }

static void identity(TW_IDENTITY_4 *id)
{
    memset(id, 0, sizeof *id);
    id->Id = 1; id->Version.MajorNum = 1; id->Version.MinorNum = 0; id->Version.Language = 2; id->Version.Country = 1;
    strcpy(id->Version.Info, "Stub 1.0");
    id->ProtocolMajor = 1; id->ProtocolMinor = 9; id->SupportedGroups = 3; /* control + image */
    strcpy(id->Manufacturer, "Stub Maker"); strcpy(id->ProductFamily, "Flatbed"); strcpy(id->ProductName, "Stub Scanner");
}

static float clampf(float v, float lo, float hi) { return v < lo ? lo : v > hi ? hi : v; }

/* Builds the page; returns the packed DIB (malloc'd) and its size. */
static unsigned char *make_page(scanobj *o, int *size)
{
    float ipu = o->units == UNITS_CENTIMETERS ? 1 / 2.54f : o->units == UNITS_PIXELS ? 1 / o->xres : 1;
    double w = (o->frame.Right - o->frame.Left) * ipu * o->xres, h = (o->frame.Bottom - o->frame.Top) * ipu * o->yres;
    if (w * h > MAX_PIXELS) { double k = w * h / MAX_PIXELS; k = 1 / sqrt(k); w *= k; h *= k; }
    int W = w < 8 ? 8 : (int)w, H = h < 8 ? 8 : (int)h;
    int stride = W * 4, bytes = 40 + stride * H;
    unsigned char *dib = malloc(bytes);
    if (!dib) return NULL;
    int32_t hdr[10] = {40, W, -H, 32 << 16 | 1, 0, stride * H, (int)(o->xres * 39.37f), (int)(o->yres * 39.37f), 0, 0};
    memcpy(dib, hdr, 40);
    float gain = (o->contrast + 1000) / 1000, shift = o->brightness * 0.127f;
    int border = W / 40 + 2;
    for (int y = 0; y < H; y++) {
        unsigned char *row = dib + 40 + (size_t)y * stride;
        for (int x = 0; x < W; x++) {
            int r = 255, g = 255, b = 255;
            if (x < border || y < border || x >= W - border || y >= H - border) r = g = b = 0;
            else if (y < H / 5) { /* colour band: red -> green -> blue */
                float t = (float)x / W * 2;
                r = t < 1 ? (int)(255 * (1 - t)) : 0; g = t < 1 ? (int)(255 * t) : (int)(255 * (2 - t)); b = t < 1 ? 0 : (int)(255 * (t - 1));
            } else if (y > H * 2 / 5 && y < H * 4 / 5 && x > W / 5 && x < W * 4 / 5) { /* checker */
                int c = ((x * 8 / W) + (y * 8 / W)) & 1;
                r = g = b = c ? 40 : 220;
            } else if (y >= H / 5 && y < H * 2 / 5) r = g = b = x * 255 / W; /* gray ramp */
            r = (int)clampf((r - 128) * gain + 128 + shift, 0, 255);
            g = (int)clampf((g - 128) * gain + 128 + shift, 0, 255);
            b = (int)clampf((b - 128) * gain + 128 + shift, 0, 255);
            if (o->pixtype != PT_RGB) { r = g = b = (r * 30 + g * 59 + b * 11) / 100; }
            if (o->pixtype == PT_BW) r = g = b = r < 128 ? 0 : 255;
            unsigned char *p = row + x * 4;
            p[0] = b; p[1] = g; p[2] = r; p[3] = 255; /* the unused byte set: libgdiplus draws 32bppRgb rows as ARGB */
        }
    }
    *size = bytes;
    return dib;
}

static int deliver(scanobj *o, get_data_func cb, int userdata, progress_func prog, int puser)
{
    int size;
    if (prog) for (int i = 0; i <= 4; i++) prog(puser, i / 4.0f);
    unsigned char *dib = make_page(o, &size);
    if (!dib) return -1;
    cb(userdata, dib, size);
    free(dib);
    cb(userdata, NULL, 0);
    return 0;
}

/* ---------------- TWAIN ---------------- */
#define TW(o, h) scanobj *o = find(h); if (!o || o->wia) return -1

int SXC_CreateTwainObject(const char *key, const char *devCode) { (void)key; (void)devCode; return create(0); }
int SXC_DeleteTwainObject(int h) { return del(h); }
int SXC_InitTwain(int h) { TW(o, h); o->dsm_open = 1; return TW_OK; }
int SXC_CloseDSM(int h) { TW(o, h); o->dsm_open = o->ds_open = o->enabled = 0; return TW_OK; }
int SXC_SetProc(int h, get_data_func f, int userData) { TW(o, h); o->proc = f; o->userdata = userData; return TW_OK; }
int SXC_SelectDefaultSource(int h) { TW(o, h); if (!o->dsm_open) return fail(o, TW_ERR_WRONGSEQ, TWCC_SEQERROR); o->selected = 1; return TW_OK; }
int SXC_SelectSourceGUI(int h) { return SXC_SelectDefaultSource(h); }
int SXC_GetNumberOfSources(int h, int *n) { TW(o, h); *n = 1; return TW_OK; }
int SXC_GetSourcesInfo(int h, int n, TW_IDENTITY_4 *ids)
{
    TW(o, h);
    if (n < 1 || !ids) return fail(o, TW_ERR_INVALIDARG, TWCC_BADVALUE);
    memset(ids, 0, sizeof *ids * n);
    identity(ids);
    return TW_OK;
}
int SXC_SelectSourceByIdentity(int h, const TW_IDENTITY_4 *id)
{
    TW(o, h);
    TW_IDENTITY_4 mine; identity(&mine);
    if (!id || id->Id != mine.Id || strncmp(id->ProductName, mine.ProductName, 34)) return fail(o, TW_ERR_NO_DS, 0);
    o->selected = 1;
    return TW_OK;
}
int SXC_OpenSource(int h)
{
    TW(o, h);
    if (!o->dsm_open) return fail(o, TW_ERR_WRONGSEQ, TWCC_SEQERROR);
    o->selected = o->ds_open = 1;
    return TW_OK;
}
int SXC_CloseDS(int h) { TW(o, h); if (!o->ds_open) return fail(o, TW_ERR_WRONGSEQ, TWCC_SEQERROR); o->ds_open = o->enabled = 0; return TW_OK; }
int SXC_DisableSource(int h) { TW(o, h); o->enabled = 0; return TW_OK; }
int SXC_EnableSource(int h, void *hwndParent, int showGUI)
{
    (void)hwndParent; (void)showGUI; /* no device dialog: the current settings are used */
    TW(o, h);
    if (!o->dsm_open) return fail(o, TW_ERR_WRONGSEQ, TWCC_SEQERROR);
    o->selected = o->ds_open = o->enabled = 1;
    int r = o->proc ? deliver(o, o->proc, o->userdata, NULL, 0) : TW_OK;
    o->enabled = 0;
    return r;
}
int SXC_IsDSMOpened(int h, int *v) { TW(o, h); *v = o->dsm_open; return TW_OK; }
int SXC_IsDSSelected(int h, int *v) { TW(o, h); *v = o->selected; return TW_OK; }
int SXC_IsDSOpened(int h, int *v) { TW(o, h); *v = o->ds_open; return TW_OK; }
int SXC_IsDSEnabled(int h, int *v) { TW(o, h); *v = o->enabled; return TW_OK; }
int SXC_GetCurStatus(int h, unsigned short *st) { TW(o, h); *st = o->status; return TW_OK; }

int SXC_GetUnits(int h, int *sup, int *cur, int *def) { TW(o, h); *sup = UNITS_INCHES | UNITS_CENTIMETERS | UNITS_PIXELS; *cur = o->units; *def = UNITS_INCHES; return TW_OK; }
int SXC_SetUnits(int h, int u)
{
    TW(o, h);
    if (u != UNITS_INCHES && u != UNITS_CENTIMETERS && u != UNITS_PIXELS) return fail(o, TW_ERR_UNSUPPORTED, TWCC_BADVALUE);
    o->units = u;
    return TW_OK;
}
static float unit_scale(scanobj *o) { return o->units == UNITS_CENTIMETERS ? 2.54f : o->units == UNITS_PIXELS ? o->xres : 1; }
int SXC_GetMaxWidth(int h, float *v) { TW(o, h); *v = MAX_W * unit_scale(o); return TW_OK; }
int SXC_GetMaxHeight(int h, float *v) { TW(o, h); *v = MAX_H * unit_scale(o); return TW_OK; }
int SXC_GetXOpticalRes(int h, float *v) { TW(o, h); *v = MAX_RES; return TW_OK; }
int SXC_GetYOpticalRes(int h, float *v) { TW(o, h); *v = MAX_RES; return TW_OK; }
int SXC_GetXResolutionInfo(int h, float *mn, float *mx, float *cur, float *def) { TW(o, h); *mn = MIN_RES; *mx = MAX_RES; *cur = o->xres; *def = 100; return TW_OK; }
int SXC_GetYResolutionInfo(int h, float *mn, float *mx, float *cur, float *def) { TW(o, h); *mn = MIN_RES; *mx = MAX_RES; *cur = o->yres; *def = 100; return TW_OK; }
int SXC_SetXResolution(int h, float v) { TW(o, h); if (v < MIN_RES || v > MAX_RES) return fail(o, TW_ERR_INVALIDARG, TWCC_BADVALUE); o->xres = v; return TW_OK; }
int SXC_SetYResolution(int h, float v) { TW(o, h); if (v < MIN_RES || v > MAX_RES) return fail(o, TW_ERR_INVALIDARG, TWCC_BADVALUE); o->yres = v; return TW_OK; }
int SXC_GetImageLayout(int h, TW_FRAME *f)
{
    TW(o, h);
    float k = unit_scale(o);
    *f = (TW_FRAME){o->frame.Left * k, o->frame.Top * k, o->frame.Right * k, o->frame.Bottom * k};
    return TW_OK;
}
int SXC_SetImageLayout(int h, const TW_FRAME *f)
{
    TW(o, h);
    float k = unit_scale(o);
    TW_FRAME n = {f->Left / k, f->Top / k, f->Right / k, f->Bottom / k};
    if (n.Left < 0 || n.Top < 0 || n.Right <= n.Left || n.Bottom <= n.Top || n.Right > MAX_W || n.Bottom > MAX_H)
        return fail(o, TW_ERR_INVALIDARG, TWCC_BADVALUE);
    o->frame = n;
    return TW_OK;
}
int SXC_GetPixelTypeInfo(int h, int *sup, int *cur, int *def) { TW(o, h); *sup = PT_BW | PT_GRAY | PT_RGB; *cur = o->pixtype; *def = PT_RGB; return TW_OK; }
int SXC_SetPixelType(int h, int t)
{
    TW(o, h);
    if (t != PT_BW && t != PT_GRAY && t != PT_RGB) return fail(o, TW_ERR_UNSUPPORTED, TWCC_BADVALUE);
    o->pixtype = t;
    return TW_OK;
}
int SXC_GetBitsDepth(int h, int *sup, int *cur, int *def) { TW(o, h); *sup = BITS_1 | BITS_8 | BITS_24; *cur = o->bits; *def = BITS_24; return TW_OK; }
int SXC_SetBitsDepth(int h, int d)
{
    TW(o, h);
    if (d != BITS_1 && d != BITS_8 && d != BITS_24) return fail(o, TW_ERR_UNSUPPORTED, TWCC_BADVALUE);
    o->bits = d;
    return TW_OK;
}
int SXC_HasFeeder(int h, int *v) { TW(o, h); *v = 1; return TW_OK; }
int SXC_SelectFeeder(int h, int v) { TW(o, h); o->feeder = v != 0; return TW_OK; }
int SXC_SetImageCount(int h, int n) { TW(o, h); if (n < 1) return fail(o, TW_ERR_INVALIDARG, TWCC_BADVALUE); o->imcount = n; return TW_OK; }
int SXC_SetShowIndicators(int h, int v) { TW(o, h); o->showind = v != 0; return TW_OK; }
int SXC_GetBrightness(int h, float *mn, float *mx, float *cur, float *def) { TW(o, h); *mn = -1000; *mx = 1000; *cur = o->brightness; *def = 0; return TW_OK; }
int SXC_GetContrast(int h, float *mn, float *mx, float *cur, float *def) { TW(o, h); *mn = -1000; *mx = 1000; *cur = o->contrast; *def = 0; return TW_OK; }
int SXC_SetBrightness(int h, float v) { TW(o, h); if (v < -1000 || v > 1000) return fail(o, TW_ERR_INVALIDARG, TWCC_BADVALUE); o->brightness = v; return TW_OK; }
int SXC_SetContrast(int h, float v) { TW(o, h); if (v < -1000 || v > 1000) return fail(o, TW_ERR_INVALIDARG, TWCC_BADVALUE); o->contrast = v; return TW_OK; }

/* ---------------- WIA ---------------- */
#define WIA(o, h) scanobj *o = find(h); if (!o || !o->wia) return WIA_ERR_INVALID_ARG
#define WIADEV(o, h) WIA(o, h); if (!o->manager) return WIA_ERR_NO_DEV_MAN

static uint16_t *wstr(const char *s)
{
    size_t n = strlen(s);
    uint16_t *w = malloc((n + 1) * 2);
    for (size_t i = 0; w && i <= n; i++) w[i] = (unsigned char)s[i];
    return w;
}

int SXC_CreateWiaObject(const char *key, const char *devCode) { (void)key; (void)devCode; return create(1); }
int SXC_DeleteWiaObject(int h) { return del(h) ? WIA_ERR_INVALID_ARG : 0; }
int SXC_CreateWIAManager(int h) { WIA(o, h); o->manager = 1; return 0; }
int SXC_WIASelectDeviceGUI(int h, void *hwndParent) { (void)hwndParent; WIADEV(o, h); o->selected = 1; return 0; }
int SXC_WIASelectDeviceByID(int h, const char *id) { WIADEV(o, h); if (!id || strcmp(id, DEVICE_ID)) return WIA_ERR_INVALID_ARG; o->selected = 1; return 0; }
int SXC_WIASelectDeviceByID2(int h, const char *id) { return SXC_WIASelectDeviceByID(h, id); }
int SXC_WIAGetDeviceNumber(int h, int *n) { WIADEV(o, h); *n = 1; return 0; }
int SXC_WIAGetDeviceInfo(int h, WIA_DEVICE_INFORMATION *info)
{
    WIADEV(o, h);
    info->VendorDescription = wstr("Stub Maker"); info->DeviceDescription = wstr("Flatbed Scanner");
    info->DeviceType = 0x10001; /* scanner */
    info->DeviceName = wstr("Stub Scanner"); info->DeviceID = wstr(DEVICE_ID);
    info->DriverVersion = wstr("1.0.0.0"); info->WIAVersion = wstr("1.0");
    return 0;
}
int SXC_WIAGetAllDevices(int h, WIA_DEVICE_INFORMATION *info, int count)
{
    WIADEV(o, h);
    if (count < 1 || !info) return WIA_ERR_INVALID_ARG;
    return SXC_WIAGetDeviceInfo(h, info); /* the one device; callers hand over one record */
}
int SXC_WIASetColorMode(int h, int mode) { WIA(o, h); o->colormode = mode; return 0; }
static int transfer(int h, get_data_func cb, int userData, int maxCount, progress_func prog, int progUser)
{
    WIADEV(o, h);
    if (!cb || maxCount < 1) return WIA_ERR_INVALID_ARG;
    o->selected = 1;
    return deliver(o, cb, userData, prog, progUser) ? WIA_ERR : 0;
}
int SXC_WIADoTransfer(int h, get_data_func cb, int ud, int max, progress_func p, int pud) { return transfer(h, cb, ud, max, p, pud); }
int SXC_WIADoTransferGUI(int h, get_data_func cb, int ud, int max, progress_func p, int pud) { return transfer(h, cb, ud, max, p, pud); }
int SXC_WIAGetMinMax_XRes(int h, int *mn, int *mx) { WIA(o, h); *mn = MIN_RES; *mx = MAX_RES; return 0; }
int SXC_WIAGetMinMax_YRes(int h, int *mn, int *mx) { WIA(o, h); *mn = MIN_RES; *mx = MAX_RES; return 0; }
int SXC_WIAGetCurXYRes(int h, int *x, int *y) { WIA(o, h); *x = (int)o->xres; *y = (int)o->yres; return 0; }
int SXC_WIASetCurXYRes(int h, int x, int y)
{
    WIA(o, h);
    if (x < MIN_RES || x > MAX_RES || y < MIN_RES || y > MAX_RES) return WIA_ERR_INVALID_ARG;
    o->xres = x; o->yres = y;
    return 0;
}
int SXC_WIAGetOpticalXRes(int h, int *v) { WIA(o, h); *v = MAX_RES; return 0; }
int SXC_WIAGetOpticalYRes(int h, int *v) { WIA(o, h); *v = MAX_RES; return 0; }
int SXC_WIAGetMaxWH(int h, int *w, int *hh) { WIA(o, h); *w = (int)(MAX_W * 1000); *hh = (int)(MAX_H * 1000); return 0; } /* 1/1000 inch */
