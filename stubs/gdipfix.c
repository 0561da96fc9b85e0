/* A fix for libgdiplus (Debian's, served), preloaded into the program (LD_PRELOAD): libgdiplus
 * keeps 24-bit pixels in 32 bits, so a Format24bppRgb bitmap over the caller's memory with 3 bytes
 * a pixel (as the program's frames are) is read wrongly and breaks every Graphics it is drawn on.
 * GdipCreateBitmapFromScan0 here makes such a bitmap with its own memory and copies the caller's
 * pixels in. Mono opens libgdiplus by its full path, so dlopen is wrapped: a request for libgdiplus
 * opens this library, whose symbols are searched first and which needs libgdiplus itself, where
 * every other call goes on. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <string.h>

#define PixelFormat24bppRGB 0x00021808
#define ImageLockModeWrite 2

typedef void *(*dlopen_fn)(const char *, int);
typedef int (*create_fn)(int, int, int, int, unsigned char *, void **);
int GdipBitmapLockBits(void *bitmap, const int *rect, unsigned int flags, int format, void *data);
int GdipBitmapUnlockBits(void *bitmap, void *data);

int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, unsigned char *scan0, void **bitmap)
{
    static create_fn real;
    if (!real) real = (create_fn)dlsym(RTLD_NEXT, "GdipCreateBitmapFromScan0");
    if (format != PixelFormat24bppRGB || !scan0 || stride >= width * 4 || stride < width * 3)
        return real(width, height, stride, format, scan0, bitmap);
    int status = real(width, height, 0, format, NULL, bitmap);
    if (status != 0) return status;
    /* libgdiplus's BitmapData: Width, Height, Stride, PixelFormat, Scan0, then its own fields. */
    union { unsigned char raw[256]; struct { unsigned int w, h; int stride, format; unsigned char *scan0; } f; } data;
    int rect[4] = {0, 0, width, height};
    memset(&data, 0, sizeof data);
    status = GdipBitmapLockBits(*bitmap, rect, ImageLockModeWrite, PixelFormat24bppRGB, &data);
    if (status != 0) return status;
    for (int y = 0; y < height; y++) memcpy(data.f.scan0 + (size_t)y * data.f.stride, scan0 + (size_t)y * stride, (size_t)width * 3);
    return GdipBitmapUnlockBits(*bitmap, &data);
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
