/*
 * Stand-in for the Windows DLL user32.dll (built as libuser32.so; Mono loads it beside the exe
 * for DllImport("user32.dll")). Only the two calls the forms make to drag a borderless window:
 * there is no Windows window manager here, so the window is not moved.
 */

/* The forms post WM_NCLBUTTONDOWN with HTCAPTION; nothing receives it, so the result is 0. */
int SendMessage(void *hwnd, int msg, int wparam, int lparam)
{
    (void)hwnd; (void)msg; (void)wparam; (void)lparam;
    return 0;
}

/* No capture is held by a native window here; report success (TRUE). */
int ReleaseCapture(void)
{
    return 1;
}
