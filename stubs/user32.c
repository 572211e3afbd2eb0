/*
 * Stand-in for user32.dll, the Windows library that Maintain.vb calls, so that FlashCipher runs
 * under Mono on X11. Mono loads it as libuser32.so through the dllmap in src/App.config.
 *
 * RegisterHotKey grabs the key on the X root window and, at each press, posts WM_HOTKEY to the
 * form as Windows does: Mono's X11 driver takes a ClientMessage of type _SWF_PostMessageAtom
 * with data {hWnd, msg, wParam, lParam} as a posted message. Only the arrow keys are mapped.
 *
 * OpenClipboard, EmptyClipboard and CloseClipboard answer success and leave the X clipboard as
 * it is: Mono's SendKeys reaches only the program's own windows, so its Ctrl+C and Ctrl+V cannot
 * copy from or paste into another program. Copy the text first and take the result from the
 * clipboard. GetForegroundWindow, SetFocus and SetActiveWindow answer 0 and do nothing.
 */
#include <X11/Xlib.h>
#include <X11/keysym.h>
#include <pthread.h>

#define WM_HOTKEY 0x312
#define VK_LEFT 0x25
#define VK_DOWN 0x28
#define MAX_HOTKEYS 16

struct hotkey {
    long hwnd;
    int id, modifiers, vk;
    KeyCode keycode;
    unsigned int mask;
};

static struct hotkey hotkeys[MAX_HOTKEYS];
static int count;
static Display *display;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static void post_hotkey(const struct hotkey *key)
{
    XEvent message = { 0 };
    message.xclient.type = ClientMessage;
    message.xclient.window = key->hwnd;
    message.xclient.message_type = XInternAtom(display, "_SWF_PostMessageAtom", False);
    message.xclient.format = 32;
    message.xclient.data.l[0] = key->hwnd;
    message.xclient.data.l[1] = WM_HOTKEY;
    message.xclient.data.l[2] = key->id;
    message.xclient.data.l[3] = key->modifiers | (key->vk << 16);
    XSendEvent(display, key->hwnd, False, NoEventMask, &message);
    XFlush(display);
}

static void *listen_keys(void *unused)
{
    XEvent event;
    for (;;) {
        XNextEvent(display, &event);
        if (event.type != KeyPress)
            continue;
        pthread_mutex_lock(&lock);
        for (int i = 0; i < count; i++)
            if (hotkeys[i].keycode == event.xkey.keycode
                && hotkeys[i].mask == (event.xkey.state & (Mod1Mask | ControlMask | ShiftMask)))
                post_hotkey(&hotkeys[i]);
        pthread_mutex_unlock(&lock);
    }
    return unused;
}

int RegisterHotKey(long hwnd, int id, int modifiers, int vk)
{
    pthread_t listener;
    int i = 0, done = 0;
    if (vk < VK_LEFT || vk > VK_DOWN)
        return 0;
    pthread_mutex_lock(&lock);
    if (!display && (display = XOpenDisplay(NULL)) && pthread_create(&listener, NULL, listen_keys, NULL) != 0) {
        XCloseDisplay(display);
        display = NULL;
    }
    if (display) {
        KeyCode keycode = XKeysymToKeycode(display, XK_Left + (vk - VK_LEFT));
        unsigned int mask = (modifiers & 1 ? Mod1Mask : 0) | (modifiers & 2 ? ControlMask : 0) | (modifiers & 4 ? ShiftMask : 0);
        /* a key combination that is registered again goes to the newest window */
        while (i < count && (hotkeys[i].keycode != keycode || hotkeys[i].mask != mask))
            i++;
        if (i < MAX_HOTKEYS) {
            hotkeys[i] = (struct hotkey) { hwnd, id, modifiers, vk, keycode, mask };
            count += i == count;
            XGrabKey(display, keycode, mask, DefaultRootWindow(display), False, GrabModeAsync, GrabModeAsync);
            XFlush(display);
            done = 1;
        }
    }
    pthread_mutex_unlock(&lock);
    return done;
}

int UnregisterHotKey(long hwnd, int id)
{
    int done = 0;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < count; i++)
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            XUngrabKey(display, hotkeys[i].keycode, hotkeys[i].mask, DefaultRootWindow(display));
            XFlush(display);
            hotkeys[i--] = hotkeys[--count];
            done = 1;
        }
    pthread_mutex_unlock(&lock);
    return done;
}

int OpenClipboard(int hwnd) { return 1; }
int EmptyClipboard(void) { return 1; }
int CloseClipboard(void) { return 1; }
long GetForegroundWindow(void) { return 0; }
long SetFocus(long hwnd) { return 0; }
long SetActiveWindow(long hwnd) { return 0; }
