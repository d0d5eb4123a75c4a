/*
 * Stand-in for the two functions of the Windows library user32 that frmAbout declares, found by
 * Mono through the dllmap in App.config. A press on the About box's title picture calls them to
 * let Windows drag the box by it; there is no Windows message loop here, so ReleaseCapture only
 * reports success and SendMessageA handles no message and returns 0: the press does nothing.
 */
#include <stdint.h>

int32_t ReleaseCapture(void)
{
    return 1;
}

int64_t SendMessageA(void *hwnd, int32_t wMsg, int32_t wParam, int32_t lParam)
{
    (void)hwnd;
    (void)wMsg;
    (void)wParam;
    (void)lParam;
    return 0;
}
