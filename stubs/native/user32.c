/* Stands in for user32.dll (Windows) on Linux with X11: FlashWindow, ShowWindow,
   SetForegroundWindow, PostMessageA, SetScrollPos and GetScrollPos. A window handle is the X
   window that Mono's Windows Forms gives as Control.Handle, on the X server DISPLAY names
   (libX11 is opened at run time). What X can do for the window is done; where it can't (no
   display, no such window, X windows carry no scroll bars) the entry answers as user32 does when
   nothing happened. Mono loads this library as libuser32.so for "user32.dll" and "user32". */
#include <dlfcn.h>
#include <pthread.h>
#include <string.h>
#include <X11/Xlib.h>
#include <X11/Xutil.h>

static struct {
    Display *(*OpenDisplay)(const char *);
    XErrorHandler (*SetErrorHandler)(XErrorHandler);
    Status (*GetWindowAttributes)(Display *, Window, XWindowAttributes *);
    Status (*QueryTree)(Display *, Window, Window *, Window *, Window **, unsigned int *);
    int (*Free)(void *);
    int (*MapRaised)(Display *, Window);
    int (*UnmapWindow)(Display *, Window);
    Status (*IconifyWindow)(Display *, Window, int);
    int (*RaiseWindow)(Display *, Window);
    int (*SetInputFocus)(Display *, Window, int, Time);
    int (*GetInputFocus)(Display *, Window *, int *);
    XWMHints *(*GetWMHints)(Display *, Window);
    XWMHints *(*AllocWMHints)(void);
    int (*SetWMHints)(Display *, Window, XWMHints *);
    Atom (*InternAtom)(Display *, const char *, Bool);
    Status (*SendEvent)(Display *, Window, Bool, long, XEvent *);
    int (*Sync)(Display *, Bool);
} x;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Display *dpy;
static XErrorHandler previous;
static int failed;

/* Errors of this library's connection only mark the call as failed; others go on as before. */
static int on_error(Display *d, XErrorEvent *e)
{
    if (d == dpy) {
        failed = 1;
        return 0;
    }
    return previous ? previous(d, e) : 0;
}

static Display *display(void)
{
    static int tried;
    void *lib;

    if (tried)
        return dpy;
    tried = 1;
    lib = dlopen("libX11.so.6", RTLD_NOW | RTLD_LOCAL);
    if (lib == NULL)
        return NULL;
#define LOAD(f) if ((*(void **)&x.f = dlsym(lib, "X" #f)) == NULL) return NULL
    LOAD(OpenDisplay); LOAD(SetErrorHandler); LOAD(GetWindowAttributes); LOAD(QueryTree);
    LOAD(Free); LOAD(MapRaised); LOAD(UnmapWindow); LOAD(IconifyWindow); LOAD(RaiseWindow);
    LOAD(SetInputFocus); LOAD(GetInputFocus); LOAD(GetWMHints); LOAD(AllocWMHints);
    LOAD(SetWMHints); LOAD(InternAtom); LOAD(SendEvent); LOAD(Sync);
    dpy = x.OpenDisplay(NULL);
    return dpy;
}

/* Takes the lock and the display for a run of X calls and finds w's attributes. Returns 0, with
   the lock given back, when there is no display or w names no window. */
static int begin(Window w, XWindowAttributes *a)
{
    pthread_mutex_lock(&lock);
    if (w != 0 && display() != NULL) {
        failed = 0;
        previous = x.SetErrorHandler(on_error);
        if (x.GetWindowAttributes(dpy, w, a) && !failed)
            return 1;
        x.SetErrorHandler(previous);
    }
    pthread_mutex_unlock(&lock);
    return 0;
}

/* Waits for the server's answers and ends the run; 1 when no call of it failed. */
static int end(void)
{
    int ok;

    x.Sync(dpy, False);
    x.SetErrorHandler(previous);
    ok = !failed;
    pthread_mutex_unlock(&lock);
    return ok;
}

/* The top-level window that holds w (Mono's form handle is the client window inside it). */
static Window toplevel(Window w)
{
    Window root, parent, *children;
    unsigned int n;

    while (x.QueryTree(dpy, w, &root, &parent, &children, &n)) {
        if (children != NULL)
            x.Free(children);
        if (parent == root || parent == 0)
            break;
        w = parent;
    }
    return w;
}

/* Shows, hides or minimizes the window's top-level window; answers whether it was shown before. */
int ShowWindow(void *hwnd, int cmd)
{
    XWindowAttributes a;
    Window top;
    int was;

    if (!begin((Window)hwnd, &a))
        return 0;
    top = toplevel((Window)hwnd);
    x.GetWindowAttributes(dpy, top, &a);
    was = a.map_state != IsUnmapped;
    if (cmd == 0)                                            /* SW_HIDE */
        x.UnmapWindow(dpy, top);
    else if (cmd == 2 || cmd == 6 || cmd == 7 || cmd == 11)  /* the SW_...MINIMIZE... commands */
        x.IconifyWindow(dpy, top, DefaultScreen(dpy));
    else
        x.MapRaised(dpy, top);
    end();
    return was;
}

/* Raises the window's top-level window and gives the window the keyboard focus. */
int SetForegroundWindow(void *hwnd)
{
    XWindowAttributes a;

    if (!begin((Window)hwnd, &a))
        return 0;
    x.RaiseWindow(dpy, toplevel((Window)hwnd));
    if (a.map_state == IsViewable)
        x.SetInputFocus(dpy, (Window)hwnd, RevertToParent, CurrentTime);
    return end() && a.map_state == IsViewable;
}

/* Flashes by the X way: bInvert turns the urgency hint of the window's top-level window over, 0
   takes it off. Answers whether the window was the active one (it held the focus) before. */
int FlashWindow(int hwnd, int bInvert)
{
    XWindowAttributes a;
    XWMHints *hints;
    Window top, focus;
    int revert, active;

    if (!begin((Window)(unsigned int)hwnd, &a))
        return 0;
    top = toplevel((Window)(unsigned int)hwnd);
    x.GetInputFocus(dpy, &focus, &revert);
    active = focus > PointerRoot && toplevel(focus) == top;
    hints = x.GetWMHints(dpy, top);
    if (hints == NULL && (hints = x.AllocWMHints()) == NULL) {
        end();
        return active;
    }
    if (bInvert)
        hints->flags ^= XUrgencyHint;
    else
        hints->flags &= ~XUrgencyHint;
    x.SetWMHints(dpy, top, hints);
    x.Free(hints);
    end();
    return active;
}

/* Posts the message to the window's queue in Mono's Windows Forms, which reads a client message
   of type _SWF_PostMessageAtom as (window, message, wParam, lParam). */
int PostMessageA(void *hwnd, int msg, int wParam, int lParam)
{
    XWindowAttributes a;
    XEvent e;

    if (!begin((Window)hwnd, &a))
        return 0;
    memset(&e, 0, sizeof e);
    e.xclient.type = ClientMessage;
    e.xclient.window = (Window)hwnd;
    e.xclient.message_type = x.InternAtom(dpy, "_SWF_PostMessageAtom", False);
    e.xclient.format = 32;
    e.xclient.data.l[0] = (long)hwnd;
    e.xclient.data.l[1] = msg;
    e.xclient.data.l[2] = wParam;
    e.xclient.data.l[3] = lParam;
    x.SendEvent(dpy, (Window)hwnd, False, NoEventMask, &e);
    return end();
}

/* X windows carry no scroll bars (Mono draws its own as controls), so no position is set. */
int SetScrollPos(void *hwnd, int bar, int pos, int redraw)
{
    return 0;
}

/* X windows carry no scroll bars, so there is no position to read. */
int GetScrollPos(void *hwnd, int bar)
{
    return 0;
}
