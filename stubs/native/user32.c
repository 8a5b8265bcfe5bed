/* Stands in for Windows' user32.dll: GetDC, for frmPlayback's CaptureScreen. */

/* A display device context of its own for each call, apart from gdi32's memory ones. */
int GetDC(int hwnd)
{
    static int count;
    (void)hwnd;
    return 0x20000 + (++count & 0xFFFF);
}
