/*
 * Stand-in for the Windows DLL functions (user32, kernel32, dwmapi) that NavTools and NavToolsLib
 * call, so that they run under Mono on X11. It is not Windows: each function does on X11 what the
 * program needs of it, and answers as Windows does when nothing applies. The dllmaps in
 * NavTools.exe.config and NavToolsLib.dll.config point the DLL names here.
 *
 * A Mono form's Handle is its X11 client window; its top-level window (the child of the root,
 * the window manager's frame where there is one) carries the input shape and the opacity.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/extensions/shape.h>

typedef int BOOL;
typedef void *HWND;

#define GWL_EXSTYLE (-20)
#define WS_EX_TRANSPARENT 0x20
#define LWA_ALPHA 0x2
#define DWMWA_EXTENDED_FRAME_BOUNDS 9
#define E_FAIL ((int)0x80004005)

typedef struct { int left, top, right, bottom; } RECT;

static Display *display(void)
{
    static Display *dpy;
    if (!dpy) dpy = XOpenDisplay(NULL);
    return dpy;
}

static Window toplevel(Display *dpy, Window w)
{
    Window root, parent, *children;
    unsigned int n;
    while (XQueryTree(dpy, w, &root, &parent, &children, &n)) {
        if (children) XFree(children);
        if (parent == root || parent == 0) return w;
        w = parent;
    }
    return w;
}

/* kernel32: a debugger is present when the process is traced. */
BOOL CheckRemoteDebuggerPresent(void *process, BOOL *present)
{
    char line[256];
    FILE *status = fopen("/proc/self/status", "r");
    *present = 0;
    if (!status) return 0;
    while (fgets(line, sizeof line, status))
        if (strncmp(line, "TracerPid:", 10) == 0) *present = atoi(line + 10) != 0;
    fclose(status);
    return 1;
}

int GetGeoInfoW(int location, int type, uint16_t *data, int size, int lang) { return 0; }
BOOL VerifyVersionInfo(void *info, unsigned int typeMask, uint64_t conditionMask) { return 0; }

uint64_t VerSetConditionMask(uint64_t mask, unsigned int typeBit, unsigned char condition)
{
    for (int i = 0; i < 8; i++)
        if (typeBit & (1u << i)) mask |= (uint64_t)(condition & 7) << (3 * i);
    return mask;
}

/* user32: the extended style of each window is kept here; WS_EX_TRANSPARENT lets clicks through. */
#define MAX_WINDOWS 256
static struct { HWND hwnd; int exstyle; } styles[MAX_WINDOWS];

static int *exstyle_of(HWND hwnd)
{
    for (int i = 0; i < MAX_WINDOWS; i++)
        if (styles[i].hwnd == hwnd || !styles[i].hwnd) { styles[i].hwnd = hwnd; return &styles[i].exstyle; }
    return &styles[MAX_WINDOWS - 1].exstyle;
}

int GetWindowLong(HWND hwnd, int index) { return index == GWL_EXSTYLE ? *exstyle_of(hwnd) : 0; }

int SetWindowLong(HWND hwnd, int index, int value)
{
    Display *dpy = display();
    if (index != GWL_EXSTYLE) return 0;
    int *style = exstyle_of(hwnd), old = *style;
    *style = value;
    if (dpy && (value & WS_EX_TRANSPARENT) != (old & WS_EX_TRANSPARENT)) {
        Window top = toplevel(dpy, (Window)(uintptr_t)hwnd);
        if (value & WS_EX_TRANSPARENT)
            XShapeCombineRectangles(dpy, top, ShapeInput, 0, 0, NULL, 0, ShapeSet, Unsorted);
        else
            XShapeCombineMask(dpy, top, ShapeInput, 0, 0, None, ShapeSet);
        XFlush(dpy);
    }
    return old;
}

BOOL SetLayeredWindowAttributes(HWND hwnd, int key, unsigned char alpha, int flags)
{
    Display *dpy = display();
    if (!dpy || !(flags & LWA_ALPHA)) return 0;
    unsigned long opacity = (unsigned long)alpha * 0x01010101UL;
    Window top = toplevel(dpy, (Window)(uintptr_t)hwnd);
    XChangeProperty(dpy, top, XInternAtom(dpy, "_NET_WM_WINDOW_OPACITY", False), XA_CARDINAL, 32,
                    PropModeReplace, (unsigned char *)&opacity, 1);
    XFlush(dpy);
    return 1;
}

int GetSystemMenu(HWND hwnd, BOOL revert) { return 0; }
BOOL DeleteMenu(int menu, int position, int flags) { return 0; }
HWND GetWindow(HWND hwnd, unsigned int cmd) { return NULL; }
HWND GetDlgItem(HWND dialog, int id) { return NULL; }
BOOL EnumWindows(void *callback, void *param) { return 1; }
BOOL HideCaret(HWND hwnd) { return 1; }
BOOL ReleaseCapture(void) { return 1; }
intptr_t SendMessage(HWND hwnd, unsigned int msg, intptr_t wparam, intptr_t lparam) { return 0; }

/* dwmapi: the window's frame on the screen. */
int DwmGetWindowAttribute(HWND hwnd, int attribute, RECT *rect, int size)
{
    Display *dpy = display();
    XWindowAttributes attr;
    Window child;
    int x, y;
    if (!dpy || attribute != DWMWA_EXTENDED_FRAME_BOUNDS || size < (int)sizeof(RECT)) return E_FAIL;
    Window top = toplevel(dpy, (Window)(uintptr_t)hwnd);
    if (!XGetWindowAttributes(dpy, top, &attr)) return E_FAIL;
    XTranslateCoordinates(dpy, top, attr.root, 0, 0, &x, &y, &child);
    rect->left = x;
    rect->top = y;
    rect->right = x + attr.width;
    rect->bottom = y + attr.height;
    return 0;
}
