/* Stand-in for the user32.dll entry points brilaNo declares (Document Console, IeApi, browser
 * view). There are no Win32 windows under Mono: queries find no window (0, empty text) and
 * window moves report success, so the callers' loops end and nothing is left waiting. */
#include <stddef.h>

typedef int (*enum_windows_proc)(int hwnd, int lparam);

long GetWindowThreadProcessId(long hwnd, int *pid) { (void)hwnd; (void)pid; return 0; }
long SendMessage(long hwnd, int msg, long wparam, const char *lparam) { (void)hwnd; (void)msg; (void)wparam; (void)lparam; return 0; }
long SendMessageA(long hwnd, int msg, long wparam, const char *lparam) { return SendMessage(hwnd, msg, wparam, lparam); }
long GetWindowLong(long hwnd, int index) { (void)hwnd; (void)index; return 0; }
long GetWindowLongA(long hwnd, int index) { return GetWindowLong(hwnd, index); }
long GetWindow(long hwnd, int cmd) { (void)hwnd; (void)cmd; return 0; }
long EnumWindows(enum_windows_proc proc, long lparam) { (void)proc; (void)lparam; return 1; }
long GetShellWindow(void) { return 0; }
long GetForegroundWindow(void) { return 0; }
long GetDesktopWindow(void) { return 0; }
long IsZoomed(long hwnd) { (void)hwnd; return 0; }
long IsIconic(long hwnd) { (void)hwnd; return 0; }
long SetWindowPos(long hwnd, long after, int x, int y, int cx, int cy, int flags)
{ (void)hwnd; (void)after; (void)x; (void)y; (void)cx; (void)cy; (void)flags; return 1; }
long ShowWindow(long hwnd, int cmd) { (void)hwnd; (void)cmd; return 0; }
void SwitchToThisWindow(long hwnd, int alt_tab) { (void)hwnd; (void)alt_tab; }
long FindWindowExA(long parent, long after, const char *cls, const char *title)
{ (void)parent; (void)after; (void)cls; (void)title; return 0; }

static long no_text(char *buf, int size) { if (buf != NULL && size > 0) buf[0] = '\0'; return 0; }
long GetClassNameA(long hwnd, char *buf, int size) { (void)hwnd; return no_text(buf, size); }
long GetWindowTextA(long hwnd, char *buf, int size) { (void)hwnd; return no_text(buf, size); }
