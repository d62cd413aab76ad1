/* Stand-in for user32.dll (Declare ... Lib "user32"): GetDesktopWindow, called by
 * basFolder.GetFolderName (002) to own the folder dialog when no owner is given. The desktop
 * window here is the root window of the X display ($DISPLAY); 0 when no display can be opened. */
#include <X11/Xlib.h>

int GetDesktopWindow(void)
{
    Display *dpy = XOpenDisplay(NULL);
    Window root;

    if (!dpy)
        return 0;
    root = DefaultRootWindow(dpy);
    XCloseDisplay(dpy);
    return (int)root;
}
