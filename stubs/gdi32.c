/* Stand-in for the gdi32.dll calls of the preview (BitBlt, SelectObject, DeleteObject). Under Mono
 * an HDC from Graphics.GetHdc is libgdiplus's GpGraphics (busy until released) and an HBITMAP from
 * Bitmap.GetHbitmap is a GpBitmap; BitBlt draws the bitmap selected into the source "DC" onto the
 * destination graphics with libgdiplus. */
#include <dlfcn.h>
#include <stddef.h>

typedef int (*draw_fn)(void *, void *, int, int, int, int, int, int, int, int, int, void *, void *, void *);
typedef int (*dc_fn)(void *, void *);
typedef int (*getdc_fn)(void *, void **);
typedef int (*dispose_fn)(void *);
typedef int (*size_fn)(void *, unsigned int *);

static void *gdip;
static struct { void *dc, *obj; } selected[16];

static void *sym(const char *name)
{
    if (!gdip) gdip = dlopen("libgdiplus.so.0", RTLD_NOW);
    return gdip ? dlsym(gdip, name) : NULL;
}

void *SelectObject(void *dc, void *obj)
{
    int free_slot = -1;
    for (int i = 0; i < 16; i++) {
        if (selected[i].dc == dc) {
            void *old = selected[i].obj;
            selected[i].obj = obj;
            if (!obj) selected[i].dc = NULL;
            return old;
        }
        if (!selected[i].dc && free_slot < 0) free_slot = i;
    }
    if (obj && free_slot >= 0) { selected[free_slot].dc = dc; selected[free_slot].obj = obj; }
    return NULL;
}

void *DeleteObject(void *obj)
{
    dispose_fn dispose = (dispose_fn)sym("GdipDisposeImage");
    return obj && dispose && dispose(obj) == 0 ? (void *)1 : NULL;
}

int BitBlt(void *dest, int x, int y, int w, int h, void *src, int sx, int sy, int rop)
{
    void *bmp = NULL;
    (void)rop;
    for (int i = 0; i < 16; i++)
        if (selected[i].dc == src && src) bmp = selected[i].obj;
    draw_fn draw = (draw_fn)sym("GdipDrawImageRectRectI");
    dc_fn release = (dc_fn)sym("GdipReleaseDC");
    getdc_fn getdc = (getdc_fn)sym("GdipGetDC");
    size_fn width = (size_fn)sym("GdipGetImageWidth"), height = (size_fn)sym("GdipGetImageHeight");
    if (!bmp || !dest || !draw || !release || !getdc || !width || !height) return 0;
    unsigned int bw = 0, bh = 0;
    width(bmp, &bw);
    height(bmp, &bh);
    if (w > (int)bw - sx) w = (int)bw - sx;
    if (h > (int)bh - sy) h = (int)bh - sy;
    void *hdc;
    release(dest, dest);
    int status = draw(dest, bmp, x, y, w, h, sx, sy, w, h, 2 /* UnitPixel */, NULL, NULL, NULL);
    getdc(dest, &hdc);
    return status == 0;
}
