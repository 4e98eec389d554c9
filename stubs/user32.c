/* Stand-in for the two user32.dll window calls the editor makes, done with Xlib: under Mono's X11
 * driver a window handle is an X11 window id. */
#include <string.h>
#include <X11/Xlib.h>

static Display *display;
static int x_failed;

static int note_error(Display *d, XErrorEvent *e)
{
    (void)d; (void)e;
    x_failed = 1;
    return 0;
}

static int open_display(void)
{
    if (!display)
        display = XOpenDisplay(NULL);
    return display != NULL;
}

static Window find_named(Window w, const char *title)
{
    Window root, parent, *children = NULL, found = 0;
    unsigned int count, i;
    char *name = NULL;
    if (XFetchName(display, w, &name) && name) {
        if (strcmp(name, title) == 0)
            found = w;
        XFree(name);
    }
    if (!found && XQueryTree(display, w, &root, &parent, &children, &count)) {
        for (i = 0; i < count && !found; i++)
            found = find_named(children[i], title);
        if (children)
            XFree(children);
    }
    return found;
}

/* The window whose name is lpWindowName (any class), 0 when there is none. */
void *FindWindowA(const char *lpClassName, const char *lpWindowName)
{
    Window found = 0;
    int (*previous)(Display *, XErrorEvent *);
    (void)lpClassName;
    if (!lpWindowName || !open_display())
        return 0;
    previous = XSetErrorHandler(note_error);
    found = find_named(DefaultRootWindow(display), lpWindowName);
    XSync(display, False);
    XSetErrorHandler(previous);
    return (void *)found;
}

/* Moves child into parent at 0,0 and returns its old parent, 0 when it cannot. */
void *SetParent(void *hWndChild, void *hWndNewParent)
{
    Window child = (Window)hWndChild, root, parent = 0, *children = NULL;
    unsigned int count;
    int (*previous)(Display *, XErrorEvent *);
    if (!child || !open_display())
        return 0;
    x_failed = 0;
    previous = XSetErrorHandler(note_error);
    if (XQueryTree(display, child, &root, &parent, &children, &count)) {
        if (children)
            XFree(children);
        XReparentWindow(display, child, (Window)hWndNewParent, 0, 0);
    }
    XSync(display, False);
    XSetErrorHandler(previous);
    return x_failed ? 0 : (void *)parent;
}
