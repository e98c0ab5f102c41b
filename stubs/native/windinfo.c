/* Stand-in for windinfo.dll (frmViewer: the rectangle of a hosted program's window). The window is
 * the X11 window of that handle (see user32.c); its edges are read in its parent's coordinates,
 * the screen's for a top-level window, the same coordinates SetWindowPos takes. A handle with no
 * window reads 0 on every edge. */
#include <X11/Xlib.h>

static Display *dpy;
static int ignore_error(Display *d, XErrorEvent *e) { (void)d; (void)e; return 0; }

/* edge: 0 left, 1 right, 2 top, 3 bottom */
static long edge(int hwnd, int which)
{
    Window root;
    int x = 0, y = 0;
    unsigned int w = 0, h = 0, border, depth;
    XErrorHandler saved;
    if (dpy == NULL) dpy = XOpenDisplay(NULL);
    if (dpy == NULL || hwnd == 0) return 0;
    saved = XSetErrorHandler(ignore_error);
    if (!XGetGeometry(dpy, (Window)(unsigned int)hwnd, &root, &x, &y, &w, &h, &border, &depth)) x = y = w = h = 0;
    XSync(dpy, False);
    XSetErrorHandler(saved);
    switch (which) {
    case 0: return x;
    case 1: return x + (long)w;
    case 2: return y;
    default: return y + (long)h;
    }
}

long getRectLeft(int hwnd) { return edge(hwnd, 0); }
long getRectRight(int hwnd) { return edge(hwnd, 1); }
long getRectTop(int hwnd) { return edge(hwnd, 2); }
long getRectBottom(int hwnd) { return edge(hwnd, 3); }
