/* Stand-in for the PDF writer library PdfMaker.dll (pdf_start, pdf_addPage, pdf_end): a JPEG per
 * page, written with libharu. A PDF started while another is open (a single capture saved as PDF
 * during a multi-page PDF) takes the pages until it ends, then the first goes on. The page size follows the JPEG's pixels and the
 * resolution in its JFIF header (96 dpi when it has none). Paths come as GB2312 bytes. */
#include <hpdf.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <iconv.h>

static HPDF_Doc docs[4];
static char targets[4][4096];
static int depth;

static void from_gb2312(const char *in, char *out, size_t size)
{
    iconv_t cd = iconv_open("UTF-8", "GB2312");
    char *src = (char *)in, *dst = out;
    size_t left = strlen(in), room = size - 1;
    if (cd == (iconv_t)-1 || iconv(cd, &src, &left, &dst, &room) == (size_t)-1) {
        snprintf(out, size, "%s", in);
    } else {
        *dst = 0;
    }
    if (cd != (iconv_t)-1) iconv_close(cd);
}

static void jfif_dpi(const char *path, double *xdpi, double *ydpi)
{
    unsigned char h[18];
    FILE *f = fopen(path, "rb");
    *xdpi = *ydpi = 96;
    if (!f) return;
    if (fread(h, 1, 18, f) == 18 && h[0] == 0xFF && h[1] == 0xD8 && h[2] == 0xFF && h[3] == 0xE0 && !memcmp(h + 6, "JFIF", 5)) {
        int x = h[14] << 8 | h[15], y = h[16] << 8 | h[17];
        double scale = h[13] == 1 ? 1 : h[13] == 2 ? 2.54 : 0;
        if (scale > 0 && x > 0 && y > 0) { *xdpi = x * scale; *ydpi = y * scale; }
    }
    fclose(f);
}

int pdf_start(const char *path)
{
    if (depth == 4) return -1;
    docs[depth] = HPDF_New(NULL, NULL);
    if (!docs[depth]) return -1;
    from_gb2312(path, targets[depth], sizeof targets[depth]);
    depth++;
    return 0;
}

int pdf_addPage(const char *jpeg)
{
    char path[4096];
    double xdpi, ydpi;
    if (!depth) return -1;
    HPDF_Doc doc = docs[depth - 1];
    from_gb2312(jpeg, path, sizeof path);
    HPDF_Image image = HPDF_LoadJpegImageFromFile(doc, path);
    if (!image) { HPDF_ResetError(doc); return -1; }
    jfif_dpi(path, &xdpi, &ydpi);
    double w = HPDF_Image_GetWidth(image) * 72.0 / xdpi, h = HPDF_Image_GetHeight(image) * 72.0 / ydpi;
    HPDF_Page page = HPDF_AddPage(doc);
    HPDF_Page_SetWidth(page, w);
    HPDF_Page_SetHeight(page, h);
    HPDF_Page_DrawImage(page, image, 0, 0, w, h);
    return 0;
}

int pdf_end(void)
{
    if (!depth) return -1;
    depth--;
    int status = HPDF_SaveToFile(docs[depth], targets[depth]);
    HPDF_Free(docs[depth]);
    return status == HPDF_OK ? 0 : -1;
}
