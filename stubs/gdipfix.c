/* A fix for libgdiplus (Debian's, served), preloaded into the program (LD_PRELOAD): libgdiplus
 * keeps 24-bit pixels in 32 bits, so a Format24bppRgb bitmap over the caller's memory with 3 bytes
 * a pixel (as the program's frames are) is read wrongly and breaks every Graphics it is drawn on.
 * GdipCreateBitmapFromScan0 here makes such a bitmap with its own memory and copies the caller's
 * pixels in. Its encoders also leave the resolution out of the file, so GdipSaveImageToFile
 * writes the image's resolution into a JPEG, BMP, PNG or TIFF file afterwards. It cannot write an
 * 8-bit (grey) image as TIFF: libtiff writes it here as an 8-bit grey TIFF. Nor can it add pages
 * to a TIFF (SaveAdd): a TIFF saved here is remembered for its image, and GdipSaveAddImage
 * appends the next image to it as a page with libtiff. And on a printer's (PostScript) graphics it draws images in
 * points where the page's units are hundredths of an inch, so an image there is drawn 100/72 too
 * large: GdipDrawImageRectRect(I) scales the destination back on those graphics. Mono opens libgdiplus by its full path, so dlopen is wrapped: a request for libgdiplus
 * opens this library, whose symbols are searched first and which needs libgdiplus itself, where
 * every other call goes on. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <tiffio.h>
#include <zlib.h>

#define PixelFormat24bppRGB 0x00021808
#define PixelFormat8bppIndexed 0x00030803
#define TiffEncoder 0x557cf405 /* the first field of the TIFF encoder's CLSID */
#define ImageLockModeWrite 2

/* libgdiplus's BitmapData: Width, Height, Stride, PixelFormat, Scan0, then its own fields. */
typedef union { unsigned char raw[256]; struct { unsigned int w, h; int stride, format; unsigned char *scan0; } f; } locked;
typedef void *(*dlopen_fn)(const char *, int);
typedef int (*create_fn)(int, int, int, int, unsigned char *, void **);
typedef int (*save_fn)(void *, const unsigned short *, const void *, const void *);
int GdipGetImageHorizontalResolution(void *image, float *resolution);
int GdipGetImageVerticalResolution(void *image, float *resolution);
int GdipGetImageWidth(void *image, unsigned int *width);
int GdipGetImageHeight(void *image, unsigned int *height);
int GdipBitmapLockBits(void *bitmap, const int *rect, unsigned int flags, int format, void *data);
int GdipBitmapUnlockBits(void *bitmap, void *data);
int GdipGetImagePixelFormat(void *image, int *format);
int GdipGetImagePaletteSize(void *image, int *size);
int GdipGetImagePalette(void *image, void *palette, int size);

int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, unsigned char *scan0, void **bitmap)
{
    static create_fn real;
    if (!real) real = (create_fn)dlsym(RTLD_NEXT, "GdipCreateBitmapFromScan0");
    if (format != PixelFormat24bppRGB || !scan0 || stride >= width * 4 || stride < width * 3)
        return real(width, height, stride, format, scan0, bitmap);
    int status = real(width, height, 0, format, NULL, bitmap);
    if (status != 0) return status;
    locked data;
    int rect[4] = {0, 0, width, height};
    memset(&data, 0, sizeof data);
    status = GdipBitmapLockBits(*bitmap, rect, ImageLockModeWrite, PixelFormat24bppRGB, &data);
    if (status != 0) return status;
    for (int y = 0; y < height; y++) memcpy(data.f.scan0 + (size_t)y * data.f.stride, scan0 + (size_t)y * stride, (size_t)width * 3);
    return GdipBitmapUnlockBits(*bitmap, &data);
}

/* A TIFF file's first bytes. */
static int tiff_magic(const unsigned char *h)
{
    return !memcmp(h, "II*", 4) || !memcmp(h, "MM\0*", 4);
}

/* The image's resolution in a TIFF's tags. */
static void tiff_resolution(TIFF *tif, void *image)
{
    float x = 0, y = 0;
    if (GdipGetImageHorizontalResolution(image, &x) || GdipGetImageVerticalResolution(image, &y) || x < 1 || y < 1) return;
    TIFFSetField(tif, TIFFTAG_XRESOLUTION, x);
    TIFFSetField(tif, TIFFTAG_YRESOLUTION, y);
    TIFFSetField(tif, TIFFTAG_RESOLUTIONUNIT, RESUNIT_INCH);
}

/* The image as a TIFF page with libtiff, into a new file (mode "w") or added to one ("a"): an
 * 8-bit image as 8-bit grey, each pixel the grey of its palette colour, any other as 24-bit RGB. */
static int write_tiff(void *image, const char *path, const char *mode)
{
    int format = 0, size = 0;
    unsigned int w = 0, h = 0;
    unsigned char grey[256] = {0};
    if (GdipGetImagePixelFormat(image, &format) || GdipGetImageWidth(image, &w) || GdipGetImageHeight(image, &h)) return 1;
    int samples = format == PixelFormat8bppIndexed ? 1 : 3;
    if (samples == 1 && !GdipGetImagePaletteSize(image, &size)) {
        unsigned int *palette = calloc(1, size > 8 + 256 * 4 ? size : 8 + 256 * 4); /* Flags, Count, ARGB entries */
        GdipGetImagePalette(image, palette, size);
        for (unsigned int i = 0; i < palette[1] && i < 256; i++)
            grey[i] = ((palette[2 + i] >> 16 & 0xFF) * 299 + (palette[2 + i] >> 8 & 0xFF) * 587 + (palette[2 + i] & 0xFF) * 114) / 1000;
        free(palette);
    }
    int rect[4] = {0, 0, (int)w, (int)h};
    locked data;
    memset(&data, 0, sizeof data);
    if (GdipBitmapLockBits(image, rect, 1 /* ImageLockModeRead */, samples == 1 ? PixelFormat8bppIndexed : PixelFormat24bppRGB, &data)) return 1;
    TIFF *tif = TIFFOpen(path, mode);
    unsigned char *row = malloc((size_t)w * samples);
    int status = tif ? 0 : 1;
    if (tif) {
        tiff_resolution(tif, image);
        TIFFSetField(tif, TIFFTAG_IMAGEWIDTH, w);
        TIFFSetField(tif, TIFFTAG_IMAGELENGTH, h);
        TIFFSetField(tif, TIFFTAG_BITSPERSAMPLE, 8);
        TIFFSetField(tif, TIFFTAG_SAMPLESPERPIXEL, samples);
        TIFFSetField(tif, TIFFTAG_PHOTOMETRIC, samples == 1 ? PHOTOMETRIC_MINISBLACK : PHOTOMETRIC_RGB);
        TIFFSetField(tif, TIFFTAG_PLANARCONFIG, PLANARCONFIG_CONTIG);
        TIFFSetField(tif, TIFFTAG_COMPRESSION, COMPRESSION_LZW);
        if (*mode == 'a') TIFFSetField(tif, TIFFTAG_SUBFILETYPE, FILETYPE_PAGE);
        for (unsigned int y = 0; y < h && !status; y++) {
            unsigned char *src = data.f.scan0 + (size_t)y * data.f.stride;
            for (unsigned int x = 0; x < w; x++)
                if (samples == 1) row[x] = grey[src[x]];
                else { row[x * 3] = src[x * 3 + 2]; row[x * 3 + 1] = src[x * 3 + 1]; row[x * 3 + 2] = src[x * 3]; }
            if (TIFFWriteScanline(tif, row, y, 0) < 0) status = 1;
        }
        TIFFClose(tif);
    }
    free(row);
    GdipBitmapUnlockBits(image, &data);
    return status;
}

/* The image's resolution written into the file that libgdiplus saved: the JFIF header of a JPEG,
 * the pixels a metre of a BMP, a pHYs chunk after a PNG's header, a TIFF's tags. */
static void write_resolution(void *image, const char *path)
{
    unsigned char h[40];
    float x = 0, y = 0;
    if (GdipGetImageHorizontalResolution(image, &x) || GdipGetImageVerticalResolution(image, &y) || x < 1 || y < 1) return;
    FILE *f = fopen(path, "r+b");
    if (!f) return;
    size_t n = fread(h, 1, sizeof h, f);
    unsigned int mx = (unsigned int)(x / 0.0254f + 0.5f), my = (unsigned int)(y / 0.0254f + 0.5f);
    if (n >= 18 && h[0] == 0xFF && h[1] == 0xD8 && h[2] == 0xFF && h[3] == 0xE0 && !memcmp(h + 6, "JFIF", 5)) {
        unsigned char density[5] = {1, (int)(x + 0.5f) >> 8, (int)(x + 0.5f) & 0xFF, (int)(y + 0.5f) >> 8, (int)(y + 0.5f) & 0xFF};
        fseek(f, 13, SEEK_SET);
        fwrite(density, 1, 5, f);
    } else if (n >= 40 && h[0] == 'B' && h[1] == 'M') {
        unsigned char ppm[8] = {mx, mx >> 8, mx >> 16, mx >> 24, my, my >> 8, my >> 16, my >> 24};
        fseek(f, 38, SEEK_SET);
        fwrite(ppm, 1, 8, f);
    } else if (n >= 33 && !memcmp(h, "\x89PNG\r\n\x1a\n", 8) && !memcmp(h + 12, "IHDR", 4)) {
        fseek(f, 0, SEEK_END);
        long size = ftell(f);
        unsigned char *rest = malloc(size - 33);
        unsigned char chunk[21] = {0, 0, 0, 9, 'p', 'H', 'Y', 's', mx >> 24, mx >> 16, mx >> 8, mx, my >> 24, my >> 16, my >> 8, my, 1};
        unsigned long crc = crc32(0, chunk + 4, 13);
        chunk[17] = crc >> 24; chunk[18] = crc >> 16; chunk[19] = crc >> 8; chunk[20] = crc;
        fseek(f, 33, SEEK_SET);
        if (fread(rest, 1, size - 33, f) == (size_t)(size - 33)) {
            fseek(f, 33, SEEK_SET);
            fwrite(chunk, 1, sizeof chunk, f);
            fwrite(rest, 1, size - 33, f);
        }
        free(rest);
    } else if (n >= 4 && tiff_magic(h)) {
        fclose(f);
        TIFF *tif = TIFFOpen(path, "r+");
        if (tif) {
            tiff_resolution(tif, image);
            TIFFRewriteDirectory(tif);
            TIFFClose(tif);
        }
        return;
    }
    fclose(f);
}

/* The TIFF files saved last, by image, for GdipSaveAddImage; a new one takes the oldest slot. */
static struct { void *image; char path[4096]; } tiffs[8];
static int oldest_tiff;

static void remember_tiff(void *image, const char *path)
{
    unsigned char magic[4];
    FILE *f = fopen(path, "rb");
    int tiff = f && fread(magic, 1, 4, f) == 4 && tiff_magic(magic);
    if (f) fclose(f);
    int i = 0;
    while (i < 8 && tiffs[i].image != image) i++;
    if (i == 8) {
        if (!tiff) return;
        i = oldest_tiff++ % 8;
    }
    tiffs[i].image = tiff ? image : NULL;
    if (tiff) snprintf(tiffs[i].path, sizeof tiffs[i].path, "%s", path);
}

int GdipSaveAddImage(void *image, void *page, const void *params)
{
    (void)params;
    const char *path = NULL;
    for (int i = 0; i < 8; i++) if (tiffs[i].image == image) path = tiffs[i].path;
    return path ? write_tiff(page, path, "a") : 6; /* NotImplemented */
}

/* The closing call (EncoderValueFlush): the pages are written already. */
int GdipSaveAdd(void *image, const void *params)
{
    (void)params;
    for (int i = 0; i < 8; i++) if (tiffs[i].image == image) { tiffs[i].image = NULL; return 0; }
    return 6;
}

int GdipSaveImageToFile(void *image, const unsigned short *file, const void *encoder, const void *params)
{
    static save_fn real;
    if (!real) real = (save_fn)dlsym(RTLD_NEXT, "GdipSaveImageToFile");
    int status = real(image, file, encoder, params);
    char path[4096];
    size_t n = 0;
    for (; *file && n < sizeof path - 4; file++) { /* UTF-16 to UTF-8 */
        unsigned int c = *file;
        if (c >= 0xD800 && c < 0xDC00 && file[1] >= 0xDC00 && file[1] < 0xE000) c = 0x10000 + ((c - 0xD800) << 10) + (*++file - 0xDC00);
        if (c < 0x80) path[n++] = (char)c;
        else if (c < 0x800) { path[n++] = (char)(0xC0 | c >> 6); path[n++] = (char)(0x80 | (c & 0x3F)); }
        else if (c < 0x10000) { path[n++] = (char)(0xE0 | c >> 12); path[n++] = (char)(0x80 | (c >> 6 & 0x3F)); path[n++] = (char)(0x80 | (c & 0x3F)); }
        else { path[n++] = (char)(0xF0 | c >> 18); path[n++] = (char)(0x80 | (c >> 12 & 0x3F)); path[n++] = (char)(0x80 | (c >> 6 & 0x3F)); path[n++] = (char)(0x80 | (c & 0x3F)); }
    }
    path[n] = 0;
    if (status == 6 && encoder && *(const unsigned int *)encoder == TiffEncoder) status = write_tiff(image, path, "w");
    if (status != 0) return status;
    remember_tiff(image, path);
    write_resolution(image, path);
    return status;
}

/* The printer graphics made so far (PostScript, from GdipGetPostScriptGraphicsContext). */
static void *printer_graphics[16];

typedef int (*ps_fn)(char *, int, int, double, double, void **);
int GdipGetPostScriptGraphicsContext(char *file, int width, int height, double dpix, double dpiy, void **graphics)
{
    static ps_fn real;
    if (!real) real = (ps_fn)dlsym(RTLD_NEXT, "GdipGetPostScriptGraphicsContext");
    int status = real(file, width, height, dpix, dpiy, graphics);
    static int next;
    if (status == 0) printer_graphics[next++ % 16] = *graphics;
    return status;
}

static float printer_scale(void *graphics)
{
    for (int i = 0; i < 16; i++) if (printer_graphics[i] == graphics) return 72.0f / 100.0f;
    return 1.0f;
}

typedef int (*rectf_fn)(void *, void *, float, float, float, float, float, float, float, float, int, void *, void *, void *);
int GdipDrawImageRectRect(void *g, void *img, float x, float y, float w, float h, float sx, float sy, float sw, float sh, int unit, void *attr, void *cb, void *data)
{
    static rectf_fn real;
    if (!real) real = (rectf_fn)dlsym(RTLD_NEXT, "GdipDrawImageRectRect");
    float k = printer_scale(g);
    return real(g, img, x * k, y * k, w * k, h * k, sx, sy, sw, sh, unit, attr, cb, data);
}

int GdipDrawImageRectRectI(void *g, void *img, int x, int y, int w, int h, int sx, int sy, int sw, int sh, int unit, void *attr, void *cb, void *data)
{
    static rectf_fn real;
    if (!real) real = (rectf_fn)dlsym(RTLD_NEXT, "GdipDrawImageRectRect");
    float k = printer_scale(g);
    return real(g, img, x * k, y * k, w * k, h * k, sx, sy, sw, sh, unit, attr, cb, data);
}

void *dlopen(const char *name, int flags)
{
    static dlopen_fn real;
    static char self[4096];
    if (!real) real = (dlopen_fn)dlsym(RTLD_NEXT, "dlopen");
    if (name && strstr(name, "libgdiplus.so")) {
        Dl_info info;
        if (!self[0] && dladdr((void *)dlopen, &info) && info.dli_fname) strncpy(self, info.dli_fname, sizeof self - 1);
        if (self[0]) return real(self, flags);
    }
    return real(name, flags);
}
