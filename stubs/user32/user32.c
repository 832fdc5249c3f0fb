/* Stand-in for Windows' user32.dll, on Xlib: not the real library. Mono loads it as
   libuser32.so for the program's Declare ... Lib "user32" lines. It holds only the functions
   that the program declares, and works on the X display that DISPLAY names. */
#include <X11/Xlib.h>
#include <pthread.h>

typedef struct { int left, top, right, bottom; } RECT;

#define WM_HOTKEY 0x312
#define MOD_MASK (Mod1Mask | ControlMask | ShiftMask)

/* A registered hotkey: the window that gets WM_HOTKEY, its id, and the grabbed key. */
static struct { Window hWnd; int id, fsModifiers, vk; KeyCode code; unsigned state; } hotkeys[16];
static int count;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_t listener;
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

/* Posts WM_HOTKEY for each press of a grabbed key, the way Mono's Windows Forms takes a posted
   message: a ClientMessage of type _SWF_PostMessageAtom to the registered window. */
static void *listen_keys(void *unused)
{
    XEvent e, m = { 0 };
    int i;

    m.xclient.type = ClientMessage;
    m.xclient.format = 32;
    m.xclient.message_type = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
    for (;;) {
        XNextEvent(dpy, &e);
        if (e.type != KeyPress)
            continue;
        pthread_mutex_lock(&lock);
        for (i = 0; i < count; i++)
            if (hotkeys[i].code == e.xkey.keycode && hotkeys[i].state == (e.xkey.state & MOD_MASK)) {
                m.xclient.window = hotkeys[i].hWnd;
                m.xclient.data.l[0] = hotkeys[i].hWnd;
                m.xclient.data.l[1] = WM_HOTKEY;
                m.xclient.data.l[2] = hotkeys[i].id;
                m.xclient.data.l[3] = hotkeys[i].fsModifiers | hotkeys[i].vk << 16;
                XSendEvent(dpy, hotkeys[i].hWnd, False, NoEventMask, &m);
                XFlush(dpy);
            }
        pthread_mutex_unlock(&lock);
    }
    return unused;
}

/* Grabs the key on the root window. Alt = 1, Ctrl = 2, Shift = 4; vk is a letter's code,
   which is also its X keysym. */
int RegisterHotKey(Window hWnd, int id, unsigned fsModifiers, unsigned vk)
{
    KeyCode code = XKeysymToKeycode(display(), vk);
    unsigned state = (fsModifiers & 1 ? Mod1Mask : 0) | (fsModifiers & 2 ? ControlMask : 0) |
                     (fsModifiers & 4 ? ShiftMask : 0);

    if (!code || count == 16)
        return 0;
    pthread_mutex_lock(&lock);
    hotkeys[count].hWnd = hWnd;
    hotkeys[count].id = id;
    hotkeys[count].fsModifiers = fsModifiers;
    hotkeys[count].vk = vk;
    hotkeys[count].code = code;
    hotkeys[count++].state = state;
    pthread_mutex_unlock(&lock);
    XGrabKey(dpy, code, state, DefaultRootWindow(dpy), False, GrabModeAsync, GrabModeAsync);
    XSync(dpy, False);
    if (!listener)
        pthread_create(&listener, NULL, listen_keys, NULL);
    return 1;
}

int UnregisterHotKey(Window hWnd, int id)
{
    int i, found = 0;

    pthread_mutex_lock(&lock);
    for (i = 0; i < count && !found; i++)
        if (hotkeys[i].hWnd == hWnd && hotkeys[i].id == id) {
            XUngrabKey(dpy, hotkeys[i].code, hotkeys[i].state, DefaultRootWindow(dpy));
            XFlush(dpy);
            hotkeys[i] = hotkeys[--count];
            found = 1;
        }
    pthread_mutex_unlock(&lock);
    return found;
}
