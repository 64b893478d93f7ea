/* Stand-in for the Windows gdi32.dll under Mono on Linux, with the functions the program calls.
 * Under Mono an HBITMAP (Bitmap.GetHbitmap, Image.FromHbitmap) is a libgdiplus GpBitmap and the
 * HDC of Graphics.GetHdc is a libgdiplus GpGraphics. Memory DCs and brushes are this library's
 * own; bitmaps are GpBitmaps made and read through libgdiplus's flat API. */
#include <stdlib.h>
#include <stdint.h>
#include <string.h>
#include <dlfcn.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <cairo/cairo.h>

/* The start of libgdiplus's GpGraphics: its cairo context and, for a window, the X11 window. */
typedef struct { int backend; cairo_t *ct; void *copy_of_ctm; cairo_matrix_t previous_matrix; Display *display; Drawable drawable; } Graphics;

typedef void GpBitmap;
typedef struct { int X, Y, Width, Height; } GpRect;
/* libgdiplus fills more fields after Scan0 than GDI+ has: room for them. */
typedef struct { unsigned Width, Height; int Stride, PixelFormat; void *Scan0; char more[256]; } BitmapData;
int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, void *scan0, GpBitmap **bitmap);
int GdipDisposeImage(GpBitmap *image);
int GdipGetImageWidth(GpBitmap *image, unsigned *width);
int GdipGetImageHeight(GpBitmap *image, unsigned *height);
int GdipBitmapGetPixel(GpBitmap *bitmap, int x, int y, uint32_t *argb);
int GdipBitmapLockBits(GpBitmap *bitmap, const GpRect *rect, unsigned mode, int format, BitmapData *data);
int GdipBitmapUnlockBits(GpBitmap *bitmap, BitmapData *data);

#define PIXEL_FORMAT_32BPP_ARGB 0x0026200A
#define LOCK_READ 1
#define LOCK_WRITE 2
#define FLOODFILLSURFACE 1
#define CLR_INVALID 0xFFFFFFFF
/* A brush is its colour in the handle: odd, so never the address of a GpBitmap or a DC. */
#define BRUSH_TAG 0x3
#define IS_BRUSH(h) (((uintptr_t)(h) & 0xF) == BRUSH_TAG)
#define WHITE_BRUSH ((void *)((uintptr_t)0xFFFFFF << 4 | BRUSH_TAG))

/* Memory DCs, and the bitmaps that were made here or selected into a DC here. */
typedef struct object { int dc; void *handle, *bitmap, *brush, *bits; struct object *next; } object;
static object *objects;

static object *find(void *handle, int dc)
{
    object *o = objects;
    while (o && !(o->handle == handle && o->dc == dc)) o = o->next;
    return handle ? o : NULL;
}

static object *add(int dc, void *handle)
{
    object *o = calloc(1, sizeof *o);
    o->dc = dc;
    o->handle = handle ? handle : o;
    o->next = objects;
    return objects = o;
}

static void drop(object *gone)
{
    for (object **o = &objects; *o; o = &(*o)->next)
        if (*o == gone) { *o = gone->next; break; }
    free(gone);
}

/* The 1 x 1 bitmap that a new memory DC holds, as Windows' stock bitmap: never deleted. */
static GpBitmap *stock_bitmap(void)
{
    static GpBitmap *stock;
    if (!stock) GdipCreateBitmapFromScan0(1, 1, 0, PIXEL_FORMAT_32BPP_ARGB, NULL, &stock);
    return stock;
}

static int size_of(GpBitmap *bitmap, GpRect *rect)
{
    unsigned width = 0, height = 0;
    if (!bitmap || GdipGetImageWidth(bitmap, &width) || GdipGetImageHeight(bitmap, &height)) return 0;
    rect->X = rect->Y = 0;
    rect->Width = width;
    rect->Height = height;
    return 1;
}

static GpBitmap *bitmap_of(void *hdc)
{
    object *dc = find(hdc, 1);
    return dc ? dc->bitmap : NULL;
}

/* A new memory DC holds the stock bitmap and the white stock brush, which SelectObject hands
 * back when the DC's own objects go in. */
void *CreateCompatibleDC(void *hdc)
{
    object *dc = add(1, NULL);
    dc->bitmap = stock_bitmap();
    dc->brush = WHITE_BRUSH;
    return dc->handle;
}

int DeleteDC(void *hdc)
{
    object *dc = find(hdc, 1);
    if (!dc) return 0;
    drop(dc);
    return 1;
}

void *CreateSolidBrush(int color)
{
    return (void *)((uintptr_t)(uint32_t)color << 4 | BRUSH_TAG);
}

void *SelectObject(void *hdc, void *handle)
{
    object *dc = find(hdc, 1);
    void *old;
    if (!dc || !handle) return NULL;
    if (IS_BRUSH(handle)) {
        old = dc->brush;
        dc->brush = handle;
    } else {
        if (handle != stock_bitmap() && !find(handle, 0)) add(0, handle);
        old = dc->bitmap;
        dc->bitmap = handle;
    }
    return old;
}

int DeleteObject(void *handle)
{
    object *bitmap = find(handle, 0);
    if (IS_BRUSH(handle) || handle == stock_bitmap()) return 1;
    if (!bitmap) return 0;
    /* As in Windows, a bitmap that is still selected into a DC is not deleted. */
    for (object *o = objects; o; o = o->next)
        if (o->dc && o->bitmap == handle) return 0;
    GdipDisposeImage(bitmap->handle);
    free(bitmap->bits);
    drop(bitmap);
    return 1;
}

void *CreateDIBSection(void *hdc, const int32_t *header, int usage, void **bits, int section, int offset)
{
    int width = header[1], height = abs(header[2]);
    void *scan0 = calloc((size_t)width * height, 4);
    GpBitmap *bitmap = NULL;
    if (!scan0 || GdipCreateBitmapFromScan0(width, height, width * 4, PIXEL_FORMAT_32BPP_ARGB, scan0, &bitmap)) {
        free(scan0);
        return NULL;
    }
    add(0, bitmap)->bits = scan0;
    if (bits) *bits = scan0;
    return bitmap;
}

int GdiFlush(void)
{
    return 1;
}

int GetPixel(void *hdc, int x, int y)
{
    uint32_t argb;
    if (GdipBitmapGetPixel(bitmap_of(hdc), x, y, &argb)) return CLR_INVALID;
    return (argb >> 16 & 0xFF) | (argb & 0xFF00) | (argb & 0xFF) << 16;
}

/* A window's DC reads what is on screen in the window's area, as Windows does: overlapping
 * controls included. Under X11 each control is a window of its own, so the pixels come from the
 * root window, which holds them all. */
static int copy_screen(Graphics *dest, int x, int y, int width, int height, Graphics *src, int xsrc, int ysrc)
{
    Window root = DefaultRootWindow(src->display), child;
    XWindowAttributes screen;
    cairo_surface_t *pixels;
    XImage *image;
    int rx, ry, copied;

    XTranslateCoordinates(src->display, src->drawable, root, xsrc, ysrc, &rx, &ry, &child);
    XGetWindowAttributes(src->display, root, &screen);
    if (rx < 0) { x -= rx; width += rx; rx = 0; }
    if (ry < 0) { y -= ry; height += ry; ry = 0; }
    if (width > screen.width - rx) width = screen.width - rx;
    if (height > screen.height - ry) height = screen.height - ry;
    if (width <= 0 || height <= 0) return 1;
    if (!(image = XGetImage(src->display, root, rx, ry, width, height, AllPlanes, ZPixmap))) return 0;
    if ((copied = image->bits_per_pixel == 32)) {
        pixels = cairo_image_surface_create_for_data((unsigned char *)image->data, CAIRO_FORMAT_RGB24, width, height, image->bytes_per_line);
        cairo_save(dest->ct);
        cairo_set_operator(dest->ct, CAIRO_OPERATOR_SOURCE);
        cairo_set_source_surface(dest->ct, pixels, x, y);
        cairo_rectangle(dest->ct, x, y, width, height);
        cairo_fill(dest->ct);
        cairo_restore(dest->ct);
        cairo_surface_destroy(pixels);
    }
    XDestroyImage(image);
    return copied;
}

int BitBlt(void *hdest, int x, int y, int width, int height, void *hsrc, int xsrc, int ysrc, int rop)
{
    GpBitmap *dest = bitmap_of(hdest), *src = bitmap_of(hsrc);
    GpRect d, s;
    BitmapData in, out;

    if (!find(hdest, 1) && !find(hsrc, 1) && ((Graphics *)hsrc)->drawable)
        return copy_screen(hdest, x, y, width, height, hsrc, xsrc, ysrc);
    if (!find(hdest, 1) || !find(hsrc, 1)) {
        /* Not two memory DCs of this library: libgdiplus copies between its own HDCs. */
        static int (*gdiplus_bitblt)(void *, int, int, int, int, void *, int, int, int);
        if (!gdiplus_bitblt) gdiplus_bitblt = dlsym(dlopen("libgdiplus.so.0", RTLD_LAZY), "BitBlt");
        return gdiplus_bitblt ? gdiplus_bitblt(hdest, x, y, width, height, hsrc, xsrc, ysrc, rop) : 0;
    }
    if (!size_of(dest, &d) || !size_of(src, &s)) return 0;
    /* Clip the copy to both bitmaps. */
    if (x < 0) { xsrc -= x; width += x; x = 0; }
    if (y < 0) { ysrc -= y; height += y; y = 0; }
    if (xsrc < 0) { x -= xsrc; width += xsrc; xsrc = 0; }
    if (ysrc < 0) { y -= ysrc; height += ysrc; ysrc = 0; }
    if (width > d.Width - x) width = d.Width - x;
    if (width > s.Width - xsrc) width = s.Width - xsrc;
    if (height > d.Height - y) height = d.Height - y;
    if (height > s.Height - ysrc) height = s.Height - ysrc;
    if (width <= 0 || height <= 0) return 1;

    d = (GpRect){ x, y, width, height };
    s = (GpRect){ xsrc, ysrc, width, height };
    if (GdipBitmapLockBits(src, &s, LOCK_READ, PIXEL_FORMAT_32BPP_ARGB, &in)) return 0;
    if (GdipBitmapLockBits(dest, &d, LOCK_WRITE, PIXEL_FORMAT_32BPP_ARGB, &out)) {
        GdipBitmapUnlockBits(src, &in);
        return 0;
    }
    for (int row = 0; row < height; row++)
        memcpy((char *)out.Scan0 + row * out.Stride, (char *)in.Scan0 + row * in.Stride, width * 4);
    GdipBitmapUnlockBits(dest, &out);
    GdipBitmapUnlockBits(src, &in);
    return 1;
}

/* Sets every pixel connected to (x, y) that has the colour color to the colour of the selected
 * brush, one row span at a time from a stack of seeds. */
int ExtFloodFill(void *hdc, int x, int y, int color, int type)
{
    object *dc = find(hdc, 1);
    GpRect r;
    BitmapData data;
    uint32_t target, fill;
    int *stack, top = 0, capacity = 4096;

    if (type != FLOODFILLSURFACE || !dc || !dc->brush || !size_of(dc->bitmap, &r)) return 0;
    if (x < 0 || y < 0 || x >= r.Width || y >= r.Height) return 0;
    target = (color & 0xFF) << 16 | (color & 0xFF00) | (color >> 16 & 0xFF);
    color = (uint32_t)((uintptr_t)dc->brush >> 4);
    fill = 0xFF000000 | (color & 0xFF) << 16 | (color & 0xFF00) | (color >> 16 & 0xFF);
    if (GdipBitmapLockBits(dc->bitmap, &r, LOCK_READ | LOCK_WRITE, PIXEL_FORMAT_32BPP_ARGB, &data)) return 0;

#define AT(px, py) ((uint32_t *)((char *)data.Scan0 + (py) * data.Stride))[px]
#define MATCH(px, py) ((AT(px, py) & 0xFFFFFF) == target)
    if (!MATCH(x, y)) {
        GdipBitmapUnlockBits(dc->bitmap, &data);
        return 0;
    }
    if ((fill & 0xFFFFFF) != target && (stack = malloc(capacity * sizeof *stack))) {
        stack[top++] = x;
        stack[top++] = y;
        while (top) {
            int sy = stack[--top], sx = stack[--top], left = sx, right = sx;
            if (!MATCH(sx, sy)) continue;
            while (left > 0 && MATCH(left - 1, sy)) left--;
            while (right < r.Width - 1 && MATCH(right + 1, sy)) right++;
            for (int px = left; px <= right; px++) AT(px, sy) = fill;
            /* Seed each run of matching pixels in the rows above and below. */
            for (int ny = sy - 1; ny <= sy + 1; ny += 2) {
                if (ny < 0 || ny >= r.Height) continue;
                for (int px = left; px <= right; px++) {
                    if (!MATCH(px, ny) || (px > left && MATCH(px - 1, ny))) continue;
                    if (top + 2 > capacity) {
                        int *grown = realloc(stack, (capacity *= 2) * sizeof *stack);
                        if (!grown) { top = 0; break; }
                        stack = grown;
                    }
                    stack[top++] = px;
                    stack[top++] = ny;
                }
            }
        }
        free(stack);
    }
    GdipBitmapUnlockBits(dc->bitmap, &data);
    return 1;
}
