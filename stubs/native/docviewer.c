/* Stand-in for the programs that own a document type (Word, Acrobat Reader, Notepad...), built as
 * DocViewer.exe next to libwinstubs.so; shell32.c's FindExecutable names it for documents. It
 * shows the text of the file given on its command line in an X11 window titled
 * "<file name> - DocViewer", the way such programs title their windows, and ends when the window
 * is asked to close (WM_DELETE_WINDOW). Like those programs it takes a backslash in a path for '/'. */
#include <stdio.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

#define MAX_LINES 200

int main(int argc, char **argv)
{
    static char text[16384], title[4200], unix_path[4096];
    char *lines[MAX_LINES];
    int count = 0;
    const char *path = argc > 1 ? argv[1] : "";
    size_t i;
    for (i = 0; path[i] && i + 1 < sizeof unix_path; i++) unix_path[i] = path[i] == '\\' ? '/' : path[i];
    unix_path[i] = '\0';
    const char *name = strrchr(unix_path, '/');
    FILE *f = fopen(unix_path, "r");
    if (f != NULL) {
        size_t n = fread(text, 1, sizeof text - 1, f);
        text[n] = '\0';
        fclose(f);
    }
    for (char *line = strtok(text, "\r\n"); line != NULL && count < MAX_LINES; line = strtok(NULL, "\r\n"))
        lines[count++] = line;
    snprintf(title, sizeof title, "%s - DocViewer", name ? name + 1 : unix_path);

    Display *d = XOpenDisplay(NULL);
    if (d == NULL) return 1;
    int s = DefaultScreen(d);
    Window w = XCreateSimpleWindow(d, RootWindow(d, s), 100, 100, 600, 400, 1, BlackPixel(d, s), WhitePixel(d, s));
    XClassHint hint = { "DocViewer", "DocViewer" };
    Atom close = XInternAtom(d, "WM_DELETE_WINDOW", False);
    XStoreName(d, w, title);
    XSetClassHint(d, w, &hint);
    XSetWMProtocols(d, w, &close, 1);
    XSelectInput(d, w, ExposureMask);
    XMapWindow(d, w);
    for (;;) {
        XEvent e;
        XNextEvent(d, &e);
        if (e.type == Expose && e.xexpose.count == 0) {
            for (int i = 0; i < count; i++)
                XDrawString(d, w, DefaultGC(d, s), 8, 18 + 16 * i, lines[i], (int)strlen(lines[i]));
        } else if (e.type == ClientMessage && (Atom)e.xclient.data.l[0] == close) {
            break;
        }
    }
    XCloseDisplay(d);
    return 0;
}
