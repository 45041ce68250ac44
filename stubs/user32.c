/* Stand-in for the Windows user32.dll: only the functions that SplashMOD.MakeTransparent calls. Window longs
   are kept per window and index; a layered window's alpha becomes _NET_WM_WINDOW_OPACITY on the form's
   top-level X window, where xprop reads it and a compositing manager shows it. */
#include <X11/Xatom.h>
#include <X11/Xlib.h>

static struct { int window, index, value; } longs[256];
static int longCount;

static int findLong(int window, int index)
{
    int slot;

    for (slot = 0; slot < longCount; slot++)
        if (longs[slot].window == window && longs[slot].index == index)
            return slot;
    return -1;
}

int GetWindowLongA(int window, int index)
{
    int slot = findLong(window, index);

    return slot < 0 ? 0 : longs[slot].value;
}

int SetWindowLongA(int window, int index, int value)
{
    int slot = findLong(window, index), previous;

    if (slot < 0) {
        if (longCount == sizeof longs / sizeof longs[0])
            return 0;
        slot = longCount++;
        longs[slot].window = window;
        longs[slot].index = index;
    }
    previous = longs[slot].value;
    longs[slot].value = value;
    return previous;
}

int SetLayeredWindowAttributes(int window, int colorKey, unsigned char alpha, int flags)
{
    static Display *display;
    Window topLevel = (unsigned int)window, root, parent, *children;
    unsigned int childCount;
    unsigned long opacity = alpha * (0xFFFFFFFFul / 255);

    if (!display && !(display = XOpenDisplay(NULL)))
        return 0;
    while (XQueryTree(display, topLevel, &root, &parent, &children, &childCount)) {
        if (children)
            XFree(children);
        if (parent == root)
            break;
        topLevel = parent;
    }
    XChangeProperty(display, topLevel, XInternAtom(display, "_NET_WM_WINDOW_OPACITY", False), XA_CARDINAL, 32,
                    PropModeReplace, (unsigned char *)&opacity, 1);
    XFlush(display);
    return 1;
}
