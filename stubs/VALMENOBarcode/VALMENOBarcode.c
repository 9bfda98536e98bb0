/* Stand-in for the native barcode engine VALMENOBarcode.dll (009 VALMENO.Barcode): a Linux shared library
 * (libVALMENOBarcode.so) with only the functions VALMENOBarcodeDLL.cs and Barcode.cs call, resolved through
 * the dllmap in VALMENO.Barcode.dll.config. Decoding is handed on to Debian's libzbar, loading files and
 * buffers (pages counted from 0) to ImageMagick's MagickWand. An image handle of the imaging stand-in
 * (stubs/VALMENOImage) holds its MagickWand as first field. A Bitmap's handle (Mono's GetHbitmap) is a
 * libgdiplus bitmap; gdi32's DeleteObject is mapped here and disposes of it.
 * zbar reads no Code 11, DataMatrix, PostNet or RM4SCC: their settings are kept but find nothing.
 * Registration and activation always refuse (the licence checks stay in force). */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <dlfcn.h>
#include <zbar.h>
#include <wand/MagickWand.h>

enum { NTYPES = 21 };
/* BarcodeType value -> zbar symbology (0: zbar has none) */
static const zbar_symbol_type_t zbtype[NTYPES] = {
    [2] = ZBAR_CODE39, [3] = ZBAR_CODE93, [4] = ZBAR_CODE128, [5] = ZBAR_CODABAR, [6] = ZBAR_I25,
    [7] = ZBAR_EAN8, [8] = ZBAR_UPCE, [9] = ZBAR_EAN13, [10] = ZBAR_UPCA, [11] = ZBAR_EAN2,
    [12] = ZBAR_EAN5, [13] = ZBAR_PDF417, [15] = ZBAR_QRCODE
};

typedef struct {
    char *text;
    int len, type, dir, page;
    short bs[4], be[4];
} Result;

typedef struct {
    int read[NTYPES];
    int left, top, right, bottom;
    int threshold, scanpage, toread, interval, errcheck;
    int dirs[5];            /* by BarcodeDirection: Left, Right, Up, Down */
    char opts[16][64];
    int nopts;
    Result *res;
    int nres;
    char err[500];
} Reader;

void *fCreateReader(void)
{
    Reader *r = calloc(1, sizeof(Reader));
    static const int on[] = { 2, 3, 4, 5, 6, 7, 8, 9, 10, 13, 14, 15 };
    for (size_t i = 0; i < sizeof on / sizeof *on; i++) r->read[on[i]] = 1;
    r->scanpage = -1;
    r->interval = 1;
    for (int d = 1; d <= 4; d++) r->dirs[d] = 1;
    return r;
}

static void clear(Reader *r)
{
    for (int i = 0; i < r->nres; i++) free(r->res[i].text);
    free(r->res);
    r->res = NULL;
    r->nres = 0;
    r->err[0] = 0;
}

int fDestroyReader(Reader *r)
{
    clear(r);
    free(r);
    return 0;
}

/* zbar orientation (UP, RIGHT, DOWN, LEFT) -> the direction the code reads in (Right, Down, Left, Up) */
static int direction(zbar_orientation_t o)
{
    static const int d[] = { 2, 4, 1, 3 };
    return o >= 0 && o < 4 ? d[o] : 0;
}

/* Scans one page given as 8-bit gray pixels, inside the scan rectangle when one is set. */
static void scan_gray(Reader *r, unsigned char *gray, int w, int h, int page)
{
    int x0 = 0, y0 = 0, x1 = w, y1 = h;
    if (r->right > r->left && r->bottom > r->top) {
        x0 = r->left > 0 ? r->left : 0; y0 = r->top > 0 ? r->top : 0;
        x1 = r->right < w ? r->right : w; y1 = r->bottom < h ? r->bottom : h;
        if (x1 <= x0 || y1 <= y0) return;
    }
    int cw = x1 - x0, ch = y1 - y0;
    unsigned char *buf = malloc((size_t)cw * ch);
    for (int y = 0; y < ch; y++)
        for (int x = 0; x < cw; x++) {
            unsigned char v = gray[(size_t)(y + y0) * w + x + x0];
            buf[(size_t)y * cw + x] = r->threshold > 0 ? (v < r->threshold ? 0 : 255) : v;
        }
    zbar_image_scanner_t *sc = zbar_image_scanner_create();
    zbar_image_scanner_set_config(sc, 0, ZBAR_CFG_ENABLE, 0);
    for (int t = 0; t < NTYPES; t++)
        if (zbtype[t]) zbar_image_scanner_set_config(sc, zbtype[t], ZBAR_CFG_ENABLE, r->read[t]);
    zbar_image_scanner_set_config(sc, ZBAR_CODE39, ZBAR_CFG_ADD_CHECK, r->errcheck);
    zbar_image_scanner_set_config(sc, ZBAR_I25, ZBAR_CFG_ADD_CHECK, r->errcheck);
    zbar_image_scanner_set_config(sc, 0, ZBAR_CFG_X_DENSITY, r->interval > 0 ? r->interval : 1);
    zbar_image_scanner_set_config(sc, 0, ZBAR_CFG_Y_DENSITY, r->interval > 0 ? r->interval : 1);
    for (int i = 0; i < r->nopts; i++) zbar_image_scanner_parse_config(sc, r->opts[i]);
    zbar_image_t *img = zbar_image_create();
    zbar_image_set_format(img, zbar_fourcc('Y', '8', '0', '0'));
    zbar_image_set_size(img, cw, ch);
    zbar_image_set_data(img, buf, (unsigned long)cw * ch, NULL);
    zbar_scan_image(sc, img);
    for (const zbar_symbol_t *s = zbar_image_first_symbol(img); s; s = zbar_symbol_next(s)) {
        if (r->toread > 0 && r->nres >= r->toread) break;
        int type = 0, dir = direction(zbar_symbol_get_orientation(s));
        for (int t = 0; t < NTYPES; t++) if (zbtype[t] && zbtype[t] == zbar_symbol_get_type(s)) type = t;
        if (!r->dirs[dir]) continue;
        /* bounds: the box of zbar's location points, start edge first in reading direction */
        int l = 1 << 30, tp = 1 << 30, rt = -1, b = -1;
        for (unsigned i = 0; i < zbar_symbol_get_loc_size(s); i++) {
            int x = zbar_symbol_get_loc_x(s, i) + x0, y = zbar_symbol_get_loc_y(s, i) + y0;
            if (x < l) l = x;
            if (x > rt) rt = x;
            if (y < tp) tp = y;
            if (y > b) b = y;
        }
        Result *o;
        r->res = realloc(r->res, sizeof(Result) * (r->nres + 1));
        o = &r->res[r->nres++];
        o->len = (int)zbar_symbol_get_data_length(s);
        o->text = malloc(o->len + 1);
        memcpy(o->text, zbar_symbol_get_data(s), o->len);
        o->text[o->len] = 0;
        o->type = type; o->dir = dir; o->page = page;
        short lt[4] = { l, tp, l, b }, rtb[4] = { rt, tp, rt, b }, tpl[4] = { l, tp, rt, tp }, bt[4] = { l, b, rt, b };
        const short *st = dir == 1 ? rtb : dir == 3 ? bt : dir == 4 ? tpl : lt;
        const short *en = dir == 1 ? lt : dir == 3 ? tpl : dir == 4 ? bt : rtb;
        memcpy(o->bs, st, sizeof o->bs);
        memcpy(o->be, en, sizeof o->be);
    }
    zbar_image_destroy(img);
    zbar_image_scanner_destroy(sc);
    free(buf);
}

/* Scans the pages of a wand (only ScanPage when it is not -1); keeps the wand's current page. */
static int scan_wand(Reader *r, MagickWand *w)
{
    size_t n = MagickGetNumberImages(w), cur = MagickGetIteratorIndex(w);
    for (size_t p = 0; p < n; p++) {
        if (r->scanpage >= 0 && (size_t)r->scanpage != p) continue;
        MagickSetIteratorIndex(w, p);
        size_t iw = MagickGetImageWidth(w), ih = MagickGetImageHeight(w);
        unsigned char *gray = malloc(iw * ih);
        MagickExportImagePixels(w, 0, 0, iw, ih, "I", CharPixel, gray);
        scan_gray(r, gray, (int)iw, (int)ih, (int)p);
        free(gray);
    }
    MagickSetIteratorIndex(w, cur);
    return r->nres;
}

static int read_wand(Reader *r, MagickWand *w, MagickBooleanType ok, const char *what)
{
    if (!ok) {
        ExceptionType sev;
        char *d = MagickGetException(w, &sev);
        snprintf(r->err, sizeof r->err, "Cannot read %s: %s", what, d ? d : "");
        if (d) MagickRelinquishMemory(d);
        DestroyMagickWand(w);
        return -1;
    }
    scan_wand(r, w);
    DestroyMagickWand(w);
    return r->nres;
}

static MagickWand *new_wand(Reader *r, int format)
{
    static const char *names[] = { NULL, "BMP", "PNG", "JPEG", "TIFF", "PDF" };
    clear(r);
    if (!IsMagickWandInstantiated()) MagickWandGenesis();
    MagickWand *w = NewMagickWand();
    if (format > 0 && format < 6) MagickSetFormat(w, names[format]);
    return w;
}

int fReadBarcodeEx(Reader *r, const char *file, unsigned char format)
{
    MagickWand *w = new_wand(r, format);
    return read_wand(r, w, MagickReadImage(w, file), file);
}

int fReadBarcode(Reader *r, const char *file) { return fReadBarcodeEx(r, file, 0); }

int fReadBarcodeBuffer(Reader *r, const void *data, int size, unsigned char format)
{
    MagickWand *w = new_wand(r, format);
    return read_wand(r, w, MagickReadImageBlob(w, data, size), "the buffer");
}

int fReadBarcodeImage(Reader *r, MagickWand **hImage)
{
    clear(r);
    return scan_wand(r, *hImage);
}

/* libgdiplus, loaded already by System.Drawing */
static void *gdip(const char *name)
{
    static void *lib;
    if (!lib) lib = dlopen("libgdiplus.so.0", RTLD_LAZY);
    return lib ? dlsym(lib, name) : NULL;
}

int fReadBarcodeBitmap(Reader *r, void *hBmp, void *hPalette)
{
    int (*width)(void *, unsigned *) = gdip("GdipGetImageWidth"), (*height)(void *, unsigned *) = gdip("GdipGetImageHeight");
    int (*pixel)(void *, int, int, unsigned *) = gdip("GdipBitmapGetPixel");
    unsigned w = 0, h = 0, argb;
    clear(r);
    if (!width || !height || !pixel || width(hBmp, &w) || height(hBmp, &h) || !w || !h) {
        snprintf(r->err, sizeof r->err, "Cannot read the bitmap");
        return -1;
    }
    unsigned char *gray = malloc((size_t)w * h);
    for (unsigned y = 0; y < h; y++)
        for (unsigned x = 0; x < w; x++) {
            pixel(hBmp, x, y, &argb);
            gray[(size_t)y * w + x] = (((argb >> 16) & 255) * 299 + ((argb >> 8) & 255) * 587 + (argb & 255) * 114) / 1000;
        }
    scan_gray(r, gray, w, h, 0);
    free(gray);
    return r->nres;
}

/* gdi32's DeleteObject for the bitmap handles above */
int DeleteObject(void *h)
{
    int (*dispose)(void *) = gdip("GdipDisposeImage");
    return dispose && dispose(h) == 0;
}

void fGetErrorText(Reader *r, char *buf, int maxLen) { snprintf(buf, maxLen, "%s", r->err); }
int fGetNumBarcodes(Reader *r) { return r->nres; }

/* Returns the size the text needs with its terminating zero, -1 for no such barcode. */
int fGetBarcodeString(Reader *r, int i, char *buf, int bufSize)
{
    if (i < 0 || i >= r->nres) return -1;
    Result *o = &r->res[i];
    if (buf && bufSize > 0) {
        int n = o->len < bufSize - 1 ? o->len : bufSize - 1;
        memcpy(buf, o->text, n);
        buf[n] = 0;
    }
    return o->len + 1;
}

static Result *at(Reader *r, int i) { static Result none; return i >= 0 && i < r->nres ? &r->res[i] : &none; }

void fGetBarcodeBoundStart(Reader *r, int i, short *x1, short *y1, short *x2, short *y2)
{
    short *p = at(r, i)->bs;
    *x1 = p[0]; *y1 = p[1]; *x2 = p[2]; *y2 = p[3];
}

void fGetBarcodeBoundEnd(Reader *r, int i, short *x1, short *y1, short *x2, short *y2)
{
    short *p = at(r, i)->be;
    *x1 = p[0]; *y1 = p[1]; *x2 = p[2]; *y2 = p[3];
}

int fGetBarcodeType(Reader *r, int i) { return at(r, i)->type; }
int fGetBarcodePage(Reader *r, int i) { return at(r, i)->page; }
int fGetBarcodeDirection(Reader *r, int i) { return at(r, i)->dir; }

void fSetScanRect(Reader *r, int l, int t, int rt, int b) { r->left = l; r->top = t; r->right = rt; r->bottom = b; }
void fGetScanRect(Reader *r, int *l, int *t, int *rt, int *b) { *l = r->left; *t = r->top; *rt = r->right; *b = r->bottom; }

#define SETTING(name, field) \
    void fSet##name(Reader *r, int v) { r->field = v; } \
    int fGet##name(Reader *r) { return r->field; }
SETTING(ThresholdLevel, threshold)
SETTING(ScanPage, scanpage)
SETTING(BarcodesToRead, toread)
SETTING(ScanInterval, interval)
SETTING(ErrorCheck, errcheck)
SETTING(ScanLeft, dirs[1])
SETTING(ScanRight, dirs[2])
SETTING(ScanUp, dirs[3])
SETTING(ScanDown, dirs[4])
SETTING(ReadCode11, read[1])
SETTING(ReadCode39, read[2])
SETTING(ReadCode93, read[3])
SETTING(ReadCode128, read[4])
SETTING(ReadCodabar, read[5])
SETTING(ReadInter2of5, read[6])
SETTING(ReadEAN8, read[7])
SETTING(ReadUPCE, read[8])
SETTING(ReadEAN13, read[9])
SETTING(ReadUPCA, read[10])
SETTING(ReadAdd2, read[11])
SETTING(ReadAdd5, read[12])
SETTING(ReadPDF417, read[13])
SETTING(ReadDataMatrix, read[14])
SETTING(ReadQRCode, read[15])
SETTING(ReadPostNet, read[16])
SETTING(ReadRM4SCC, read[18])

/* An option is handed to zbar as "[symbology.]config=value", e.g. SetOption("qrcode.enable", 0). */
void fSetOption(Reader *r, const char *name, int val)
{
    if (r->nopts < 16) snprintf(r->opts[r->nopts++], sizeof r->opts[0], "%s=%d", name, val);
}

/* The licence checks stay in force: every code is refused. */
int fSetRegistrationCode(Reader *r, const char *code) { return 0; }

int ActivateLicenseOnline(const char *key, char *err, int size)
{
    snprintf(err, size, "Activation refused: no licence server is reachable");
    return 1;
}

int GetActivationLink(const char *key, char *link, int size) { return 1; }
int SetActivationCode(const char *code) { return 1; }
