/* Stand-in for Windows' user32.dll: only GetCursorPos, which the program declares to place its
   popup sliders. It answers the pointer's position on the X screen. */
#include <X11/Xlib.h>

typedef struct { int x; int y; } POINT;

long long GetCursorPos(POINT *point)
{
    Display *display = XOpenDisplay(NULL);
    Window root, child;
    int root_x = 0, root_y = 0, win_x, win_y;
    unsigned int mask;
    int found;
    if (display == NULL)
        return 0;
    found = XQueryPointer(display, DefaultRootWindow(display), &root, &child, &root_x, &root_y, &win_x, &win_y, &mask);
    XCloseDisplay(display);
    if (!found)
        return 0;
    point->x = root_x;
    point->y = root_y;
    return 1;
}
