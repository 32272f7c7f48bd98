/*
 * Stand-in for the parts of Windows' user32, kernel32 and advapi32 that Timed Shutdown calls.
 *
 * Windows is this program's host and is not rebuilt here. This file plays its part on the X
 * display that Mono's Windows Forms already uses, so that the program's own code runs and does
 * real work there: window handles are X window ids (the application's own window, where a window
 * manager has framed it, stands for the top-level window), posted messages are the ClientMessage that
 * Mono's Windows Forms turns into a message for the form, and the system actions are only
 * reported on standard error, never carried out. It is built as libuser32.so; libkernel32.so and
 * libadvapi32.so hold no code and link to it, so that the three share one state.
 */
#include <X11/Xlib.h>
#include <X11/Xutil.h>
#include <X11/Xatom.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define WM_CLOSE 0x10
#define WM_SYSCOMMAND 0x112
#define SC_SCREENSAVE 0xF140
#define SC_MONITORPOWER 0xF170
#define GW_HWNDNEXT 2
#define GWL_STYLE (-16)
#define GWL_HWNDPARENT (-8)
#define WS_VISIBLE 0x10000000
#define WS_POPUP 0x80000000
#define WS_OVERLAPPEDWINDOW 0xCF0000
#define HSHELL_WINDOWCREATED 1
#define HSHELL_WINDOWDESTROYED 2
#define EWX_RESTART 2
#define EWX_FORCE 4
#define EWX_POWEROFF 8
#define EWX_FORCEIFHUNG 16
#define SE_PRIVILEGE_ENABLED 2
#define SE_SHUTDOWN_PRIVILEGE 19
#define TOKEN_HANDLE 0x100

typedef struct { uint32_t LowPart; int32_t HighPart; } LUID;
typedef struct { uint32_t PrivilegeCount; LUID Luid; uint32_t Attributes; } TOKEN_PRIVILEGES;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static Display *dpy;                 /* used by the calls, under lock */
static Display *watch_dpy;           /* used by the shell hook thread only */
static XErrorHandler previous_handler;
static char *message_names[0x4000];
static int message_count;
static intptr_t hook_windows[64];
static int hook_count;
static int hook_thread_started;
static int shutdown_privilege;

/* Errors on this file's own connections are ignored (the caller then sees 0 or an empty text);
 * errors on any other connection go on to the handler that was there before. */
static int on_x_error(Display *d, XErrorEvent *e)
{
    if (d == dpy || d == watch_dpy || previous_handler == NULL)
        return 0;
    return previous_handler(d, e);
}

static Display *display(void)
{
    XErrorHandler current = XSetErrorHandler(on_x_error);
    if (current != on_x_error)
        previous_handler = current;
    if (dpy == NULL)
        dpy = XOpenDisplay(NULL);
    return dpy;
}

static int attributes(Window w, XWindowAttributes *a)
{
    return w != 0 && display() != NULL && XGetWindowAttributes(dpy, w, a);
}

/* The children of w from the bottom of the stack to the top, their count and w's parent. */
static Window *children(Window w, Window *parent, unsigned int *count)
{
    Window root, *list = NULL;
    *parent = 0;
    *count = 0;
    if (!XQueryTree(dpy, w, &root, parent, &list, count))
        *count = 0;
    return list;
}

/* The window inside w (w itself included) that carries WM_STATE, or 0. */
static Window client_in(Window w, int depth)
{
    Atom type = None;
    int format;
    unsigned long items, after;
    unsigned char *data = NULL;
    Window parent, *list, found = 0;
    unsigned int count, i;
    if (XGetWindowProperty(dpy, w, XInternAtom(dpy, "WM_STATE", False), 0, 0, False, AnyPropertyType,
                           &type, &format, &items, &after, &data) == Success && data)
        XFree(data);
    if (type != None || depth == 0)
        return type != None ? w : 0;
    list = children(w, &parent, &count);
    for (i = 0; i < count && found == 0; i++)
        found = client_in(list[i], depth - 1);
    if (list)
        XFree(list);
    return found;
}

/* Windows' top-level window for a child of the root window: where a window manager has framed an
 * application's window, the application's window inside the frame, else the child itself. */
static Window top_level(Window root_child)
{
    Window client = client_in(root_child, 4);
    return client ? client : root_child;
}

/* The child of the root window that holds w, or 0. */
static Window root_child_of(Window w)
{
    Window parent, *list;
    unsigned int count;
    for (;;) {
        list = children(w, &parent, &count);
        if (list)
            XFree(list);
        if (parent == 0 || parent == DefaultRootWindow(dpy))
            return parent ? w : 0;
        w = parent;
    }
}

int RegisterWindowMessageA(const char *name)
{
    int i, id = 0;
    pthread_mutex_lock(&lock);
    for (i = 0; i < message_count && id == 0; i++)
        if (strcmp(message_names[i], name) == 0)
            id = 0xC000 + i;
    if (id == 0 && message_count < 0x4000) {
        message_names[message_count] = strdup(name);
        id = 0xC000 + message_count++;
    }
    pthread_mutex_unlock(&lock);
    return id;
}

static void post_to_hooks(int event)
{
    XEvent ev;
    int i, message = RegisterWindowMessageA("SHELLHOOK");
    Atom post = XInternAtom(watch_dpy, "_SWF_PostMessageAtom", False);
    pthread_mutex_lock(&lock);
    for (i = 0; i < hook_count; i++) {
        memset(&ev, 0, sizeof ev);
        ev.xclient.type = ClientMessage;
        ev.xclient.window = (Window)hook_windows[i];
        ev.xclient.message_type = post;
        ev.xclient.format = 32;
        ev.xclient.data.l[0] = (long)hook_windows[i];
        ev.xclient.data.l[1] = message;
        ev.xclient.data.l[2] = event;
        ev.xclient.data.l[3] = 0;
        XSendEvent(watch_dpy, (Window)hook_windows[i], False, NoEventMask, &ev);
    }
    pthread_mutex_unlock(&lock);
    XFlush(watch_dpy);
}

static void *watch_root(void *unused)
{
    XEvent ev;
    XSelectInput(watch_dpy, DefaultRootWindow(watch_dpy), SubstructureNotifyMask);
    for (;;) {
        XNextEvent(watch_dpy, &ev);
        if (ev.type == MapNotify && ev.xmap.event == DefaultRootWindow(watch_dpy))
            post_to_hooks(HSHELL_WINDOWCREATED);
        else if (ev.type == DestroyNotify && ev.xdestroywindow.event == DefaultRootWindow(watch_dpy))
            post_to_hooks(HSHELL_WINDOWDESTROYED);
    }
    return unused;
}

int RegisterShellHookWindow(intptr_t hWnd)
{
    pthread_t thread;
    int ok = 0;
    pthread_mutex_lock(&lock);
    display();
    if (!hook_thread_started && (watch_dpy = XOpenDisplay(NULL)) != NULL)
        hook_thread_started = pthread_create(&thread, NULL, watch_root, NULL) == 0;
    if (hWnd != 0 && hook_thread_started && hook_count < 64) {
        hook_windows[hook_count++] = hWnd;
        ok = 1;
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

int DeregisterShellHookWindow(intptr_t hWnd)
{
    int i, found = 0;
    pthread_mutex_lock(&lock);
    for (i = 0; i < hook_count; i++)
        if (hook_windows[i] == hWnd) {
            hook_windows[i--] = hook_windows[--hook_count];
            found = 1;
        }
    pthread_mutex_unlock(&lock);
    return found;
}

int GetTopWindow(int hWnd)
{
    Window parent, *list, top = 0;
    unsigned int count;
    pthread_mutex_lock(&lock);
    if (hWnd == 0 && display() != NULL) {
        list = children(DefaultRootWindow(dpy), &parent, &count);
        if (count > 0)
            top = top_level(list[count - 1]);
        if (list)
            XFree(list);
    }
    pthread_mutex_unlock(&lock);
    return (int)top;
}

int GetWindow(int hWnd, int wCmd)
{
    Window parent, *list, below = 0, child;
    unsigned int count, i;
    pthread_mutex_lock(&lock);
    if (hWnd != 0 && wCmd == GW_HWNDNEXT && display() != NULL && (child = root_child_of(hWnd)) != 0) {
        list = children(DefaultRootWindow(dpy), &parent, &count);
        for (i = 1; i < count; i++)
            if (list[i] == child)
                below = top_level(list[i - 1]);
        if (list)
            XFree(list);
    }
    pthread_mutex_unlock(&lock);
    return (int)below;
}

int GetParent(int hWnd)
{
    Window parent = 0, *list, child;
    unsigned int count;
    pthread_mutex_lock(&lock);
    if (hWnd != 0 && display() != NULL && (child = root_child_of(hWnd)) != 0 && top_level(child) != (Window)hWnd) {
        list = children((Window)hWnd, &parent, &count);
        if (list)
            XFree(list);
    }
    pthread_mutex_unlock(&lock);
    return (int)parent;
}

int GetWindowLongA(int hWnd, int nIndex)
{
    XWindowAttributes a;
    Window owner = 0;
    int value = 0;
    pthread_mutex_lock(&lock);
    if (nIndex == GWL_HWNDPARENT && hWnd != 0 && display() != NULL
        && XGetTransientForHint(dpy, (Window)hWnd, &owner))
        value = (int)owner;
    if (nIndex == GWL_STYLE && attributes((Window)hWnd, &a))
        value = (a.map_state == IsViewable ? WS_VISIBLE : 0)
            | (a.override_redirect ? WS_POPUP : WS_OVERLAPPEDWINDOW);
    pthread_mutex_unlock(&lock);
    return value;
}

int IsWindowVisible(int hWnd)
{
    XWindowAttributes a;
    int visible;
    pthread_mutex_lock(&lock);
    visible = attributes((Window)hWnd, &a) && a.map_state == IsViewable;
    pthread_mutex_unlock(&lock);
    return visible;
}

static int copy_text(const char *text, char *buffer, int size)
{
    int n = text ? (int)strlen(text) : 0;
    if (buffer == NULL || size <= 0)
        return 0;
    if (n > size - 1)
        n = size - 1;
    memcpy(buffer, text, n);
    buffer[n] = 0;
    return n;
}

int GetWindowTextA(int hWnd, char *lpString, int nMaxCount)
{
    char *name = NULL;
    unsigned char *utf8 = NULL;
    Atom type;
    int format, n = 0;
    unsigned long items, after;
    pthread_mutex_lock(&lock);
    if (hWnd != 0 && display() != NULL) {
        if (XFetchName(dpy, (Window)hWnd, &name) && name) {
            n = copy_text(name, lpString, nMaxCount);
            XFree(name);
        } else if (XGetWindowProperty(dpy, (Window)hWnd, XInternAtom(dpy, "_NET_WM_NAME", False), 0, 1024,
                       False, XInternAtom(dpy, "UTF8_STRING", False), &type, &format, &items, &after,
                       &utf8) == Success && utf8) {
            n = copy_text((char *)utf8, lpString, nMaxCount);
            XFree(utf8);
        }
    }
    if (n == 0)
        copy_text("", lpString, nMaxCount);
    pthread_mutex_unlock(&lock);
    return n;
}

int GetClassNameA(int hWnd, char *lpClassName, int nMaxCount)
{
    XClassHint hint = { NULL, NULL };
    int n = 0;
    pthread_mutex_lock(&lock);
    if (hWnd != 0 && display() != NULL && XGetClassHint(dpy, (Window)hWnd, &hint))
        n = copy_text(hint.res_class, lpClassName, nMaxCount);
    else
        copy_text("", lpClassName, nMaxCount);
    if (hint.res_name)
        XFree(hint.res_name);
    if (hint.res_class)
        XFree(hint.res_class);
    pthread_mutex_unlock(&lock);
    return n;
}

/* WM_DELETE_WINDOW where the window takes that protocol, as Windows' WM_CLOSE asks a window to
 * close; otherwise the window is destroyed. */
static void close_window(Window w)
{
    XWindowAttributes a;
    XEvent ev;
    Atom *protocols = NULL;
    Atom delete_window = XInternAtom(dpy, "WM_DELETE_WINDOW", False);
    int count = 0, i, takes_delete = 0;
    if (!attributes(w, &a))
        return;
    if (XGetWMProtocols(dpy, w, &protocols, &count))
        for (i = 0; i < count; i++)
            takes_delete |= protocols[i] == delete_window;
    if (protocols)
        XFree(protocols);
    if (takes_delete) {
        memset(&ev, 0, sizeof ev);
        ev.xclient.type = ClientMessage;
        ev.xclient.window = w;
        ev.xclient.message_type = XInternAtom(dpy, "WM_PROTOCOLS", False);
        ev.xclient.format = 32;
        ev.xclient.data.l[0] = (long)delete_window;
        ev.xclient.data.l[1] = CurrentTime;
        XSendEvent(dpy, w, False, NoEventMask, &ev);
    } else {
        XDestroyWindow(dpy, w);
    }
    XSync(dpy, False);
}

int SendMessageA(int hWnd, int wMsg, int wParam, int lParam)
{
    pthread_mutex_lock(&lock);
    if (display() != NULL) {
        if (wMsg == WM_CLOSE)
            close_window((Window)(unsigned int)hWnd);
        if (wMsg == WM_SYSCOMMAND && wParam == SC_SCREENSAVE)
            XForceScreenSaver(dpy, ScreenSaverActive);
        if (wMsg == WM_SYSCOMMAND && wParam == SC_MONITORPOWER && (lParam == 1 || lParam == 2))
            XForceScreenSaver(dpy, ScreenSaverActive);
        if (wMsg == WM_SYSCOMMAND && wParam == SC_MONITORPOWER && lParam == -1)
            XForceScreenSaver(dpy, ScreenSaverReset);
        XSync(dpy, False);
    }
    pthread_mutex_unlock(&lock);
    return 0;
}

int ExitWindowsEx(int uFlags, int dwReserved)
{
    int action = uFlags & ~(EWX_FORCE | EWX_FORCEIFHUNG);
    const char *what = action == EWX_RESTART ? "restart" : action == EWX_POWEROFF ? "power off"
        : action == 0 ? "log off" : "shut down";
    int allowed = action == 0 || shutdown_privilege;
    fprintf(stderr, "ExitWindowsEx: %s%s%s, shutdown privilege %s: %s\n", what,
            uFlags & EWX_FORCE ? ", force" : "", uFlags & EWX_FORCEIFHUNG ? ", force-if-hung" : "",
            shutdown_privilege ? "enabled" : "not enabled",
            allowed ? "requested, not carried out by this stand-in" : "refused");
    fflush(stderr);
    return allowed;
}

int GetCurrentProcess(void)
{
    return -1;
}

/* The token that OpenProcessToken hands out holds nothing, so closing it always succeeds. */
int CloseHandle(int hObject)
{
    return 1;
}

int OpenProcessToken(int ProcessHandle, int DesiredAccess, int *TokenHandle)
{
    *TokenHandle = TOKEN_HANDLE;
    return 1;
}

int LookupPrivilegeValueA(const char *lpSystemName, const char *lpName, LUID *lpLuid)
{
    if (lpName == NULL || strcmp(lpName, "SeShutdownPrivilege") != 0)
        return 0;
    lpLuid->LowPart = SE_SHUTDOWN_PRIVILEGE;
    lpLuid->HighPart = 0;
    return 1;
}

int AdjustTokenPrivileges(int TokenHandle, int DisableAllPrivileges, TOKEN_PRIVILEGES *NewState,
                          int BufferLength, TOKEN_PRIVILEGES *PreviousState, int *ReturnLength)
{
    if (TokenHandle != TOKEN_HANDLE)
        return 0;
    if (DisableAllPrivileges)
        shutdown_privilege = 0;
    else if (NewState && NewState->PrivilegeCount >= 1 && NewState->Luid.LowPart == SE_SHUTDOWN_PRIVILEGE
             && NewState->Luid.HighPart == 0)
        shutdown_privilege = (NewState->Attributes & SE_PRIVILEGE_ENABLED) != 0;
    if (ReturnLength)
        *ReturnLength = 0;
    return 1;
}
