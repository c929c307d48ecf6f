/* Stand-in for Windows' user32.dll on X11, loaded by Mono as libuser32.so. It exports the one
   function GEO-Info Tool calls, mouse_event, and makes each button flag a press or release of
   that button at the pointer through XTest. Build: gcc -shared -fPIC -o stubs/libuser32.so
   stubs/user32.c -lX11 -lXtst */
#include <X11/Xlib.h>
#include <X11/extensions/XTest.h>

void mouse_event(int dwFlags, int dx, int dy, int cButtons, int dwExtraInfo)
{
    /* The down flags of the left, right, middle and X buttons; each up flag is the next bit. */
    static const int downs[] = {0x2, 0x8, 0x20, 0x80};
    /* X's numbers for them; an X button is 8 or 9 as cButtons names the first or second. */
    const int buttons[] = {1, 3, 2, 7 + cButtons};
    static Display *display;
    int i;

    if (!display && !(display = XOpenDisplay(NULL)))
        return;
    for (i = 0; i < 4; i++) {
        if (dwFlags & downs[i])
            XTestFakeButtonEvent(display, buttons[i], True, CurrentTime);
        if (dwFlags & downs[i] << 1)
            XTestFakeButtonEvent(display, buttons[i], False, CurrentTime);
    }
    XSync(display, False);
}
