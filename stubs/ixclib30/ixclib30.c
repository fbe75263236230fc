/* Stands in for the native image library ixclib30.dll (IMG_* functions that 004 and 012 declare):
   images are lists of page ids with per-page format parameters; the pages themselves come from
   PXCp_GetDocImageAsXCPage of stubs/XCPro35, which registers its image writer here (IXC_SetWriter),
   and IMG_ImageSaveToFileA hands the pages of an image to that writer. */
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

#define FP_ID_FORMAT 0x464D5420
#define FP_ID_ITYPE  0x49545950
#define FP_ID_XDPI   0x44504958
#define FP_ID_YDPI   0x44504959
#define MAXPAGES 4096
#define ERR ((int)0x820F0002)

typedef int (*writer_t)(const int *pages, int count, int format, int itype, int xdpi, int ydpi, const char *fname);
static writer_t writer;
struct image { int used, count, pages[256]; };
static struct image images[64];
static int params[MAXPAGES][4];   /* format, image type, x dpi, y dpi per page id */
static const int formats[] = { 0x424D5020, 0x504E4720, 0x47494620, 0x50474D20, 0x50424D20, 0x50504D20, 0x4A50324B,
    0x4A504547, 0x4A4E4720, 0x54474120, 0x54494646, 0x57424D50, 0x50435820, 0x44435820 };
#define NFORMATS ((int)(sizeof formats / sizeof formats[0]))

void IXC_SetWriter(writer_t w) { writer = w; }

static struct image *get(int img) { return img > 0 && img <= 64 && images[img - 1].used ? &images[img - 1] : NULL; }

int IMG_ImageCreateEmpty(int *img)
{
    for (int i = 0; i < 64; i++)
        if (!images[i].used) { memset(&images[i], 0, sizeof images[i]); images[i].used = 1; *img = i + 1; return 0; }
    return ERR;
}

int IMG_ImageInsertPage(int img, int index, int page)
{
    struct image *m = get(img);
    if (!m || page <= 0 || page >= MAXPAGES || m->count == 256) return ERR;
    if (index < 0 || index > m->count) index = m->count;
    memmove(&m->pages[index + 1], &m->pages[index], (m->count - index) * sizeof(int));
    m->pages[index] = page;
    m->count++;
    return 0;
}

int IMG_ImageDestroy(int img)
{
    struct image *m = get(img);
    if (!m) return ERR;
    m->used = 0;
    return 0;
}

int IMG_PageSetFormatLongParameter(int page, int id, int val)
{
    int k = id == FP_ID_FORMAT ? 0 : id == FP_ID_ITYPE ? 1 : id == FP_ID_XDPI ? 2 : id == FP_ID_YDPI ? 3 : -1;
    if (page <= 0 || page >= MAXPAGES || k < 0) return ERR;
    params[page][k] = val;
    return 0;
}

/* action: 1 = skip an existing file, 2 = overwrite; the format is the first page's. */
int IMG_ImageSaveToFileA(int img, const char *fname, int action)
{
    struct image *m = get(img);
    if (!m || !fname || !writer || m->count == 0) return ERR;
    char path[4096];
    strncpy(path, fname, sizeof path - 1);
    path[sizeof path - 1] = 0;
    for (char *p = path; *p; p++) if (*p == '\\') *p = '/';
    if (action == 1 && access(path, F_OK) == 0) return 0;
    int *first = params[m->pages[0]];
    return writer(m->pages, m->count, first[0], first[1], first[2], first[3], path);
}

int IMG_GetSupportedFormatsCount(void) { return NFORMATS; }
int IMG_GetFormatID(int num, int *id) { if (num < 0 || num >= NFORMATS) return ERR; *id = formats[num]; return 0; }
int IMG_GetFormatFlags(int num, int *flags) { if (num < 0 || num >= NFORMATS) return ERR; *flags = 1; return 0; }
