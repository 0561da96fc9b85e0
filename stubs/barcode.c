/* Stand-in for the barcode reader BarcodeRecog.dll (skRecogBarcodeImage): the first barcode in a
 * 24-bit BGR frame, read by zbar, written as "TEXT:TYPE" with a closing zero (at most 1024 bytes). */
#include <zbar.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

int skRecogBarcodeImage(const unsigned char *bgr, int w, int h, char *out)
{
    unsigned char *y8 = malloc((size_t)w * h);
    int found = 0;
    for (size_t i = 0, n = (size_t)w * h; i < n; i++)
        y8[i] = (unsigned char)((bgr[i * 3] * 114 + bgr[i * 3 + 1] * 587 + bgr[i * 3 + 2] * 299) / 1000);
    zbar_image_scanner_t *scanner = zbar_image_scanner_create();
    zbar_image_scanner_set_config(scanner, 0, ZBAR_CFG_ENABLE, 1);
    zbar_image_t *image = zbar_image_create();
    zbar_image_set_format(image, zbar_fourcc('Y', '8', '0', '0'));
    zbar_image_set_size(image, w, h);
    zbar_image_set_data(image, y8, (unsigned long)w * h, NULL);
    out[0] = 0;
    if (zbar_scan_image(scanner, image) > 0) {
        const zbar_symbol_t *symbol = zbar_image_first_symbol(image);
        snprintf(out, 1024, "%s:%s", zbar_symbol_get_data(symbol), zbar_get_symbol_name(zbar_symbol_get_type(symbol)));
        found = 1;
    }
    zbar_image_destroy(image);
    zbar_image_scanner_destroy(scanner);
    free(y8);
    return found;
}
