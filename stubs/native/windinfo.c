/* Stand-in for windinfo.dll (frmViewer: the screen rectangle of a hosted program's window).
 * No external window is hosted under Mono, so every edge reads 0. */
long getRectLeft(int hwnd) { (void)hwnd; return 0; }
long getRectRight(int hwnd) { (void)hwnd; return 0; }
long getRectTop(int hwnd) { (void)hwnd; return 0; }
long getRectBottom(int hwnd) { (void)hwnd; return 0; }
