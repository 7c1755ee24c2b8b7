/* Stand-in for the two user32 functions (a Windows system library) that the program's borderless
 * windows call to start a drag from their background. Mono has no user32; App.config maps the name
 * to this library. Without a Windows window manager there is no drag to hand over to, so both
 * calls only report that nothing was done. */
int ReleaseCapture(void) { return 1; }

int SendMessageA(void *hWnd, int message, int wParam, int lParam) { return 0; }
