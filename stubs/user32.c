/* Stand-in for the parts of Windows' user32 that CurNavi calls; Mono loads it as libuser32.so
 * from beside CurNavi.exe.
 * Hotkeys (RegisterHotKey, UnregisterHotKey): a table of registrations in this process. As on
 * Windows, a modifier+key pair that is already registered cannot be registered again. Key presses
 * are not turned into WM_HOTKEY messages here: X has no such service, so a registration only
 * reserves its keys.
 * Windows (GetForegroundWindow, GetWindowRect, GetWindowText, GetWindowTextLength): answered from
 * the X server on $DISPLAY; a window handle is an X window id. */
#include <stdlib.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>

typedef struct { int left, top, right, bottom; } RECT;

#define MAX_HOTKEYS 64
static struct { void *hwnd; int id, mods, vk, used; } hotkeys[MAX_HOTKEYS];

int RegisterHotKey(void *hwnd, int id, int mods, int vk)
{
    int i, slot = -1;
    for (i = 0; i < MAX_HOTKEYS; i++) {
        if (hotkeys[i].used && hotkeys[i].mods == mods && hotkeys[i].vk == vk)
            return 0;
        if (!hotkeys[i].used && slot < 0)
            slot = i;
    }
    if (slot < 0)
        return 0;
    hotkeys[slot].hwnd = hwnd;
    hotkeys[slot].id = id;
    hotkeys[slot].mods = mods;
    hotkeys[slot].vk = vk;
    hotkeys[slot].used = 1;
    return 1;
}

int UnregisterHotKey(void *hwnd, int id)
{
    int i, found = 0;
    for (i = 0; i < MAX_HOTKEYS; i++)
        if (hotkeys[i].used && hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            hotkeys[i].used = 0;
            found = 1;
        }
    return found;
}

static Display *dpy;
static int x_failed;

static int on_x_error(Display *d, XErrorEvent *e)
{
    (void)d;
    (void)e;
    x_failed = 1;
    return 0;
}

/* Runs one query with this file's error handler, so that a window that is gone makes the query
 * fail instead of ending the process. */
static XErrorHandler begin(void)
{
    if (dpy == NULL)
        dpy = XOpenDisplay(NULL);
    x_failed = 0;
    return XSetErrorHandler(on_x_error);
}

static int end(XErrorHandler old)
{
    if (dpy != NULL)
        XSync(dpy, False);
    XSetErrorHandler(old);
    return dpy != NULL && !x_failed;
}

/* The window's title in UTF-8 (_NET_WM_NAME, else WM_NAME), or NULL; free it with XFree. */
static char *title(void *hwnd)
{
    Atom type;
    int format;
    unsigned long count, rest;
    unsigned char *text = NULL;
    char *name = NULL;
    XErrorHandler old = begin();
    if (dpy != NULL) {
        Atom utf8 = XInternAtom(dpy, "UTF8_STRING", False);
        XGetWindowProperty(dpy, (Window)hwnd, XInternAtom(dpy, "_NET_WM_NAME", False), 0, 1024, False,
                           utf8, &type, &format, &count, &rest, &text);
        if (text != NULL && type == utf8 && format == 8)
            name = (char *)text;
        else {
            if (text != NULL)
                XFree(text);
            XFetchName(dpy, (Window)hwnd, &name);
        }
    }
    end(old);
    return name;
}

/* The window that the root's property of this name holds (EWMH), or None; call it inside begin(). */
static Window root_window(const char *name)
{
    Atom type;
    int format;
    unsigned long count, rest;
    unsigned char *value = NULL;
    Window w = None;
    XGetWindowProperty(dpy, DefaultRootWindow(dpy), XInternAtom(dpy, name, False), 0, 1, False, XA_WINDOW,
                       &type, &format, &count, &rest, &value);
    if (value != NULL) {
        if (type == XA_WINDOW && format == 32 && count == 1)
            w = *(Window *)value;
        XFree(value);
    }
    return w;
}

/* The application's window: where a window manager runs (the root has _NET_SUPPORTING_WM_CHECK),
 * the root's _NET_ACTIVE_WINDOW; without one, the top-level window (a child of the root) that holds
 * the keyboard focus; or 0. */
void *GetForegroundWindow(void)
{
    Window focus = None, root = None, parent, *children;
    int revert;
    unsigned int n;
    XErrorHandler old = begin();
    if (dpy != NULL) {
        focus = root_window("_NET_ACTIVE_WINDOW");
        if (focus == None && root_window("_NET_SUPPORTING_WM_CHECK") == None) {
            XGetInputFocus(dpy, &focus, &revert);
            while (focus != None && focus != PointerRoot &&
                   XQueryTree(dpy, focus, &root, &parent, &children, &n)) {
                if (children != NULL)
                    XFree(children);
                if (parent == root || focus == root)
                    break;
                focus = parent;
            }
        }
    }
    if (!end(old) || focus == None || focus == PointerRoot || focus == root)
        return NULL;
    return (void *)focus;
}

int GetWindowRect(void *hwnd, RECT *rect)
{
    XWindowAttributes a;
    Window child;
    int x = 0, y = 0, ok = 0;
    XErrorHandler old = begin();
    if (dpy != NULL)
        ok = XGetWindowAttributes(dpy, (Window)hwnd, &a) &&
             XTranslateCoordinates(dpy, (Window)hwnd, a.root, 0, 0, &x, &y, &child);
    if (!end(old) || !ok)
        return 0;
    rect->left = x;
    rect->top = y;
    rect->right = x + a.width;
    rect->bottom = y + a.height;
    return 1;
}

/* Copies at most max_count - 1 bytes of the title (not splitting a UTF-8 character) and a
 * terminating zero; returns the number of bytes copied. */
int GetWindowText(void *hwnd, char *buffer, int max_count)
{
    char *text;
    int n = 0;
    if (max_count <= 0)
        return 0;
    text = title(hwnd);
    if (text != NULL) {
        n = (int)strlen(text);
        if (n > max_count - 1) {
            n = max_count - 1;
            while (n > 0 && ((unsigned char)text[n] & 0xC0) == 0x80)
                n--;
        }
        memcpy(buffer, text, n);
        XFree(text);
    }
    buffer[n] = '\0';
    return n;
}

int GetWindowTextLength(void *hwnd)
{
    char *text = title(hwnd);
    int n = 0;
    if (text != NULL) {
        n = (int)strlen(text);
        XFree(text);
    }
    return n;
}
