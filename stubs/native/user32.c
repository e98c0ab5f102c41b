/* Stand-in for the user32.dll entry points brilaNo declares (Document Console, IeApi, browser
 * view). Windows' windows become the X11 windows of the display the program runs on: a handle is
 * an X window id, a top-level window is a child of the root window, its title is WM_NAME, its
 * class WM_CLASS and its process the client the X-Resource extension names. Calls made while no
 * display can be opened find no window (0, empty text). There is no window manager under Xvfb, so
 * minimize and maximize stay requests nobody carries out, "topmost" is a raise, and the keyboard
 * goes to the window under the pointer (the foreground window). X errors from a window that is
 * gone are caught here, so a call on such a handle just does nothing. */
#include <stdlib.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>
#include <X11/Xlibint.h>
#include <X11/extensions/XResproto.h>

#define WM_CLOSE 0x10
#define WM_GETTEXT 0x0D
#define WM_SYSCOMMAND 0x112
#define SC_CLOSE 0xF060
#define GWL_STYLE (-16)
#define GWL_HWNDPARENT (-8)
#define WS_VISIBLE 0x10000000L
#define WS_CHILD 0x40000000L
#define SWP_NOSIZE 0x1
#define SWP_NOMOVE 0x2
#define SWP_NOZORDER 0x4
#define SWP_SHOWWINDOW 0x40
#define SWP_HIDEWINDOW 0x80

typedef int (*enum_windows_proc)(int hwnd, int lparam);

static Display *dpy;
static int depth;
static XErrorHandler saved_handler;

static int ignore_error(Display *d, XErrorEvent *e) { (void)d; (void)e; return 0; }

/* Opens the display once; the error handler is swapped in only while a call runs, so the
 * program's own X code keeps its handler. */
static Display *enter(void)
{
    if (dpy == NULL) dpy = XOpenDisplay(NULL);
    if (dpy == NULL) return NULL;
    if (depth++ == 0) saved_handler = XSetErrorHandler(ignore_error);
    return dpy;
}

static void leave(void)
{
    XSync(dpy, False);
    if (--depth == 0) XSetErrorHandler(saved_handler);
}

static Window win(long hwnd) { return (Window)(unsigned int)hwnd; }

static int exists(Display *d, Window w, XWindowAttributes *a)
{
    return w != 0 && XGetWindowAttributes(d, w, a) != 0;
}

static Window parent_of(Display *d, Window w)
{
    Window root, parent = 0, *children = NULL;
    unsigned int n;
    if (w == 0 || !XQueryTree(d, w, &root, &parent, &children, &n)) return 0;
    if (children) XFree(children);
    return parent;
}

/* The child of the root window that holds w (w itself for a top-level window). */
static Window top_level(Display *d, Window w)
{
    Window root = DefaultRootWindow(d), p;
    while (w != 0 && w != root && (p = parent_of(d, w)) != root) w = p;
    return w == root ? 0 : w;
}

/* The process of the client that made w, through X-Resource QueryClientIds (as libXRes asks). */
static long client_pid(Display *d, Window w)
{
    int opcode, event, error;
    long pid = 0, spec[2] = { (long)w, X_XResLocalClientPIDMask };
    xXResQueryClientIdsReq *req;
    xXResQueryClientIdsReply rep;
    if (!XQueryExtension(d, "X-Resource", &opcode, &event, &error)) return 0;
    LockDisplay(d);
    GetReq(XResQueryClientIds, req);
    req->reqType = opcode;
    req->XResReqType = X_XResQueryClientIds;
    req->numSpecs = 1;
    req->length += sz_xXResClientIdSpec >> 2;
    Data32(d, spec, sz_xXResClientIdSpec);
    if (_XReply(d, (xReply *)&rep, 0, xFalse)) {
        CARD32 *v = rep.length > 0 && rep.length < 4096 ? malloc(rep.length * 4) : NULL;
        if (v != NULL) {
            _XRead(d, (char *)v, rep.length * 4);
            for (CARD32 i = 0, k = 0; i < rep.numIds && k + 3 <= rep.length; i++) {
                CARD32 mask = v[k + 1], bytes = v[k + 2];
                k += 3;
                if ((mask & X_XResLocalClientPIDMask) && bytes >= 4 && k < rep.length) pid = v[k];
                k += bytes / 4;
            }
            free(v);
        } else if (rep.length > 0) {
            _XEatDataWords(d, rep.length);
        }
    }
    UnlockDisplay(d);
    SyncHandle();
    return pid;
}

static long property_long(Display *d, Window w, const char *name, Atom type, int index)
{
    Atom actual;
    int format;
    unsigned long n, after;
    unsigned char *data = NULL;
    long value = 0;
    if (XGetWindowProperty(d, w, XInternAtom(d, name, False), 0, 32, False, type, &actual, &format,
                           &n, &after, &data) == Success && data != NULL) {
        if (format == 32 && (unsigned long)index < n) value = ((long *)data)[index];
        XFree(data);
    }
    return value;
}

static int has_atom(Display *d, Window w, const char *list, const char *name)
{
    Atom actual, want = XInternAtom(d, name, False);
    int format, found = 0;
    unsigned long n, after;
    unsigned char *data = NULL;
    if (XGetWindowProperty(d, w, XInternAtom(d, list, False), 0, 64, False, XA_ATOM, &actual,
                           &format, &n, &after, &data) == Success && data != NULL) {
        for (unsigned long i = 0; i < n; i++) found |= ((Atom *)data)[i] == want;
        XFree(data);
    }
    return found;
}

/* Asks the window's client to close it, as a window manager's close button does. */
static void request_close(Display *d, Window w)
{
    XEvent e;
    w = top_level(d, w);
    if (w == 0 || !has_atom(d, w, "WM_PROTOCOLS", "WM_DELETE_WINDOW")) return;
    memset(&e, 0, sizeof e);
    e.xclient.type = ClientMessage;
    e.xclient.window = w;
    e.xclient.message_type = XInternAtom(d, "WM_PROTOCOLS", False);
    e.xclient.format = 32;
    e.xclient.data.l[0] = XInternAtom(d, "WM_DELETE_WINDOW", False);
    e.xclient.data.l[1] = CurrentTime;
    XSendEvent(d, w, False, NoEventMask, &e);
}

static long text_of(Display *d, Window w, char *buf, int size)
{
    char *name = NULL;
    long n = 0;
    if (buf == NULL || size <= 0) return 0;
    buf[0] = '\0';
    if (XFetchName(d, w, &name) && name != NULL) {
        n = (long)strlen(name);
        if (n > size - 1) n = size - 1;
        memcpy(buf, name, n);
        buf[n] = '\0';
        XFree(name);
    }
    return n;
}

long EnumWindows(enum_windows_proc proc, long lparam)
{
    Window root, parent, *children = NULL;
    unsigned int n = 0;
    Display *d = enter();
    if (d == NULL) return 1;
    XQueryTree(d, DefaultRootWindow(d), &root, &parent, &children, &n);
    leave();
    /* XQueryTree lists bottom to top; Windows enumerates the top window first. */
    for (unsigned int i = n; i-- > 0;)
        if (!proc((int)children[i], (int)lparam)) break;
    if (children) XFree(children);
    return 1;
}

long GetWindowThreadProcessId(long hwnd, int *pid)
{
    long p;
    Display *d = enter();
    if (d == NULL) return 0;
    p = client_pid(d, win(hwnd));
    leave();
    /* One overload passes the id slot by value; only a real address is written. */
    if ((unsigned long)pid > 4096) *pid = (int)p;
    return p;
}

long GetWindowLong(long hwnd, int index)
{
    XWindowAttributes a;
    long value = 0;
    Window w = win(hwnd);
    Display *d = enter();
    if (d == NULL) return 0;
    if (exists(d, w, &a)) {
        Window top = top_level(d, w);
        if (index == GWL_STYLE) {
            if (a.map_state != IsUnmapped) value |= WS_VISIBLE;
            if (top != w) value |= WS_CHILD;
        } else if (index == GWL_HWNDPARENT) {
            /* A top-level window's owner; a window inside one reports that top-level window. */
            value = top == w ? property_long(d, w, "WM_TRANSIENT_FOR", XA_WINDOW, 0) : (long)top;
        }
    }
    leave();
    return value;
}
long GetWindowLongA(long hwnd, int index) { return GetWindowLong(hwnd, index); }

long SendMessage(long hwnd, int msg, long wparam, char *lparam)
{
    long result = 0;
    Display *d = enter();
    if (d == NULL) {
        if (msg == WM_GETTEXT && lparam != NULL && wparam > 0) lparam[0] = '\0';
        return 0;
    }
    if (msg == WM_GETTEXT) result = text_of(d, win(hwnd), lparam, (int)wparam);
    else if (msg == WM_CLOSE || (msg == WM_SYSCOMMAND && (wparam & 0xFFF0) == SC_CLOSE)) request_close(d, win(hwnd));
    leave();
    return result;
}
long SendMessageA(long hwnd, int msg, long wparam, char *lparam) { return SendMessage(hwnd, msg, wparam, lparam); }

/* GW_HWNDFIRST 0, GW_HWNDLAST 1, GW_HWNDNEXT 2 (below), GW_HWNDPREV 3 (above), GW_OWNER 4,
 * GW_CHILD 5, in the Z order of the window's siblings. */
long GetWindow(long hwnd, int cmd)
{
    Window root, parent, *kids = NULL, w = win(hwnd), result = 0;
    unsigned int n = 0, i;
    XWindowAttributes a;
    Display *d = enter();
    if (d == NULL) return 0;
    if (exists(d, w, &a)) {
        if (cmd == 4) {
            result = top_level(d, w) == w ? (Window)property_long(d, w, "WM_TRANSIENT_FOR", XA_WINDOW, 0) : 0;
        } else if (cmd == 5) {
            if (XQueryTree(d, w, &root, &parent, &kids, &n) && n > 0) result = kids[n - 1];
        } else if (XQueryTree(d, parent_of(d, w), &root, &parent, &kids, &n) && n > 0) {
            for (i = 0; i < n && kids[i] != w; i++) {}
            if (cmd == 0) result = kids[n - 1];
            else if (cmd == 1) result = kids[0];
            else if (cmd == 2 && i < n && i > 0) result = kids[i - 1];
            else if (cmd == 3 && i + 1 < n) result = kids[i + 1];
        }
    }
    if (kids) XFree(kids);
    leave();
    return (long)result;
}

long GetShellWindow(void) { return 0; }

long GetDesktopWindow(void)
{
    long root;
    Display *d = enter();
    if (d == NULL) return 0;
    root = (long)DefaultRootWindow(d);
    leave();
    return root;
}

/* The window the keyboard goes to: the focus window, or with the focus following the pointer
 * (no window manager sets it), the innermost window under the pointer; 0 over the bare desktop. */
long GetForegroundWindow(void)
{
    Window focus = 0, root, child, w;
    int revert, rx, ry, x, y;
    unsigned int mask;
    Display *d = enter();
    if (d == NULL) return 0;
    XGetInputFocus(d, &focus, &revert);
    if (focus == None || focus == PointerRoot) {
        focus = 0;
        w = DefaultRootWindow(d);
        while (XQueryPointer(d, w, &root, &child, &rx, &ry, &x, &y, &mask) && child != None) {
            focus = child;
            w = child;
        }
    }
    leave();
    return (long)focus;
}

long IsZoomed(long hwnd)
{
    long zoomed;
    Display *d = enter();
    if (d == NULL) return 0;
    zoomed = has_atom(d, top_level(d, win(hwnd)), "_NET_WM_STATE", "_NET_WM_STATE_MAXIMIZED_VERT")
          && has_atom(d, top_level(d, win(hwnd)), "_NET_WM_STATE", "_NET_WM_STATE_MAXIMIZED_HORZ");
    leave();
    return zoomed;
}

long IsIconic(long hwnd)
{
    long iconic;
    Display *d = enter();
    if (d == NULL) return 0;
    Atom state = XInternAtom(d, "WM_STATE", False);
    iconic = property_long(d, top_level(d, win(hwnd)), "WM_STATE", state, 0) == IconicState;
    leave();
    return iconic;
}

/* Coordinates are the parent's, as Windows takes them for child windows (the screen's for a
 * top-level window). hWndInsertAfter: 0 top, 1 bottom, -1 topmost (a raise), -2 no topmost
 * (no change), else the sibling to go below. */
long SetWindowPos(long hwnd, long after, int x, int y, int cx, int cy, int flags)
{
    XWindowChanges c;
    unsigned int m = 0;
    XWindowAttributes a;
    Window w = win(hwnd);
    Display *d = enter();
    if (d == NULL) return 0;
    if (!exists(d, w, &a)) { leave(); return 0; }
    if (!(flags & SWP_NOMOVE)) { c.x = x; c.y = y; m |= CWX | CWY; }
    if (!(flags & SWP_NOSIZE) && cx > 0 && cy > 0) { c.width = cx; c.height = cy; m |= CWWidth | CWHeight; }
    if (!(flags & SWP_NOZORDER) && (int)after != -2) {
        c.stack_mode = (int)after == 1 ? Below : Above;
        if ((int)after != 0 && (int)after != 1 && (int)after != -1) { c.sibling = win(after); m |= CWSibling; c.stack_mode = Below; }
        m |= CWStackMode;
    }
    if (m) XConfigureWindow(d, w, m, &c);
    if (flags & SWP_SHOWWINDOW) XMapWindow(d, w);
    if (flags & SWP_HIDEWINDOW) XUnmapWindow(d, w);
    leave();
    return 1;
}

/* SW_HIDE 0 unmaps; the minimize (2, 6, 7) and maximize (3) commands go to the window manager
 * as requests; every other command shows the window. Returns whether it was visible. */
long ShowWindow(long hwnd, int cmd)
{
    XWindowAttributes a;
    XEvent e;
    long was = 0;
    Window w = win(hwnd);
    Display *d = enter();
    if (d == NULL) return 0;
    if (exists(d, w, &a)) {
        was = a.map_state != IsUnmapped;
        if (cmd == 0) {
            XUnmapWindow(d, w);
        } else if (cmd == 2 || cmd == 6 || cmd == 7) {
            XIconifyWindow(d, w, DefaultScreen(d));
        } else if (cmd == 3) {
            memset(&e, 0, sizeof e);
            e.xclient.type = ClientMessage;
            e.xclient.window = w;
            e.xclient.message_type = XInternAtom(d, "_NET_WM_STATE", False);
            e.xclient.format = 32;
            e.xclient.data.l[0] = 1;
            e.xclient.data.l[1] = XInternAtom(d, "_NET_WM_STATE_MAXIMIZED_VERT", False);
            e.xclient.data.l[2] = XInternAtom(d, "_NET_WM_STATE_MAXIMIZED_HORZ", False);
            XSendEvent(d, DefaultRootWindow(d), False, SubstructureRedirectMask | SubstructureNotifyMask, &e);
            XMapWindow(d, w);
        } else {
            XMapWindow(d, w);
        }
    }
    leave();
    return was;
}

/* Without a window manager the window can be raised but not given the keyboard. */
void SwitchToThisWindow(long hwnd, int alt_tab)
{
    XWindowAttributes a;
    (void)alt_tab;
    Display *d = enter();
    if (d == NULL) return;
    if (exists(d, win(hwnd), &a)) XRaiseWindow(d, win(hwnd));
    leave();
}

long FindWindowExA(long parent, long after, const char *cls, const char *title)
{
    Window root, p, *kids = NULL, found = 0;
    unsigned int n = 0, i;
    char *name;
    XClassHint hint;
    Display *d = enter();
    if (d == NULL) return 0;
    if (XQueryTree(d, parent ? win(parent) : DefaultRootWindow(d), &root, &p, &kids, &n)) {
        i = n;
        if (after) for (i = 0; i < n && kids[i] != win(after); i++) {}
        while (i-- > 0 && !found) {
            int ok = 1;
            if (cls != NULL && cls[0]) {
                ok = XGetClassHint(d, kids[i], &hint) && hint.res_class && strcmp(hint.res_class, cls) == 0;
                if (hint.res_name) XFree(hint.res_name);
                if (hint.res_class) XFree(hint.res_class);
                memset(&hint, 0, sizeof hint);
            }
            if (ok && title != NULL && title[0]) {
                name = NULL;
                ok = XFetchName(d, kids[i], &name) && name && strcmp(name, title) == 0;
                if (name) XFree(name);
            }
            if (ok) found = kids[i];
        }
    }
    if (kids) XFree(kids);
    leave();
    return (long)found;
}

long GetClassNameA(long hwnd, char *buf, int size)
{
    XClassHint hint = { NULL, NULL };
    long n = 0;
    Display *d = enter();
    if (buf != NULL && size > 0) buf[0] = '\0';
    if (d == NULL) return 0;
    if (buf != NULL && size > 0 && XGetClassHint(d, win(hwnd), &hint) && hint.res_class) {
        n = (long)strlen(hint.res_class);
        if (n > size - 1) n = size - 1;
        memcpy(buf, hint.res_class, n);
        buf[n] = '\0';
    }
    if (hint.res_name) XFree(hint.res_name);
    if (hint.res_class) XFree(hint.res_class);
    leave();
    return n;
}

long GetWindowTextA(long hwnd, char *buf, int size)
{
    long n;
    Display *d = enter();
    if (d == NULL) { if (buf != NULL && size > 0) buf[0] = '\0'; return 0; }
    n = text_of(d, win(hwnd), buf, size);
    leave();
    return n;
}
