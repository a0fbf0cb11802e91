/* Stand-in for Windows' user32, built into libuser32.so beside Screen64.exe: the two calls that
   Form2 makes, answered from the X server through Xlib. */
#include <X11/Xlib.h>
#include <stdint.h>

typedef struct { int32_t Left, Top, Right, Bottom; } RECT;

static Display *display(void) {
    static Display *opened;
    if (!opened) opened = XOpenDisplay(NULL);
    return opened;
}

/* The X window that has the keyboard focus: the program's active form. */
void *GetActiveWindow(void) {
    Window focus = None;
    int revert;
    if (display()) XGetInputFocus(display(), &focus, &revert);
    return (void *)focus;
}

/* The window's rectangle in screen coordinates; 0 for a window that cannot be read. */
int32_t GetWindowRect(void *hwnd, RECT *rect) {
    XWindowAttributes attributes;
    Window child;
    int x, y;
    if (!display() || (Window)hwnd <= PointerRoot || !XGetWindowAttributes(display(), (Window)hwnd, &attributes))
        return 0;
    XTranslateCoordinates(display(), (Window)hwnd, attributes.root, 0, 0, &x, &y, &child);
    rect->Left = x;
    rect->Top = y;
    rect->Right = x + attributes.width;
    rect->Bottom = y + attributes.height;
    return 1;
}
