/*
 * Stand-in for the two Windows DLL functions the program calls (no Windows here):
 *   user32.dll GetAsyncKeyState - asks the X server (XQueryKeymap / XQueryPointer) whether the
 *     key or mouse button with this virtual-key code is down now; returns 0x8000 when it is, 0
 *     otherwise (also when no X display can be opened).
 *   ole32.dll CoFreeUnusedLibraries - there are no COM libraries to free: does nothing.
 * Built into libwinstub.so by the program's build and mapped in App.config (<dllmap>).
 */
#include <X11/Xlib.h>
#include <X11/keysym.h>

static Display *display;

static KeySym keysym_of(int vk)
{
    if (vk >= 0x30 && vk <= 0x39) return XK_0 + (vk - 0x30);
    if (vk >= 0x41 && vk <= 0x5A) return XK_a + (vk - 0x41);
    if (vk >= 0x70 && vk <= 0x7B) return XK_F1 + (vk - 0x70);
    switch (vk) {
    case 0x08: return XK_BackSpace;
    case 0x09: return XK_Tab;
    case 0x0D: return XK_Return;
    case 0x10: case 0xA0: return XK_Shift_L;
    case 0xA1: return XK_Shift_R;
    case 0x11: case 0xA2: return XK_Control_L;
    case 0xA3: return XK_Control_R;
    case 0x12: return XK_Alt_L;
    case 0x1B: return XK_Escape;
    case 0x20: return XK_space;
    case 0x21: return XK_Prior;
    case 0x22: return XK_Next;
    case 0x23: return XK_End;
    case 0x24: return XK_Home;
    case 0x25: return XK_Left;
    case 0x26: return XK_Up;
    case 0x27: return XK_Right;
    case 0x28: return XK_Down;
    case 0x2E: return XK_Delete;
    }
    return NoSymbol;
}

short GetAsyncKeyState(int vk)
{
    if (!display && !(display = XOpenDisplay(NULL)))
        return 0;
    if (vk >= 1 && vk <= 6 && vk != 3) {
        /* VK_LBUTTON 1, VK_RBUTTON 2, VK_MBUTTON 4, VK_XBUTTON1/2 5/6 */
        static const unsigned int masks[] = {0, Button1Mask, Button3Mask, 0, Button2Mask, Button4Mask, Button5Mask};
        Window root, child;
        int rx, ry, wx, wy;
        unsigned int state;
        if (!XQueryPointer(display, DefaultRootWindow(display), &root, &child, &rx, &ry, &wx, &wy, &state))
            return 0;
        return (state & masks[vk]) ? (short)0x8000 : 0;
    }
    KeySym sym = keysym_of(vk);
    if (sym == NoSymbol)
        return 0;
    KeyCode code = XKeysymToKeycode(display, sym);
    if (code == 0)
        return 0;
    char keys[32];
    XQueryKeymap(display, keys);
    return (keys[code / 8] & (1 << (code % 8))) ? (short)0x8000 : 0;
}

void CoFreeUnusedLibraries(void)
{
}
