/* Stand-in for the one call the program makes into user32.dll, a Windows DLL that Linux lacks.
   GetAsyncKeyState answers from the X server's key state: 0x8000 while the key is down, else 0.
   It knows the key codes the program passes: 162 and 163, the left and right Ctrl keys. */
#include <X11/Xlib.h>
#include <X11/keysym.h>

int GetAsyncKeyState(int vKey)
{
    static Display *display;
    char keys[32];
    KeySym keysym = vKey == 162 ? XK_Control_L : vKey == 163 ? XK_Control_R : NoSymbol;
    KeyCode code;

    if (keysym == NoSymbol || (!display && !(display = XOpenDisplay(NULL))))
        return 0;
    code = XKeysymToKeycode(display, keysym);
    XQueryKeymap(display, keys);
    return code && (keys[code / 8] & (1 << (code % 8))) ? 0x8000 : 0;
}
