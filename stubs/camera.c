/* Stand-in for the document camera's vendor library KHCAPDLL.dll (a device, not rebuilt).
 * Two devices: 0 is the main camera (3264*2448 down to 640*480), 1 the secondary (640*480,
 * 320*240). Each open device sends 24-bit BGR frames, top row first, about ten a second on its
 * own thread, to the callback the program registers. The picture is the 24-bit BMP file named by
 * VELROTRO_CAM0_BMP / VELROTRO_CAM1_BMP (re-read when it changes), scaled to the open size;
 * without it a drawn scene: a white page turned a few degrees, with dark text lines, on a darker
 * desk. Brightness (property 0) and exposure (control 4) change the pixels. Focus and the
 * settings page do nothing. Its device ID is its own and is not one the program lists. */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <math.h>
#include <unistd.h>
#include <sys/stat.h>

typedef void (*frame_cb)(unsigned char *ptr, int w, int h);

static const int sizes[2][6][2] = {
    {{3264, 2448}, {2592, 1944}, {2048, 1536}, {1600, 1200}, {1280, 960}, {640, 480}},
    {{640, 480}, {320, 240}}};
static const int size_count[2] = {6, 2};

typedef struct {
    pthread_t thread;
    volatile int running;
    int id, w, h;
    frame_cb cb;
    unsigned char *scene, *frame;
    time_t scene_mtime;
    char scene_path[4096];
} device;

static device devs[2];
static int brightness = 0, exposure = -6;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

int CAMAPI_CameraCount(void) { return 2; }
int CAM_GetDevCount(void) { return 2; }

int CAMAPI_CameraName(int i, char *buf, int len)
{
    if (i < 0 || i > 1 || len <= 0) return -1;
    snprintf(buf, len, i == 0 ? "Document Camera (stand-in)" : "Second Camera (stand-in)");
    return 0;
}

/* Triples of format, width and height; format 2 is MJPG. */
int CAM_EnumFormat(int id, int *formats, unsigned char *buf)
{
    (void)buf;
    if (id < 0 || id > 1) return 0;
    for (int i = 0; i < size_count[id]; i++) {
        formats[i * 3] = 2;
        formats[i * 3 + 1] = sizes[id][i][0];
        formats[i * 3 + 2] = sizes[id][i][1];
    }
    return size_count[id];
}

int CAM_GetDevPID(int id, unsigned char *buf)
{
    if (id < 0 || id > 1) { buf[0] = 0; return 0; }
    memcpy(buf, id == 0 ? "5ca1ab1e" : "5ca1ab1f", 9);
    return 8;
}

int CAM_ProGetA(int prop, int *min, int *max, int *step, int *def, int *cur, int *autoflag)
{
    if (prop != 0) return -1;
    *min = -64; *max = 64; *step = 1; *def = 0; *cur = brightness; *autoflag = 0;
    return 0;
}

int CAM_ProSetA(int prop, int value, int flag)
{
    (void)flag;
    if (prop != 0) return -1;
    brightness = value < -64 ? -64 : value > 64 ? 64 : value;
    return 0;
}

int CAM_CtlGetA(int ctl, int *min, int *max, int *step, int *def, int *cur, int *autoflag)
{
    if (ctl != 4) return -1;
    *min = -11; *max = -2; *step = 1; *def = -6; *cur = exposure; *autoflag = 0;
    return 0;
}

int CAM_CtlSetA(int ctl, int value, int flag)
{
    if (ctl != 4) return -1;
    exposure = flag == 1 ? -6 : value < -11 ? -11 : value > -2 ? -2 : value;
    return 0;
}

int CAM_FocusA(void) { return 0; }
int CAM_SettingsA(void *owner) { (void)owner; return 0; }
int CAM_SettingsB(void *owner) { (void)owner; return 0; }

/* A buffer the program keeps frames in; it lives until the program ends. */
void *getbuf(int size) { return calloc(1, size > 0 ? size : 1); }

static int load_bmp(const char *path, device *d)
{
    FILE *f = fopen(path, "rb");
    if (!f) return 0;
    unsigned char hdr[54];
    int ok = 0;
    if (fread(hdr, 1, 54, f) == 54 && hdr[0] == 'B' && hdr[1] == 'M' && hdr[28] == 24) {
        int off = hdr[10] | hdr[11] << 8 | hdr[12] << 16 | hdr[13] << 24;
        int bw = hdr[18] | hdr[19] << 8 | hdr[20] << 16 | hdr[21] << 24;
        int bh = hdr[22] | hdr[23] << 8 | hdr[24] << 16 | hdr[25] << 24;
        int topdown = bh < 0;
        if (topdown) bh = -bh;
        int stride = (bw * 3 + 3) & ~3;
        unsigned char *pix = malloc((size_t)stride * bh);
        fseek(f, off, SEEK_SET);
        if (bw > 0 && bh > 0 && fread(pix, 1, (size_t)stride * bh, f) == (size_t)stride * bh) {
            for (int y = 0; y < d->h; y++) {
                int sy = y * bh / d->h;
                unsigned char *row = pix + (size_t)stride * (topdown ? sy : bh - 1 - sy);
                for (int x = 0; x < d->w; x++)
                    memcpy(d->scene + ((size_t)y * d->w + x) * 3, row + (x * bw / d->w) * 3, 3);
            }
            ok = 1;
        }
        free(pix);
    }
    fclose(f);
    return ok;
}

static void draw_scene(device *d)
{
    int w = d->w, h = d->h;
    double a = (d->id == 0 ? 4.0 : -3.0) * M_PI / 180, c = cos(a), s = sin(a);
    double pw = w * 0.56, ph = h * 0.74, cx = w / 2.0, cy = h / 2.0;
    for (int y = 0; y < h; y++)
        for (int x = 0; x < w; x++) {
            unsigned char *p = d->scene + ((size_t)y * w + x) * 3;
            double u = (x - cx) * c + (y - cy) * s, v = -(x - cx) * s + (y - cy) * c;
            if (fabs(u) < pw / 2 && fabs(v) < ph / 2) {
                double lu = (u + pw / 2) / pw, lv = (v + ph / 2) / ph;
                int line = (int)(lv * 24);
                int text = lu > 0.1 && lu < (line % 5 == 4 ? 0.55 : 0.9) && lv > 0.08 && lv < 0.92 &&
                           fmod(lv * 24, 1.0) > 0.35 && fmod(lv * 24, 1.0) < 0.7 &&
                           fmod(lu * 60 + line, 1.0) < 0.8;
                p[0] = p[1] = p[2] = text ? 40 : 245;
            } else if (d->id == 0) {
                p[0] = 40; p[1] = 60; p[2] = 80;
            } else {
                p[0] = 90; p[1] = 60; p[2] = 40;
            }
        }
}

static void refresh_scene(device *d)
{
    char name[32];
    snprintf(name, sizeof name, "VELROTRO_CAM%d_BMP", d->id);
    const char *path = getenv(name);
    struct stat st;
    if (path && *path && stat(path, &st) == 0) {
        if ((st.st_mtime != d->scene_mtime || strcmp(path, d->scene_path)) && load_bmp(path, d)) {
            d->scene_mtime = st.st_mtime;
            snprintf(d->scene_path, sizeof d->scene_path, "%s", path);
        }
        return;
    }
    d->scene_path[0] = 0;
    if (d->scene_mtime != 1) { draw_scene(d); d->scene_mtime = 1; }
}

static void *run(void *arg)
{
    device *d = arg;
    unsigned char lut[256];
    while (d->running) {
        refresh_scene(d);
        double gain = pow(2.0, (exposure + 6) / 3.0);
        for (int i = 0; i < 256; i++) {
            double v = i * gain + brightness * 2;
            lut[i] = v < 0 ? 0 : v > 255 ? 255 : (unsigned char)v;
        }
        size_t n = (size_t)d->w * d->h * 3;
        for (size_t i = 0; i < n; i++) d->frame[i] = lut[d->scene[i]];
        if (d->running) d->cb(d->frame, d->w, d->h);
        usleep(100000);
    }
    return NULL;
}

static void close_device(device *d)
{
    pthread_mutex_lock(&lock);
    if (d->running) {
        d->running = 0;
        pthread_join(d->thread, NULL);
        free(d->scene);
        free(d->frame);
    }
    pthread_mutex_unlock(&lock);
}

static int open_device(device *d, int id, int w, int h, frame_cb cb)
{
    int found = 0;
    if (id < 0 || id > 1 || !cb) return -1;
    for (int i = 0; i < size_count[id]; i++)
        if (sizes[id][i][0] == w && sizes[id][i][1] == h) found = 1;
    if (!found) return -2;
    close_device(d);
    pthread_mutex_lock(&lock);
    d->id = id; d->w = w; d->h = h; d->cb = cb; d->scene_mtime = 0;
    d->scene = malloc((size_t)w * h * 3);
    d->frame = malloc((size_t)w * h * 3);
    d->running = 1;
    pthread_create(&d->thread, NULL, run, d);
    pthread_mutex_unlock(&lock);
    return 0;
}

int OpenDeviceA(int id, int mode, int w, int h, frame_cb cb) { (void)mode; return open_device(&devs[0], id, w, h, cb); }
int OpenDeviceB(int id, int mode, int w, int h, frame_cb cb) { (void)mode; return open_device(&devs[1], id, w, h, cb); }
void CloseDeviceA(void) { close_device(&devs[0]); }
void CloseDeviceB(void) { close_device(&devs[1]); }
