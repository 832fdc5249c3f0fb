/* Stand-in for Windows' user32.dll, on Xlib: not the real library. Mono loads it as
   libuser32.so for the program's Declare ... Lib "user32" lines. It holds only the functions
   that the program declares, and works on the X display that DISPLAY names. */
#include <X11/Xlib.h>

typedef struct { int left, top, right, bottom; } RECT;

static Display *dpy;

static Display *display(void)
{
    if (!dpy) {
        XInitThreads();
        dpy = XOpenDisplay(NULL);
    }
    return dpy;
}

/* The X window that has the input focus; the root window when the focus is none or pointer-root. */
Window GetForegroundWindow(void)
{
    Window w;
    int revert;

    XGetInputFocus(display(), &w, &revert);
    if (w == None || w == PointerRoot)
        return DefaultRootWindow(dpy);
    return w;
}

/* The window's rectangle in screen coordinates. */
int GetWindowRect(Window hWnd, RECT *r)
{
    XWindowAttributes a;
    Window child;

    if (!XGetWindowAttributes(display(), hWnd, &a))
        return 0;
    XTranslateCoordinates(dpy, hWnd, a.root, 0, 0, &r->left, &r->top, &child);
    r->right = r->left + a.width;
    r->bottom = r->top + a.height;
    return 1;
}
