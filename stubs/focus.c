/* Stand-in for the window manager's part in focus, which Xvfb lacks: it answers each
 * _NET_ACTIVE_WINDOW request, as an EWMH window manager does, by giving that window the input focus
 * and naming it in the root window's _NET_ACTIVE_WINDOW property, where Windows Forms under Mono
 * reads which window is active. Nothing else of a window manager is done. */
#include <X11/Xlib.h>
#include <X11/Xatom.h>

static int ignore(Display *display, XErrorEvent *error)
{
    return 0;
}

int main(void)
{
    Display *display = XOpenDisplay(NULL);
    Window root, window;
    Atom active;
    XEvent event;
    if (!display)
        return 1;
    XSetErrorHandler(ignore);
    root = DefaultRootWindow(display);
    active = XInternAtom(display, "_NET_ACTIVE_WINDOW", False);
    XChangeProperty(display, root, XInternAtom(display, "_NET_SUPPORTED", False), XA_ATOM, 32,
                    PropModeReplace, (unsigned char *)&active, 1);
    XSelectInput(display, root, SubstructureNotifyMask);
    for (;;) {
        XNextEvent(display, &event);
        if (event.type != ClientMessage || event.xclient.message_type != active)
            continue;
        window = event.xclient.window;
        XSetInputFocus(display, window, RevertToPointerRoot, CurrentTime);
        XChangeProperty(display, root, active, XA_WINDOW, 32, PropModeReplace, (unsigned char *)&window, 1);
        XFlush(display);
    }
}
