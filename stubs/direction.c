/* Stand-in for the text direction library TextDirection.dll (GetDirectionFromBMP): tesseract's
 * orientation detection on a BMP file in memory. Returns 0 for an upright page and 1, 2 or 3 for
 * a page that needs turning by 270, 180 or 90 degrees clockwise; 0 when nothing is detected. */
#include <tesseract/capi.h>
#include <leptonica/allheaders.h>

int GetDirectionFromBMP(const unsigned char *bmp)
{
    size_t size = bmp[2] | bmp[3] << 8 | bmp[4] << 16 | (size_t)bmp[5] << 24;
    int result = 0, deg = 0;
    float conf = 0, script_conf = 0;
    const char *script = 0;
    PIX *pix = pixReadMemBmp(bmp, size);
    if (!pix) return 0;
    TessBaseAPI *api = TessBaseAPICreate();
    if (TessBaseAPIInit3(api, NULL, "osd") == 0) {
        TessBaseAPISetPageSegMode(api, PSM_OSD_ONLY);
        TessBaseAPISetImage2(api, pix);
        if (TessBaseAPIDetectOrientationScript(api, &deg, &conf, &script, &script_conf)) {
            int turn = (360 - deg) % 360;
            result = turn == 270 ? 1 : turn == 180 ? 2 : turn == 90 ? 3 : 0;
        }
    }
    TessBaseAPIEnd(api);
    TessBaseAPIDelete(api);
    pixDestroy(&pix);
    return result;
}
