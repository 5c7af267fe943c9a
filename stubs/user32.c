/* Stand-in for user32's FindWindowA and FindWindowExA on X. Windows are X windows: a class matches
 * the WM_CLASS name or class ignoring case, a title matches WM_NAME, and a null argument matches
 * any window. The result is the X window id, 0 where none matches. */
#include <string.h>
#include <strings.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

static Display *display;

static int matches(Window w, const char *cls, const char *title)
{
    XClassHint hint;
    char *name;
    int ok = 1;
    if (cls) {
        ok = 0;
        if (XGetClassHint(display, w, &hint)) {
            ok = (hint.res_name && !strcasecmp(hint.res_name, cls)) || (hint.res_class && !strcasecmp(hint.res_class, cls));
            XFree(hint.res_name);
            XFree(hint.res_class);
        }
    }
    if (ok && title) {
        ok = 0;
        if (XFetchName(display, w, &name)) {
            ok = !strcmp(name, title);
            XFree(name);
        }
    }
    return ok;
}

/* Looks among parent's children, in stacking order, after the child named by after (0: from the first). */
static int find(Window parent, Window after, const char *cls, const char *title)
{
    Window root, up, *children = NULL, found = 0;
    unsigned int n, i = 0;
    if (!XQueryTree(display, parent, &root, &up, &children, &n))
        return 0;
    if (after)
        while (i < n && children[i++] != after);
    for (; i < n && !found; i++)
        if (matches(children[i], cls, title))
            found = children[i];
    if (children)
        XFree(children);
    return (int)found;
}

static int open_display(void)
{
    return display || (display = XOpenDisplay(NULL));
}

int FindWindowA(const char *cls, const char *title)
{
    return open_display() ? find(DefaultRootWindow(display), 0, cls, title) : 0;
}

int FindWindowExA(int parent, int after, const char *cls, const char *title)
{
    if (!open_display())
        return 0;
    return find(parent ? (Window)parent : DefaultRootWindow(display), (Window)after, cls, title);
}
