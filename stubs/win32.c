/*
 * Stand-in for Windows' user32, gdi32, kernel32 and winmm DLLs on the X display, for the
 * JRcapzure and sound Declare calls run under Mono. Only the called functions are here.
 * Window handles are X window ids (Mono's Control.Handle); DC and bitmap handles are small
 * integers, as the code declares them As Integer. It also stands in for gdiplus's
 * GdipCreateBitmapFromHBITMAP, so Image.FromHbitmap takes these bitmap handles; every other
 * gdiplus call reaches libgdiplus, which this library links.
 */
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <X11/extensions/Xfixes.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct { int32_t x, y; } POINT;
typedef struct { int32_t cbSize, flags, hCursor; POINT ptScreenPos; } CURSORINFO;
typedef struct { int32_t fIcon, xHotspot, yHotspot, hbmMask, hbmColor; } ICONINFO;

enum { FREE, WINDOW_DC, MEMORY_DC, BITMAP };
typedef struct {
    int kind;
    Window window;      /* WINDOW_DC */
    int frame;          /* WINDOW_DC: from GetWindowDC, so its origin is the frame's */
    int bitmap;         /* MEMORY_DC: the selected bitmap's handle */
    int width, height;  /* BITMAP */
    uint32_t *bits;     /* BITMAP: 0xFFRRGGBB, top row first */
} Object;

#define MAX(a, b) ((a) > (b) ? (a) : (b))
#define MIN(a, b) ((a) < (b) ? (a) : (b))
#define MAX_OBJECTS 1024
#define STOCK_BITMAP 1  /* the 1x1 bitmap a new memory DC holds; never deleted */
static Object objects[MAX_OBJECTS];
static Display *display;
static int x_error;
static int (*mono_error_handler)(Display *, XErrorEvent *);

static int on_x_error(Display *d, XErrorEvent *e)
{
    if (d == display) {
        x_error = 1;
        return 0;
    }
    return mono_error_handler ? mono_error_handler(d, e) : 0;
}

static Display *open_display(void)
{
    if (!display && (display = XOpenDisplay(NULL)))
        mono_error_handler = XSetErrorHandler(on_x_error);
    return display;
}

static Object *get(int handle, int kind)
{
    if (handle < 1 || handle > MAX_OBJECTS || objects[handle - 1].kind != kind)
        return NULL;
    return &objects[handle - 1];
}

static int add(Object o)
{
    for (int i = STOCK_BITMAP; i < MAX_OBJECTS; i++)
        if (objects[i].kind == FREE) {
            objects[i] = o;
            return i + 1;
        }
    return 0;
}

/* A new bitmap is opaque black. */
static uint32_t *new_bits(int width, int height)
{
    uint32_t *bits = malloc((size_t)width * height * sizeof(uint32_t));
    for (size_t i = 0; bits && i < (size_t)width * height; i++)
        bits[i] = 0xFF000000;
    return bits;
}

/* The property's first long values, or NULL; XFree the result. */
static long *get_property(Window w, const char *name, unsigned long count)
{
    Atom type;
    int format;
    unsigned long items, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(display, w, XInternAtom(display, name, False), 0, count, False,
                           AnyPropertyType, &type, &format, &items, &after, &data) != Success ||
        !data || format != 32 || items < count) {
        if (data)
            XFree(data);
        return NULL;
    }
    return (long *)data;
}

/* The window's place on the root window and its size; 0 when it is no window. With frame, the
 * window manager's frame (title bar and borders) is counted in, as in a Windows window rect. */
static int window_geometry(Window w, int frame, int *x, int *y, int *width, int *height)
{
    XWindowAttributes a;
    Window child;
    long *extents;
    Display *d = open_display();
    x_error = 0;
    if (!d || !XGetWindowAttributes(d, w, &a) || x_error)
        return 0;
    XTranslateCoordinates(d, w, a.root, 0, 0, x, y, &child);
    XSync(d, False);
    *width = a.width;
    *height = a.height;
    if (frame && (extents = get_property(w, "_NET_FRAME_EXTENTS", 4))) {
        *x -= extents[0];
        *y -= extents[2];
        *width += extents[0] + extents[1];
        *height += extents[2] + extents[3];
        XFree(extents);
    }
    return !x_error;
}

/* ---- kernel32 ---- */

void Sleep(uint32_t milliseconds)
{
    struct timespec t = { milliseconds / 1000, (long)(milliseconds % 1000) * 1000000 };
    nanosleep(&t, NULL);
}

/* ---- winmm: no sound device here, so a WAV image in memory is accepted and not played ---- */

int PlaySound(const unsigned char *data, void *module, int flags)
{
    (void)module; (void)flags;
    return data && !memcmp(data, "RIFF", 4) && !memcmp(data + 8, "WAVE", 4);
}

/* ---- user32 ---- */

int GetDesktopWindow(void)
{
    Display *d = open_display();
    return d ? (int)DefaultRootWindow(d) : 0;
}

/* The window manager's active window; without one, the topmost viewable top-level window that
 * is no menu or other popup (override-redirect). */
int GetForegroundWindow(void)
{
    Window root, parent, *children, found = 0;
    unsigned int count;
    long *active;
    Display *d = open_display();
    if (d && (active = get_property(DefaultRootWindow(d), "_NET_ACTIVE_WINDOW", 1))) {
        found = (Window)active[0];
        XFree(active);
    }
    if (found || !d || !XQueryTree(d, DefaultRootWindow(d), &root, &parent, &children, &count))
        return (int)found;
    for (int i = (int)count - 1; i >= 0 && !found; i--) {
        XWindowAttributes a;
        if (XGetWindowAttributes(d, children[i], &a) && a.map_state == IsViewable &&
            a.class == InputOutput && !a.override_redirect)
            found = children[i];
    }
    if (children)
        XFree(children);
    return (int)found;
}

int GetWindowRect(int hwnd, RECT *r)
{
    int x, y, w, h;
    if (!window_geometry(hwnd, 1, &x, &y, &w, &h))
        return 0;
    r->left = x; r->top = y; r->right = x + w; r->bottom = y + h;
    return 1;
}

int GetClientRect(int hwnd, RECT *r)
{
    int x, y, w, h;
    if (!window_geometry(hwnd, 0, &x, &y, &w, &h))
        return 0;
    r->left = 0; r->top = 0; r->right = w; r->bottom = h;
    return 1;
}

int ClientToScreen(int hwnd, POINT *p)
{
    int x, y, w, h;
    if (!window_geometry(hwnd, 0, &x, &y, &w, &h))
        return 0;
    p->x += x;
    p->y += y;
    return 1;
}

static int window_dc(int hwnd, int frame)
{
    Object o = { WINDOW_DC, (Window)hwnd, frame };
    return open_display() ? add(o) : 0;
}

int GetWindowDC(int hwnd)
{
    return window_dc(hwnd, 1);
}

int GetDC(int hwnd)
{
    return window_dc(hwnd, 0);
}

int ReleaseDC(int hwnd, int hdc)
{
    Object *o = get(hdc, WINDOW_DC);
    if (!o || o->window != (Window)hwnd)
        return 0;
    o->kind = FREE;
    return 1;
}

int GetCursorInfo(CURSORINFO *info)
{
    Window root, child;
    int x, y, wx, wy;
    unsigned int mask;
    XFixesCursorImage *cursor;
    Display *d = open_display();
    if (!d || info->cbSize != sizeof(CURSORINFO))
        return 0;
    XQueryPointer(d, DefaultRootWindow(d), &root, &child, &x, &y, &wx, &wy, &mask);
    cursor = XFixesGetCursorImage(d);
    info->flags = cursor ? 1 : 0;  /* CURSOR_SHOWING */
    info->hCursor = cursor ? (int)(cursor->cursor_serial | 1) : 0;  /* its serial, never 0 */
    info->ptScreenPos.x = x;
    info->ptScreenPos.y = y;
    if (cursor)
        XFree(cursor);
    return 1;
}

int CreateCompatibleBitmap(int hdc, int width, int height);

/* The pointer's hotspot, and new bitmaps that the caller deletes: the AND mask (white where the
 * pointer is see-through) and the colour image. */
int GetIconInfo(int icon, ICONINFO *info)
{
    Object *mask, *color;
    XFixesCursorImage *cursor;
    if (!icon || !(cursor = XFixesGetCursorImage(open_display())))
        return 0;
    info->fIcon = 0;  /* a cursor */
    info->xHotspot = cursor->xhot;
    info->yHotspot = cursor->yhot;
    info->hbmMask = CreateCompatibleBitmap(0, cursor->width, cursor->height);
    info->hbmColor = CreateCompatibleBitmap(0, cursor->width, cursor->height);
    mask = get(info->hbmMask, BITMAP);
    color = get(info->hbmColor, BITMAP);
    for (int i = 0; mask && color && i < cursor->width * cursor->height; i++) {
        color->bits[i] |= (uint32_t)cursor->pixels[i];
        if (!(cursor->pixels[i] >> 24))
            mask->bits[i] = 0xFFFFFFFF;
    }
    XFree(cursor);
    return 1;
}

/* Draws the pointer's current image, its top-left corner at (x, y), over the DC's bitmap. */
int DrawIconEx(int hdc, int x, int y, int icon, int cx, int cy, int step, int brush, int flags)
{
    Object *dc = get(hdc, MEMORY_DC), *b;
    XFixesCursorImage *cursor;
    (void)cx; (void)cy; (void)step; (void)brush; (void)flags;
    if (!dc || !icon || !(b = get(dc->bitmap, BITMAP)) || !(cursor = XFixesGetCursorImage(open_display())))
        return 0;
    for (int j = 0; j < cursor->height; j++)
        for (int i = 0; i < cursor->width; i++) {
            int bx = x + i, by = y + j;
            uint32_t src = (uint32_t)cursor->pixels[j * cursor->width + i], *dst, out = 0xFF000000;
            unsigned int alpha = src >> 24;
            if (bx < 0 || by < 0 || bx >= b->width || by >= b->height || !alpha)
                continue;
            dst = &b->bits[by * b->width + bx];
            /* The cursor's pixels are premultiplied ARGB. */
            for (int shift = 0; shift < 24; shift += 8)
                out |= ((((src >> shift) & 255) + ((*dst >> shift) & 255) * (255 - alpha) / 255) & 255) << shift;
            *dst = out;
        }
    XFree(cursor);
    return 1;
}

/* ---- gdi32 ---- */

int GetDeviceCaps(int hdc, int index)
{
    (void)hdc;
    return index == 38 ? 1 : 0;  /* RASTERCAPS: RC_BITBLT, no RC_PALETTE; true colour */
}

int CreateCompatibleDC(int hdc)
{
    Object o = { MEMORY_DC, 0, 0, STOCK_BITMAP };
    (void)hdc;
    if (objects[STOCK_BITMAP - 1].kind == FREE)
        objects[STOCK_BITMAP - 1] = (Object){ BITMAP, 0, 0, 0, 1, 1, new_bits(1, 1) };
    return add(o);
}

int CreateCompatibleBitmap(int hdc, int width, int height)
{
    Object o = { BITMAP };
    (void)hdc;
    /* As on Windows, a zero size gives a 1x1 bitmap. */
    o.width = width > 0 && height > 0 ? width : 1;
    o.height = width > 0 && height > 0 ? height : 1;
    if (!(o.bits = new_bits(o.width, o.height)))
        return 0;
    return add(o);
}

int SelectObject(int hdc, int object)
{
    Object *dc = get(hdc, MEMORY_DC);
    int previous;
    if (!dc || !get(object, BITMAP))
        return 0;
    previous = dc->bitmap;
    dc->bitmap = object;
    return previous;
}

int DeleteDC(int hdc)
{
    Object *dc = get(hdc, MEMORY_DC);
    if (!dc)
        return 0;
    dc->kind = FREE;
    return 1;
}

int DeleteObject(int object)
{
    Object *b = get(object, BITMAP);
    if (!b || object == STOCK_BITMAP)
        return 0;
    free(b->bits);
    b->kind = FREE;
    return 1;
}

/* SRCCOPY from a window DC into a memory DC's bitmap. The screen's pixels are read inside the
 * source window's bounds; what lies outside the window or the screen stays as it was. */
int BitBlt(int hdcDest, int xDest, int yDest, int width, int height, int hdcSrc, int xSrc, int ySrc, int rop)
{
    Object *dc = get(hdcDest, MEMORY_DC), *src = get(hdcSrc, WINDOW_DC), *b;
    int wx, wy, ww, wh, sx, sy, left, top, right, bottom;  /* sx, sy: the source corner on the root */
    XImage *image;
    if (!dc || !src || rop != 0xCC0020 || !(b = get(dc->bitmap, BITMAP)) ||
        !window_geometry(src->window, src->frame, &wx, &wy, &ww, &wh))
        return 0;
    sx = wx + xSrc;
    sy = wy + ySrc;
    left = MAX(MAX(sx, wx), 0);
    top = MAX(MAX(sy, wy), 0);
    right = MIN(MIN(sx + width, wx + ww), DisplayWidth(display, DefaultScreen(display)));
    bottom = MIN(MIN(sy + height, wy + wh), DisplayHeight(display, DefaultScreen(display)));
    if (right <= left || bottom <= top)
        return 1;
    image = XGetImage(display, DefaultRootWindow(display), left, top, right - left, bottom - top, AllPlanes, ZPixmap);
    if (!image)
        return 0;
    for (int y = top; y < bottom; y++)
        for (int x = left; x < right; x++) {
            int bx = xDest + x - sx, by = yDest + y - sy;
            if (bx >= 0 && by >= 0 && bx < b->width && by < b->height)
                b->bits[by * b->width + bx] = 0xFF000000 | (uint32_t)XGetPixel(image, x - left, y - top);
        }
    XDestroyImage(image);
    return 1;
}

/* ---- gdiplus: a GDI+ bitmap with a copy of the GDI bitmap's pixels ---- */

int GdipCreateBitmapFromScan0(int width, int height, int stride, int format, void *scan0, void **bitmap);
int GdipCloneImage(void *image, void **clone);
int GdipDisposeImage(void *image);
int GdipBitmapSetResolution(void *bitmap, float xdpi, float ydpi);

int GdipCreateBitmapFromHBITMAP(intptr_t hbm, void *hpal, void **bitmap)
{
    Object *b = get((int)hbm, BITMAP);
    void *view;
    int status;
    (void)hpal;
    if (!b || !bitmap)
        return 2;  /* InvalidParameter */
    status = GdipCreateBitmapFromScan0(b->width, b->height, b->width * 4, 0x22009 /* 32bppRGB */, b->bits, &view);
    if (status)
        return status;
    status = GdipCloneImage(view, bitmap);
    GdipDisposeImage(view);
    /* As GDI+ gives a bitmap made from a GDI one: the screen's 96 dpi. */
    return status ? status : GdipBitmapSetResolution(*bitmap, 96, 96);
}
