/*
 * Stand-in for the window calls of Windows' user32 that AlvaTec declares in Module1, over the X
 * display (Xlib). Windows' window manager is the host there; here a window handle is a small whole
 * number handed out for each top-level X window in the order this library first sees it, so that
 * the code's scan of handles 1 to 10000 finds the open windows. Built as libuser32.so and
 * libUser32.so, the names the code uses.
 */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <X11/Xatom.h>
#include <pthread.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define MAX_WINDOWS 10000
#define WM_CLOSE 0x10

typedef struct {
    Window top;    /* the child of the root window */
    Window client; /* the window that holds the title: top itself, or the one a window manager framed */
    char title[256];
    char res_name[128];
    char res_class[128];
    int alive, mapped;
} TopLevel;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Display *dpy;
static XErrorHandler previous_handler;
static TopLevel windows[MAX_WINDOWS];
static int count;
static double last_refresh = -1;

/* Errors on this library's own connection (a window that went away meanwhile) are ignored. */
static int on_error(Display *d, XErrorEvent *e)
{
    if (d == dpy)
        return 0;
    return previous_handler ? previous_handler(d, e) : 0;
}

static double now(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec + t.tv_nsec / 1e9;
}

static Window client_of(Window w)
{
    Atom wm_state = XInternAtom(dpy, "WM_STATE", True), type;
    int format;
    unsigned long n, after;
    unsigned char *data = NULL;
    Window root, parent, *children = NULL, found = w;
    unsigned int nchildren, i;
    if (wm_state == None)
        return w;
    if (XGetWindowProperty(dpy, w, wm_state, 0, 0, False, AnyPropertyType, &type, &format, &n, &after, &data) == Success && type != None) {
        XFree(data);
        return w;
    }
    if (data)
        XFree(data);
    if (XQueryTree(dpy, w, &root, &parent, &children, &nchildren)) {
        for (i = 0; i < nchildren; i++) {
            if (XGetWindowProperty(dpy, children[i], wm_state, 0, 0, False, AnyPropertyType, &type, &format, &n, &after, &data) == Success && type != None) {
                found = children[i];
                XFree(data);
                break;
            }
            if (data) {
                XFree(data);
                data = NULL;
            }
        }
        if (children)
            XFree(children);
    }
    return found;
}

/* Takes a new look at the top-level windows, at most every 50 ms. */
static void refresh(int force)
{
    Window root, parent, *children = NULL;
    unsigned int nchildren, i;
    int j;
    if (!dpy) {
        dpy = XOpenDisplay(NULL);
        if (!dpy)
            return;
        previous_handler = XSetErrorHandler(on_error);
    }
    if (!force && last_refresh >= 0 && now() - last_refresh < 0.05)
        return;
    last_refresh = now();
    for (j = 0; j < count; j++)
        windows[j].alive = 0;
    if (!XQueryTree(dpy, DefaultRootWindow(dpy), &root, &parent, &children, &nchildren))
        return;
    for (i = 0; i < nchildren; i++) {
        XWindowAttributes attributes;
        XClassHint hint = {NULL, NULL};
        char *name = NULL;
        TopLevel *t = NULL;
        for (j = 0; j < count && !t; j++)
            if (windows[j].top == children[i])
                t = &windows[j];
        if (!t) {
            if (count == MAX_WINDOWS)
                continue;
            t = &windows[count++];
            t->top = children[i];
        }
        if (!XGetWindowAttributes(dpy, children[i], &attributes))
            continue;
        t->client = client_of(children[i]);
        t->alive = 1;
        t->mapped = attributes.map_state != IsUnmapped;
        t->title[0] = t->res_name[0] = t->res_class[0] = 0;
        if (XFetchName(dpy, t->client, &name) && name) {
            strncpy(t->title, name, sizeof t->title - 1);
            XFree(name);
        }
        if (XGetClassHint(dpy, t->client, &hint)) {
            if (hint.res_name)
                strncpy(t->res_name, hint.res_name, sizeof t->res_name - 1);
            if (hint.res_class)
                strncpy(t->res_class, hint.res_class, sizeof t->res_class - 1);
            XFree(hint.res_name);
            XFree(hint.res_class);
        }
    }
    if (children)
        XFree(children);
}

static TopLevel *lookup(int hwnd)
{
    refresh(0);
    if (hwnd < 1 || hwnd > count || !windows[hwnd - 1].alive)
        return NULL;
    return &windows[hwnd - 1];
}

int GetForegroundWindow(void)
{
    Window focus, root, parent, *children = NULL;
    int revert, j, result = 0;
    unsigned int nchildren;
    pthread_mutex_lock(&lock);
    refresh(0);
    if (dpy) {
        XGetInputFocus(dpy, &focus, &revert);
        /* climb to the child of the root window */
        while (focus != None && focus != PointerRoot && XQueryTree(dpy, focus, &root, &parent, &children, &nchildren)) {
            if (children)
                XFree(children);
            if (parent == root)
                break;
            focus = parent;
        }
        for (int pass = 0; pass < 2 && !result; pass++) {
            if (pass)
                refresh(1);
            for (j = 0; j < count; j++)
                if (windows[j].alive && windows[j].top == focus)
                    result = j + 1;
        }
    }
    pthread_mutex_unlock(&lock);
    return result;
}

int GetWindowTextLengthA(int hwnd)
{
    pthread_mutex_lock(&lock);
    TopLevel *t = lookup(hwnd);
    int result = t ? (int)strlen(t->title) : 0;
    pthread_mutex_unlock(&lock);
    return result;
}

int GetWindowTextA(int hwnd, char *text, int max)
{
    int result = 0;
    pthread_mutex_lock(&lock);
    TopLevel *t = lookup(hwnd);
    /* The title is written over the start of the caller's buffer. The code passes a string of
     * spaces, which keeps its own terminator, and trims what comes back: Mono copies the whole
     * buffer back, a terminator after the title included, where Windows stops at it. */
    if (text && max > 0 && t) {
        result = (int)strlen(t->title);
        if (result > max - 1) {
            result = max - 1;
            text[result] = 0;
        }
        memcpy(text, t->title, result);
    }
    pthread_mutex_unlock(&lock);
    return result;
}

int FindWindowA(const char *class_name, const char *title)
{
    int j, result = 0;
    pthread_mutex_lock(&lock);
    refresh(0);
    for (j = 0; j < count && !result; j++) {
        TopLevel *t = &windows[j];
        if (!t->alive)
            continue;
        if (title && strcmp(t->title, title) != 0)
            continue;
        if (class_name && strcmp(t->res_class, class_name) != 0 && strcmp(t->res_name, class_name) != 0)
            continue;
        result = j + 1;
    }
    pthread_mutex_unlock(&lock);
    return result;
}

int IsWindowVisible(int hwnd)
{
    pthread_mutex_lock(&lock);
    TopLevel *t = lookup(hwnd);
    int result = t && t->mapped ? 1 : 0;
    pthread_mutex_unlock(&lock);
    return result;
}

int IsWindowEnabled(int hwnd)
{
    pthread_mutex_lock(&lock);
    int result = lookup(hwnd) ? 1 : 0;
    pthread_mutex_unlock(&lock);
    return result;
}

/* WM_CLOSE asks the window to close (WM_DELETE_WINDOW where it takes it, else its client is
 * killed); other messages do nothing. */
int PostMessageA(int hwnd, int message, int wparam, int lparam)
{
    int result = 0;
    pthread_mutex_lock(&lock);
    TopLevel *t = lookup(hwnd);
    if (t && message == WM_CLOSE) {
        Atom wm_protocols = XInternAtom(dpy, "WM_PROTOCOLS", False);
        Atom wm_delete = XInternAtom(dpy, "WM_DELETE_WINDOW", False);
        Atom *protocols = NULL;
        int n = 0, i, takes_delete = 0;
        if (XGetWMProtocols(dpy, t->client, &protocols, &n)) {
            for (i = 0; i < n; i++)
                if (protocols[i] == wm_delete)
                    takes_delete = 1;
            XFree(protocols);
        }
        if (takes_delete) {
            XEvent event;
            memset(&event, 0, sizeof event);
            event.xclient.type = ClientMessage;
            event.xclient.window = t->client;
            event.xclient.message_type = wm_protocols;
            event.xclient.format = 32;
            event.xclient.data.l[0] = wm_delete;
            event.xclient.data.l[1] = CurrentTime;
            XSendEvent(dpy, t->client, False, NoEventMask, &event);
        } else {
            XKillClient(dpy, t->client);
        }
        XFlush(dpy);
        result = 1;
    }
    pthread_mutex_unlock(&lock);
    return result;
}
