/* Stand-in for the native imaging engine VALMENOImage.dll (003 VALMENO.Image): a Linux shared library
 * (libVALMENOImage.so) with only the functions VALMENOImageDLL.cs calls, resolved through the dllmap in
 * VALMENO.Image.dll.config. Every operation is handed on to ImageMagick's MagickWand (Debian's
 * libmagickwand). An image handle holds one MagickWand (first field: the barcode stand-in reads it from
 * there) whose images are the pages, counted from 0; operations act on the current page.
 * ImageDraw paints the current page into the caller's device context: on Mono the HDC of a Graphics is
 * libgdiplus's own graphics handle, drawn on through libgdiplus's exported Gdip* functions. ImageSetRegCode
 * takes no code (the licence check stays in force). */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <math.h>
#include <dlfcn.h>
#include <wand/MagickWand.h>

typedef struct {
    MagickWand *wand;
    char *file;
    char err[256];
    int nrects, rects[256][4];
} VImage;

static VImage *wrap(MagickWand *w, const char *file)
{
    VImage *im = calloc(1, sizeof(VImage));
    im->wand = w;
    im->file = file ? strdup(file) : NULL;
    MagickSetIteratorIndex(w, 0);
    return im;
}

static int fail(VImage *im, const char *what)
{
    ExceptionType sev;
    char *d = MagickGetException(im->wand, &sev);
    snprintf(im->err, sizeof im->err, "%s%s%s", what, d && *d ? ": " : "", d ? d : "");
    if (d) MagickRelinquishMemory(d);
    MagickClearException(im->wand);
    return -1;
}

static int done(VImage *im, MagickBooleanType ok, const char *what) { return ok ? 0 : fail(im, what); }

static const char *fmtname(int format)
{
    static const char *names[] = { NULL, "BMP", "PNG", "JPEG", "TIFF" };
    return format > 0 && format < 5 ? names[format] : NULL;
}

static MagickWand *open_wand(void)
{
    if (!IsMagickWandInstantiated()) MagickWandGenesis();
    return NewMagickWand();
}

void *ImageCreateFromFile(const char *filename, int format)
{
    MagickWand *w = open_wand();
    if (!MagickReadImage(w, filename)) { DestroyMagickWand(w); return NULL; }
    return wrap(w, filename);
}

void *ImageCreateFromBuffer(const void *data, int size, int format)
{
    MagickWand *w = open_wand();
    if (fmtname(format)) MagickSetFormat(w, fmtname(format));
    if (!MagickReadImageBlob(w, data, size)) { DestroyMagickWand(w); return NULL; }
    return wrap(w, NULL);
}

void ImageDestroy(VImage *im)
{
    DestroyMagickWand(im->wand);
    free(im->file);
    free(im);
}

void ImageGetLastError(VImage *im, char *buf, int maxLen)
{
    snprintf(buf, maxLen, "%s", im->err);
}

/* The licence check stays in force: no code is taken. */
void ImageSetRegCode(const char *code) { }

/* TIFF compression codes (the wrapper's TIFFCompression) against ImageMagick's. */
static const int tiffcodes[][2] = {
    { 1, NoCompression }, { 2, RLECompression }, { 3, FaxCompression }, { 4, Group4Compression },
    { 5, LZWCompression }, { 7, JPEGCompression }, { 32773, RLECompression }, { 8, ZipCompression }
};

int ImageGetTIFFCompression(VImage *im)
{
    CompressionType c = MagickGetImageCompression(im->wand);
    for (size_t i = 0; i < sizeof tiffcodes / sizeof *tiffcodes; i++)
        if (tiffcodes[i][1] == (int)c && tiffcodes[i][0] != 2) return tiffcodes[i][0];
    return 0;
}

/* codecOption: a TIFF compression code for TIF, the quality (1-100) for JPG; 0 keeps the default. */
int ImageSaveAs(VImage *im, const char *fileName, int format, int codecOption)
{
    char path[4096];
    const char *name = fmtname(format);
    snprintf(path, sizeof path, "%s%s%s", name ? name : "", name ? ":" : "", fileName);
    size_t cur = MagickGetIteratorIndex(im->wand);
    /* a TIFF keeps every page; the other formats hold the current page */
    MagickWand *out = format == 4 || (!name && strstr(fileName, ".tif")) ? CloneMagickWand(im->wand) : MagickGetImage(im->wand);
    MagickResetIterator(out);
    while (codecOption && MagickNextImage(out)) {
        if (format == 3) MagickSetImageCompressionQuality(out, codecOption);
        for (size_t i = 0; i < sizeof tiffcodes / sizeof *tiffcodes; i++)
            if (format == 4 && tiffcodes[i][0] == codecOption) MagickSetImageCompression(out, tiffcodes[i][1]);
    }
    MagickBooleanType ok = MagickWriteImages(out, path, MagickTrue);
    if (!ok) { ExceptionType sev; char *d = MagickGetException(out, &sev);
        snprintf(im->err, sizeof im->err, "Cannot save %s: %s", fileName, d); MagickRelinquishMemory(d); }
    DestroyMagickWand(out);
    MagickSetIteratorIndex(im->wand, cur);
    return ok ? 0 : -1;
}

int ImageSave(VImage *im, int format, int codecOption)
{
    if (!im->file) { snprintf(im->err, sizeof im->err, "The image has no file to save to"); return -1; }
    return ImageSaveAs(im, im->file, format, codecOption);
}

/* The pages first..last-1 of a wand, as a new wand. */
static MagickWand *pages(MagickWand *w, size_t first, size_t last)
{
    size_t cur = MagickGetIteratorIndex(w);
    MagickWand *out = NewMagickWand();
    for (size_t i = first; i < last; i++) {
        MagickSetIteratorIndex(w, i);
        MagickWand *one = MagickGetImage(w);
        MagickSetLastIterator(out);
        MagickAddImage(out, one);
        DestroyMagickWand(one);
    }
    MagickSetIteratorIndex(w, cur);
    return out;
}

/* image1 gets the pages before `page`, image2 the pages from `page` on. */
int ImageSplit(VImage *im, int page, VImage **im1, VImage **im2)
{
    size_t n = MagickGetNumberImages(im->wand);
    if (page <= 0 || (size_t)page >= n) {
        snprintf(im->err, sizeof im->err, "Cannot split %zu pages at page %d", n, page);
        return -1;
    }
    *im1 = wrap(pages(im->wand, 0, page), NULL);
    *im2 = wrap(pages(im->wand, page, n), NULL);
    return 0;
}

VImage *ImageMakeCopy(VImage *im)
{
    VImage *c = wrap(CloneMagickWand(im->wand), NULL);   /* saved only with SaveAs */
    MagickSetIteratorIndex(c->wand, MagickGetIteratorIndex(im->wand));
    return c;
}

int ImageGetWidth(VImage *im) { return (int)MagickGetImageWidth(im->wand); }
int ImageGetHeight(VImage *im) { return (int)MagickGetImageHeight(im->wand); }
int ImageGetPageCount(VImage *im) { return (int)MagickGetNumberImages(im->wand); }
int ImageGetNumColors(VImage *im) { return (int)MagickGetImageColors(im->wand); }
int ImageGetCurrentPage(VImage *im) { return (int)MagickGetIteratorIndex(im->wand); }
void ImageSetCurrentPage(VImage *im, int page) { MagickSetIteratorIndex(im->wand, page); }

int ImageGetBpp(VImage *im)
{
    switch (MagickGetImageType(im->wand)) {
    case BilevelType: return 1;
    case GrayscaleType: case PaletteType: case PaletteMatteType: return 8;
    case GrayscaleMatteType: return 16;
    case TrueColorType: return 24;
    default: return 32;
    }
}

int ImageIsGrayScale(VImage *im)
{
    ImageType t = MagickGetImageType(im->wand);
    return t == BilevelType || t == GrayscaleType || t == GrayscaleMatteType;
}

static double dpi(VImage *im, int y)
{
    double rx, ry;
    MagickGetImageResolution(im->wand, &rx, &ry);
    double r = y ? ry : rx;
    return MagickGetImageUnits(im->wand) == PixelsPerCentimeterResolution ? r * 2.54 : r;
}

static void setdpi(VImage *im, int v, int y)
{
    double rx = dpi(im, 0), ry = dpi(im, 1);
    MagickSetImageUnits(im->wand, PixelsPerInchResolution);
    MagickSetImageResolution(im->wand, y ? rx : v, y ? v : ry);
}

int ImageGetXDPI(VImage *im) { return (int)lround(dpi(im, 0)); }
int ImageGetYDPI(VImage *im) { return (int)lround(dpi(im, 1)); }
void ImageSetXDPI(VImage *im, int v) { setdpi(im, v, 0); }
void ImageSetYDPI(VImage *im, int v) { setdpi(im, v, 1); }

int ImageConvertToGrayScale(VImage *im) { return done(im, MagickSetImageType(im->wand, GrayscaleType), "Gray scale"); }

int ImageBrightnessContrast(VImage *im, int brightness, int contrast)
{
    return done(im, MagickBrightnessContrastImage(im->wand, brightness, contrast), "Brightness/contrast");
}

static int morph(VImage *im, MorphologyMethod m, int size)
{
    char spec[32];
    snprintf(spec, sizeof spec, "Rectangle:%dx%d", size, size);
    KernelInfo *k = AcquireKernelInfo(spec);
    MagickBooleanType ok = MagickMorphologyImage(im->wand, m, 1, k);
    DestroyKernelInfo(k);
    return done(im, ok, "Morphology");
}

int ImageDilate(VImage *im, int size) { return morph(im, DilateMorphology, size); }
int ImageErode(VImage *im, int size) { return morph(im, ErodeMorphology, size); }
/* Specks (isolated dots) go with a 3x3 median, which ImageMagick's own despeckle only lightens. */
int ImageDespeck(VImage *im) { return done(im, MagickStatisticImage(im->wand, MedianStatistic, 3, 3), "Despeckle"); }

/* method 1: error diffusion (Floyd-Steinberg) to black and white; otherwise a threshold at mid gray. */
int ImageBinarize(VImage *im, int method)
{
    MagickWand *w = im->wand;
    if (!MagickSetImageType(w, GrayscaleType)) return fail(im, "Binarize");
    MagickBooleanType ok;
    if (method == 1) {
        MagickWand *bw = NewMagickWand();   /* a palette of black and white */
        MagickReadImage(bw, "pattern:gray50");
        ok = MagickRemapImage(w, bw, FloydSteinbergDitherMethod);
        DestroyMagickWand(bw);
    } else ok = MagickThresholdImage(w, QuantumRange / 2.0);
    return done(im, ok && MagickSetImageType(w, BilevelType), "Binarize");
}

int ImageRotate(VImage *im, float angle)
{
    PixelWand *white = NewPixelWand();
    PixelSetColor(white, "white");
    MagickBooleanType ok = MagickRotateImage(im->wand, white, angle);
    DestroyPixelWand(white);
    return done(im, ok, "Rotate");
}

int ImageFlip(VImage *im) { return done(im, MagickFlipImage(im->wand), "Flip"); }
int ImageMirror(VImage *im) { return done(im, MagickFlopImage(im->wand), "Mirror"); }
int ImageNegative(VImage *im) { return done(im, MagickNegateImage(im->wand, MagickFalse), "Negative"); }

/* The angle the current page is turned by, in the sense of ImageRotate: the negative of the correction
 * ImageMagick's deskew measures. */
float ImageGetSkewAngle(VImage *im)
{
    MagickWand *c = MagickGetImage(im->wand);
    float a = 0;
    if (MagickDeskewImage(c, 0.4 * QuantumRange)) {
        char *p = MagickGetImageArtifact(c, "deskew:angle");
        if (p) { a = -(float)atof(p); MagickRelinquishMemory(p); }
    }
    DestroyMagickWand(c);
    return a;
}

/* Inserts the pages of hImage2 so that the first of them becomes page pageAfter. */
int ImageAddPage(VImage *im, VImage *im2, int pageAfter)
{
    size_t cur = MagickGetIteratorIndex(im->wand);
    if (pageAfter <= 0) MagickSetFirstIterator(im->wand);
    else MagickSetIteratorIndex(im->wand, pageAfter - 1);
    MagickWand *add = CloneMagickWand(im2->wand);
    MagickBooleanType ok = MagickAddImage(im->wand, add);
    DestroyMagickWand(add);
    MagickSetIteratorIndex(im->wand, cur);
    return done(im, ok, "Add page");
}

int ImageDeletePage(VImage *im, int page)
{
    size_t n = MagickGetNumberImages(im->wand), cur = MagickGetIteratorIndex(im->wand);
    if (n < 2 || page < 0 || (size_t)page >= n) {
        snprintf(im->err, sizeof im->err, "Cannot delete page %d of %zu", page, n);
        return -1;
    }
    MagickSetIteratorIndex(im->wand, page);
    MagickRemoveImage(im->wand);
    MagickSetIteratorIndex(im->wand, cur > (size_t)page ? cur - 1 : cur < n - 1 ? cur : n - 2);
    return 0;
}

/* Blank when dark pixels (below mid gray) cover less than threshold/100 percent of the page. */
int ImageIsBlank(VImage *im, int threshold)
{
    MagickWand *c = MagickGetImage(im->wand);
    double mean = QuantumRange, sd;
    MagickSetImageType(c, GrayscaleType);
    MagickThresholdImage(c, QuantumRange / 2.0);
    MagickGetImageChannelMean(c, RedChannel, &mean, &sd);
    DestroyMagickWand(c);
    return (1.0 - mean / QuantumRange) * 10000.0 < threshold;
}

/* libgdiplus, which Mono has loaded already; its functions are found by name. */
static void *gdip(const char *name)
{
    static void *lib;
    if (!lib) lib = dlopen("libgdiplus.so.0", RTLD_LAZY);
    return lib ? dlsym(lib, name) : NULL;
}

/* Draws the current page at x,y in w x h (-1: the page's own size), smoothed or not, and the outlines of
 * the rectangle annotations (page pixels, scaled as the page) when annot is set. */
int ImageDraw(VImage *im, void *hdc, int x, int y, int w, int h, int stretch, int smooth, int annot)
{
    int (*fromHdc)(void *, void **) = gdip("GdipCreateFromHDC");
    int (*fromScan0)(int, int, int, int, unsigned char *, void **) = gdip("GdipCreateBitmapFromScan0");
    int (*drawImage)(void *, void *, int, int, int, int) = gdip("GdipDrawImageRectI");
    int (*drawRect)(void *, void *, int, int, int, int) = gdip("GdipDrawRectangleI");
    int (*pen1)(unsigned int, float, int, void **) = gdip("GdipCreatePen1");
    int (*interpolation)(void *, int) = gdip("GdipSetInterpolationMode");
    int (*release)(void *) = gdip("GdipDeletePen"), (*dispose)(void *) = gdip("GdipDisposeImage"), (*end)(void *) = gdip("GdipDeleteGraphics");
    if (!fromHdc || !fromScan0 || !drawImage || !drawRect || !pen1 || !interpolation || !release || !dispose || !end) {
        snprintf(im->err, sizeof im->err, "Draw: libgdiplus not found");
        return -1;
    }
    int iw = ImageGetWidth(im), ih = ImageGetHeight(im);
    if (w < 0) w = iw;
    if (h < 0) h = ih;
    unsigned char *px = malloc((size_t)iw * ih * 4);
    void *g = NULL, *bmp = NULL, *pen = NULL;
    int rc = -1;
    if (px && MagickExportImagePixels(im->wand, 0, 0, iw, ih, "BGRA", CharPixel, px)
        && fromHdc(hdc, &g) == 0 && fromScan0(iw, ih, iw * 4, 0x0026200A /* 32bpp ARGB */, px, &bmp) == 0) {
        interpolation(g, smooth ? 7 /* high quality bicubic */ : 5 /* nearest neighbour */);
        rc = drawImage(g, bmp, x, y, w, h) == 0 ? 0 : -1;
        if (rc == 0 && annot && im->nrects && pen1(0xFFFF0000 /* red */, 2, 2 /* pixels */, &pen) == 0) {
            for (int i = 0; i < im->nrects; i++) {
                int *r = im->rects[i];
                drawRect(g, pen, x + r[0] * w / iw, y + r[1] * h / ih, r[2] * w / iw, r[3] * h / ih);
            }
            release(pen);
        }
    }
    if (rc) snprintf(im->err, sizeof im->err, "Draw failed");
    if (bmp) dispose(bmp);
    if (g) end(g);
    free(px);
    return rc;
}

int ImageAddAnnotationRect(VImage *im, int x, int y, int w, int h)
{
    if (im->nrects == 256) return -1;
    int *r = im->rects[im->nrects++];
    r[0] = x; r[1] = y; r[2] = w; r[3] = h;
    return 0;
}

void ImageClearAnnotations(VImage *im) { im->nrects = 0; }
