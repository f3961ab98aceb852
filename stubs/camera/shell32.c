/* Stand-in for Windows' shell32.dll (not on this machine): only ExtractIconExA, which
 * frmDSPupgrade and frmCustomMsgBox call for button icons. It answers with blank 32x32 (large)
 * and 16x16 (small) icons. Under Mono an icon handle is a libgdiplus image (Icon.FromHandle
 * clones it with GdipCreateBitmapFromHICON), so the blanks are made there. */
#include <stdint.h>
#include <stddef.h>

int GdipCreateBitmapFromScan0(int w, int h, int stride, int format, void *scan0, void **bitmap);

#define PIXEL_FORMAT_32BPP_ARGB 0x26200A

static void *blank(int size)
{
    void *bmp = NULL;
    return GdipCreateBitmapFromScan0(size, size, 0, PIXEL_FORMAT_32BPP_ARGB, NULL, &bmp) == 0 ? bmp : NULL;
}

int ExtractIconExA(const char *file, int32_t index, void **large, void **small, int32_t n)
{
    (void)file; (void)index;
    if (n < 1) return 0;
    if (large) *large = blank(32);
    if (small) *small = blank(16);
    return (large && *large) || (small && *small) ? 1 : 0;
}
