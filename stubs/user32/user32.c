/* Stand-in for the Windows user32.dll under Mono on Linux: the one function the program calls,
 * LoadCursorFromFileW. It reads a .cur file (32-bit images) and returns a real X cursor made
 * from the file's image and hot spot, on the library's own display connection. */
#include <stdio.h>
#include <stdlib.h>
#include <stdint.h>
#include <X11/Xlib.h>
#include <X11/Xcursor/Xcursor.h>

static Display *display;

static unsigned read16(const unsigned char *p) { return p[0] | p[1] << 8; }
static uint32_t read32(const unsigned char *p) { return read16(p) | (uint32_t)read16(p + 2) << 16; }

/* The program's Declare passes the path ByVal As String, which VB marks as VBByRefStr: Mono hands
 * that over as a UTF-8 byte string, not UTF-16, whatever the Declare's Unicode says. */
void *LoadCursorFromFileW(const char *path)
{
    unsigned char *data = NULL;
    long size;
    Cursor cursor = 0;
    FILE *file;

    if (!(file = fopen(path, "rb")))
        return NULL;
    fseek(file, 0, SEEK_END);
    size = ftell(file);
    rewind(file);
    if (size > 0 && (data = malloc(size)) && fread(data, 1, size, file) != (size_t)size)
        size = 0;
    fclose(file);

    /* ICONDIR (type 2 = cursor), first ICONDIRENTRY, then a BITMAPINFOHEADER of 32 bits a pixel
     * whose height counts the image and its AND mask; rows run bottom-up in BGRA. */
    if (data && size >= 62 && read16(data + 2) == 2 && read16(data + 4) >= 1) {
        unsigned hotX = read16(data + 10), hotY = read16(data + 12);
        uint32_t offset = read32(data + 18);
        const unsigned char *dib = data + offset;
        if (offset + 40 <= (uint32_t)size && read16(dib + 14) == 32) {
            int width = (int32_t)read32(dib + 4), height = (int32_t)read32(dib + 8) / 2;
            if (width > 0 && height > 0 && offset + 40 + (long)width * height * 4 <= size
                && (display || (display = XOpenDisplay(NULL)))) {
                XcursorImage *image = XcursorImageCreate(width, height);
                for (int y = 0; y < height; y++)
                    for (int x = 0; x < width; x++) {
                        const unsigned char *p = dib + 40 + ((height - 1 - y) * width + x) * 4;
                        unsigned a = p[3];
                        /* Xcursor wants premultiplied ARGB */
                        image->pixels[y * width + x] = a << 24 | (p[2] * a / 255) << 16 | (p[1] * a / 255) << 8 | p[0] * a / 255;
                    }
                image->xhot = hotX < (unsigned)width ? hotX : 0;
                image->yhot = hotY < (unsigned)height ? hotY : 0;
                cursor = XcursorImageLoadCursor(display, image);
                XcursorImageDestroy(image);
                XSync(display, False);
            }
        }
    }
    free(data);
    return (void *)(uintptr_t)cursor;
}
