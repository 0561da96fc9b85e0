/* Stand-in for the image libraries the program calls on its frames: ToBlankWhite.dll, mydll.dll,
 * jiupian.dll and ImageBinarization.dll (one source, built under each name). Frames are 24-bit
 * BGR, top row first, w*h*3 bytes with no padding; 8-bit buffers are w*h bytes. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <math.h>

static int grey(const unsigned char *p) { return (p[0] * 114 + p[1] * 587 + p[2] * 299) / 1000; }

int getbuf(unsigned char *buf, const unsigned char *ptr, int w, int h)
{
    memcpy(buf, ptr, (size_t)w * h * 3);
    return 0;
}

void *getptr(unsigned char *buf) { return buf; }

int qudiseData(const unsigned char *src, unsigned char *des, int w, int h) { return getbuf(des, src, w, h); }

/* Turns a frame by 0, 90, 180 or 270 degrees clockwise; dst is h*w for 90 and 270. */
int ImageRotate(const unsigned char *src, unsigned char *dst, int w, int h, int angle)
{
    for (int y = 0; y < h; y++)
        for (int x = 0; x < w; x++) {
            size_t d;
            if (angle == 90) d = (size_t)x * h + (h - 1 - y);
            else if (angle == 180) d = (size_t)(h - 1 - y) * w + (w - 1 - x);
            else if (angle == 270) d = (size_t)(w - 1 - x) * h + y;
            else d = (size_t)y * w + x;
            memcpy(dst + d * 3, src + ((size_t)y * w + x) * 3, 3);
        }
    return 0;
}

/* Bilinear resample of a w*h frame into w2*h2. */
int ImageInsert(const unsigned char *src, unsigned char *out, int w, int h, int w2, int h2)
{
    for (int y = 0; y < h2; y++) {
        double fy = (y + 0.5) * h / h2 - 0.5;
        int y0 = fy < 0 ? 0 : (int)fy, y1 = y0 + 1 < h ? y0 + 1 : h - 1;
        double ty = fy - y0 < 0 ? 0 : fy - y0;
        for (int x = 0; x < w2; x++) {
            double fx = (x + 0.5) * w / w2 - 0.5;
            int x0 = fx < 0 ? 0 : (int)fx, x1 = x0 + 1 < w ? x0 + 1 : w - 1;
            double tx = fx - x0 < 0 ? 0 : fx - x0;
            for (int c = 0; c < 3; c++) {
                double a = src[((size_t)y0 * w + x0) * 3 + c], b = src[((size_t)y0 * w + x1) * 3 + c];
                double d = src[((size_t)y1 * w + x0) * 3 + c], e = src[((size_t)y1 * w + x1) * 3 + c];
                out[((size_t)y * w2 + x) * 3 + c] = (unsigned char)((a * (1 - tx) + b * tx) * (1 - ty) + (d * (1 - tx) + e * tx) * ty + 0.5);
            }
        }
    }
    return 0;
}

int toGray8Bit(unsigned char *buf, int w, int h)
{
    for (size_t i = 0, n = (size_t)w * h; i < n; i++) buf[i] = (unsigned char)grey(buf + i * 3);
    return 0;
}

static int otsu_hist(const long *hist)
{
    long total = 0;
    double sum = 0, sumb = 0, best = -1;
    int t = 0;
    for (int i = 0; i < 256; i++) { total += hist[i]; sum += (double)i * hist[i]; }
    long wb = 0;
    for (int i = 0; i < 256; i++) {
        wb += hist[i];
        if (!wb || wb == total) continue;
        sumb += (double)i * hist[i];
        double mb = sumb / wb, mf = (sum - sumb) / (total - wb);
        double between = (double)wb * (total - wb) * (mb - mf) * (mb - mf);
        if (between > best) { best = between; t = i; }
    }
    return t;
}

/* Otsu threshold of the area x0..x1, y0..y1 of an 8-bit buffer. */
int otsu(const unsigned char *buf, int w, int h, int x0, int y0, int x1, int y1)
{
    long hist[256] = {0};
    if (x1 > w) x1 = w;
    if (y1 > h) y1 = h;
    for (int y = y0 < 0 ? 0 : y0; y < y1; y++)
        for (int x = x0 < 0 ? 0 : x0; x < x1; x++) hist[buf[(size_t)y * w + x]]++;
    return otsu_hist(hist);
}

int toBlackWhite8Bit(unsigned char *buf, int w, int h, int t)
{
    for (size_t i = 0, n = (size_t)w * h; i < n; i++) buf[i] = buf[i] > t ? 255 : 0;
    return 0;
}

/* Background colour: the mean of the most frequent colour cell (32 levels a channel); every pixel
 * within 48 of it becomes white. */
int DelBackColor2(unsigned char *buf, int w, int h)
{
    size_t n = (size_t)w * h;
    int *count = calloc(32768, sizeof(int)), best = 0;
    for (size_t i = 0; i < n; i++) {
        unsigned char *p = buf + i * 3;
        int cell = (p[0] >> 3) << 10 | (p[1] >> 3) << 5 | p[2] >> 3;
        if (++count[cell] > count[best]) best = cell;
    }
    free(count);
    double bg[3] = {0}, m = 0;
    for (size_t i = 0; i < n; i++) {
        unsigned char *p = buf + i * 3;
        if (((p[0] >> 3) << 10 | (p[1] >> 3) << 5 | p[2] >> 3) == best) { bg[0] += p[0]; bg[1] += p[1]; bg[2] += p[2]; m++; }
    }
    for (int c = 0; c < 3; c++) bg[c] /= m;
    for (size_t i = 0; i < n; i++) {
        unsigned char *p = buf + i * 3;
        double d = fabs(p[0] - bg[0]) + fabs(p[1] - bg[1]) + fabs(p[2] - bg[2]);
        if (d < 48) p[0] = p[1] = p[2] = 255;
    }
    return 0;
}

/* The same on an image file in place; 24-bit BMP files only (-1 for any other). */
int DelBackColor(const char *path)
{
    FILE *f = fopen(path, "r+b");
    unsigned char hdr[54];
    int result = -1;
    if (!f) return -1;
    if (fread(hdr, 1, 54, f) == 54 && hdr[0] == 'B' && hdr[1] == 'M' && hdr[28] == 24) {
        int off = hdr[10] | hdr[11] << 8 | hdr[12] << 16 | hdr[13] << 24;
        int w = hdr[18] | hdr[19] << 8 | hdr[20] << 16 | hdr[21] << 24;
        int h = abs(hdr[22] | hdr[23] << 8 | hdr[24] << 16 | hdr[25] << 24);
        int stride = (w * 3 + 3) & ~3;
        unsigned char *rows = malloc((size_t)stride * h), *pix = malloc((size_t)w * h * 3);
        fseek(f, off, SEEK_SET);
        if (fread(rows, 1, (size_t)stride * h, f) == (size_t)stride * h) {
            for (int y = 0; y < h; y++) memcpy(pix + (size_t)y * w * 3, rows + (size_t)y * stride, w * 3);
            DelBackColor2(pix, w, h);
            for (int y = 0; y < h; y++) memcpy(rows + (size_t)y * stride, pix + (size_t)y * w * 3, w * 3);
            fseek(f, off, SEEK_SET);
            fwrite(rows, 1, (size_t)stride * h, f);
            result = 0;
        }
        free(rows);
        free(pix);
    }
    fclose(f);
    return result;
}

/* 去除底灰: greyish pixels (channel spread under gate1) within gate3 of the paper level (the 90th
 * percentile of grey) become white; the other greyish ones are lifted so that the paper level less
 * gate2 maps to white. */
int hgb_qudise(unsigned char *buf, int w, int h, int gate1, int gate2, int gate3)
{
    size_t n = (size_t)w * h;
    long hist[256] = {0}, acc = 0;
    for (size_t i = 0; i < n; i += 7) hist[grey(buf + i * 3)]++;
    long total = 0;
    for (int i = 0; i < 256; i++) total += hist[i];
    int paper = 255;
    for (int i = 0; i < 256; i++) if ((acc += hist[i]) >= total * 9 / 10) { paper = i; break; }
    int top = paper - gate2 > 1 ? paper - gate2 : 1;
    for (size_t i = 0; i < n; i++) {
        unsigned char *p = buf + i * 3;
        int mx = p[0] > p[1] ? (p[0] > p[2] ? p[0] : p[2]) : (p[1] > p[2] ? p[1] : p[2]);
        int mn = p[0] < p[1] ? (p[0] < p[2] ? p[0] : p[2]) : (p[1] < p[2] ? p[1] : p[2]);
        if (mx - mn >= gate1) continue;
        if (grey(p) >= paper - gate3) { p[0] = p[1] = p[2] = 255; continue; }
        for (int c = 0; c < 3; c++) { int v = p[c] * 255 / top; p[c] = v > 255 ? 255 : v; }
    }
    return 0;
}

int get_average(const unsigned char *buf, int w, int h)
{
    double sum = 0;
    size_t n = (size_t)w * h;
    for (size_t i = 0; i < n; i++) sum += grey(buf + i * 3);
    return n ? (int)(sum / n) : 0;
}

/* The page's edge box: the first and last columns (point 0, 1) and rows (point 2, 3) in which more
 * than gate percent of the pixels are brighter than the average ave. All 0 when there is none;
 * returns 1 when a page is found, else -1. */
int biankuang(const unsigned char *buf, int w, int h, int ave, int gate, int *point)
{
    int *cols = calloc(w, sizeof(int)), *rows = calloc(h, sizeof(int));
    for (int y = 0; y < h; y += 2)
        for (int x = 0; x < w; x += 2)
            if (grey(buf + ((size_t)y * w + x) * 3) > ave) { cols[x]++; rows[y]++; }
    int l = -1, r = -1, t = -1, b = -1;
    for (int x = 0; x < w; x += 2) if (cols[x] * 100 > gate * (h / 2)) { if (l < 0) l = x; r = x; }
    for (int y = 0; y < h; y += 2) if (rows[y] * 100 > gate * (w / 2)) { if (t < 0) t = y; b = y; }
    free(cols);
    free(rows);
    point[0] = point[1] = point[2] = point[3] = 0;
    if (l < 0 || t < 0 || r <= l || b <= t) return -1;
    point[0] = l; point[1] = r; point[2] = t; point[3] = b;
    return 1;
}

/* Still frame test: the share (percent) of sampled pixels whose grey changed by more than diff
 * must stay under 100 - range. Returns that share (>= 0) when still, -1 when the picture changed;
 * cur is kept in prev for the next call. */
int CompareBuf(const unsigned char *cur, unsigned char *prev, int w, int h, int diff, int range)
{
    size_t n = (size_t)w * h, changed = 0, seen = 0;
    for (size_t i = 0; i < n; i += 13, seen++)
        if (abs(grey(cur + i * 3) - grey(prev + i * 3)) > diff) changed++;
    memcpy(prev, cur, n * 3);
    int share = seen ? (int)(changed * 100 / seen) : 0;
    return share < 100 - range ? share : -1;
}

int CompareBuf2(const unsigned char *cur, unsigned char *prev, int w, int h, int diff, int range)
{
    return CompareBuf(cur, prev, w, h, diff, range);
}

/* 0 when a page lies under the camera. */
int CheckPaper(const unsigned char *buf, int w, int h)
{
    int point[4];
    return biankuang(buf, w, h, get_average(buf, w, h), 30, point) > 0 ? 0 : -1;
}

/* Page outlines: bright regions (grey above the Otsu threshold of a reduced frame) of at least 2%
 * of the frame, largest first, up to five; each gives its corners top-left, top-right,
 * bottom-right, bottom-left as x,y pairs in out (8 values a page). Returns the count. */
int DetectPages(const unsigned char *buf, int w, int h, int *out)
{
    int s = (w > h ? w : h) / 400 + 1, sw = w / s, sh = h / s;
    unsigned char *g = malloc((size_t)sw * sh);
    int *label = calloc((size_t)sw * sh, sizeof(int)), *stack = malloc(sizeof(int) * (size_t)sw * sh);
    long hist[256] = {0};
    for (int y = 0; y < sh; y++)
        for (int x = 0; x < sw; x++) hist[g[y * sw + x] = grey(buf + ((size_t)y * s * w + x * s) * 3)]++;
    int t = otsu_hist(hist), found = 0;
    struct { long area; int c[8]; } pages[64];
    memset(out, 0, sizeof(int) * 40);
    for (int start = 0, id = 0; start < sw * sh && found < 64; start++) {
        if (g[start] <= t || label[start]) continue;
        long area = 0, tl = 1L << 40, br = -1, tr = -(1L << 40), bl = 1L << 40;
        int c[8] = {0}, top = 0;
        label[start] = ++id;
        stack[top++] = start;
        while (top) {
            int p = stack[--top], x = p % sw, y = p / sw;
            area++;
            if (x + y < tl) { tl = x + y; c[0] = x; c[1] = y; }
            if (x - y > tr) { tr = x - y; c[2] = x; c[3] = y; }
            if (x + y > br) { br = x + y; c[4] = x; c[5] = y; }
            if (x - y < bl) { bl = x - y; c[6] = x; c[7] = y; }
            int nb[4] = {x > 0 ? p - 1 : -1, x < sw - 1 ? p + 1 : -1, y > 0 ? p - sw : -1, y < sh - 1 ? p + sw : -1};
            for (int k = 0; k < 4; k++)
                if (nb[k] >= 0 && g[nb[k]] > t && !label[nb[k]]) { label[nb[k]] = id; stack[top++] = nb[k]; }
        }
        if (area * 50 < (long)sw * sh) continue;
        pages[found].area = area;
        for (int k = 0; k < 8; k++) pages[found].c[k] = c[k] * s + s / 2;
        found++;
    }
    for (int i = 0; i < found; i++)
        for (int j = i + 1; j < found; j++)
            if (pages[j].area > pages[i].area) { __typeof__(pages[0]) x = pages[i]; pages[i] = pages[j]; pages[j] = x; }
    if (found > 5) found = 5;
    for (int i = 0; i < found; i++) memcpy(out + i * 8, pages[i].c, sizeof(int) * 8);
    free(g);
    free(label);
    free(stack);
    return found;
}
