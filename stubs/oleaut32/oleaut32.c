/* Stand-in for Windows' oleaut32.dll, for the one export the publish tool (BraviTo) calls:
   OleSavePictureFile(picture, BSTR file name). Built by the build (stubs/Inventor/Inventor.vbproj)
   with gcc as liboleaut32.so into the add-in folder, where Mono finds it for "oleaut32.dll".
   The Inventor stand-in's thumbnails are blank placeholders and nothing is rendered here: the
   picture is written as a blank (white) 120 x 120 bitmap. No picture gives E_POINTER.
   Mono's BSTR is UTF-16; the name is written as UTF-8, its '\' as '/' (as MONO_IOMAP does). */
#include <stdint.h>
#include <stdio.h>
#include <string.h>

#define S_OK 0
#define E_POINTER ((int32_t)0x80004003)
#define CTL_E_PATHFILEACCESSERROR ((int32_t)0x800A004B)
#define SIDE 120

static void put32(uint8_t *p, uint32_t v) { p[0] = v; p[1] = v >> 8; p[2] = v >> 16; p[3] = v >> 24; }

int32_t OleSavePictureFile(void *picture, const uint16_t *file)
{
    char path[4096];
    size_t n = 0;
    if (picture == NULL) return E_POINTER;
    for (; file != NULL && *file && n < sizeof path - 5; file++) {
        uint32_t c = *file;
        if (c >= 0xD800 && c < 0xDC00 && file[1] >= 0xDC00 && file[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++file - 0xDC00);
        if (c == '\\') c = '/';
        if (c < 0x80) path[n++] = c;
        else {
            int k = c < 0x800 ? 1 : c < 0x10000 ? 2 : 3;
            path[n++] = (0xF0 << (3 - k)) | (c >> (6 * k));
            while (k--) path[n++] = 0x80 | ((c >> (6 * k)) & 0x3F);
        }
    }
    path[n] = 0;

    /* BITMAPFILEHEADER and BITMAPINFOHEADER, 24 bits a pixel, little-endian. */
    uint8_t head[54] = {'B', 'M'}, row[SIDE * 3];
    put32(head + 2, sizeof head + sizeof row * SIDE);
    put32(head + 10, sizeof head);
    put32(head + 14, 40);
    put32(head + 18, SIDE);
    put32(head + 22, SIDE);
    head[26] = 1;
    head[28] = 24;
    put32(head + 34, sizeof row * SIDE);
    put32(head + 38, 3780);
    put32(head + 42, 3780);
    memset(row, 0xFF, sizeof row);

    FILE *f = fopen(path, "wb");
    if (f == NULL) return CTL_E_PATHFILEACCESSERROR;
    fwrite(head, 1, sizeof head, f);
    for (int y = 0; y < SIDE; y++) fwrite(row, 1, sizeof row, f);
    return fclose(f) == 0 ? S_OK : CTL_E_PATHFILEACCESSERROR;
}
