/* Stands in for user32.dll (Windows): the three calls that LordeLor makes and that have no
 * WinForms member to take their place. Mapped from "user32.dll" and "USER32.DLL" by a dllmap
 * in the program's app.config.
 * Build: gcc -shared -fPIC -o libuser32.so user32.c -lX11 */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <X11/Xlib.h>

#define FIRST_MESSAGE 0xC000
#define MESSAGE_COUNT 0x4000

/* The name registered under each number, as 16-bit characters with ASCII letters in lower
 * case (Windows treats these names without regard to case); NULL when the number is free. */
static uint16_t *registered[MESSAGE_COUNT];

static int same_name(const uint16_t *a, const uint16_t *b)
{
    while (*a && *a == *b) { a++; b++; }
    return *a == *b;
}

/* The number comes from a hash of the name, so the same name gets the same number in every
 * process; a number already taken by another name in this process passes to the next free one. */
static unsigned int register_name(uint16_t *name)
{
    uint32_t hash = 2166136261u;
    unsigned int slot, i;
    const uint16_t *c;

    for (c = name; *c; c++) hash = (hash ^ *c) * 16777619u;
    slot = hash % MESSAGE_COUNT;
    for (i = 0; i < MESSAGE_COUNT; i++, slot = (slot + 1) % MESSAGE_COUNT) {
        if (registered[slot] == NULL) { registered[slot] = name; return FIRST_MESSAGE + slot; }
        if (same_name(registered[slot], name)) { free(name); return FIRST_MESSAGE + slot; }
    }
    free(name);
    return 0;
}

static uint16_t fold(uint16_t c)
{
    return (c >= 'A' && c <= 'Z') ? c + 32 : c;
}

unsigned int RegisterWindowMessageW(const uint16_t *text)
{
    size_t n = 0, i;
    uint16_t *name;

    if (text == NULL || text[0] == 0) return 0;
    while (text[n]) n++;
    name = malloc((n + 1) * sizeof(uint16_t));
    if (name == NULL) return 0;
    for (i = 0; i <= n; i++) name[i] = fold(text[i]);
    return register_name(name);
}

/* LordeLor declares this one Unicode under the A name, but Mono hands a Visual Basic Declare's
 * String (marshalled as VBByRefStr) over as 8-bit text whatever the charset, which is what the
 * A form reads. */
unsigned int RegisterWindowMessageA(const char *text)
{
    size_t n = 0, i;
    uint16_t *name;

    if (text == NULL || text[0] == 0) return 0;
    while (text[n]) n++;
    name = malloc((n + 1) * sizeof(uint16_t));
    if (name == NULL) return 0;
    for (i = 0; i <= n; i++) name[i] = fold((unsigned char)text[i]);
    return register_name(name);
}

/* Mono's WinForms on X11 takes a ClientMessage of type _SWF_PostMessageAtom as a posted
 * message: the first four longs are the window handle, the message, wParam and lParam. */
static void post_to_tree(Display *display, Atom post, Window window, unsigned int message,
                         int wParam, int lParam, int *count)
{
    Window root, parent, *children = NULL;
    unsigned int n, i;
    XEvent event;

    memset(&event, 0, sizeof event);
    event.xclient.type = ClientMessage;
    event.xclient.window = window;
    event.xclient.message_type = post;
    event.xclient.format = 32;
    event.xclient.data.l[0] = (long)window;
    event.xclient.data.l[1] = (long)message;
    event.xclient.data.l[2] = wParam;
    event.xclient.data.l[3] = lParam;
    if (XSendEvent(display, window, False, NoEventMask, &event)) (*count)++;
    if (!XQueryTree(display, window, &root, &parent, &children, &n)) return;
    for (i = 0; i < n; i++) post_to_tree(display, post, children[i], message, wParam, lParam, count);
    if (children != NULL) XFree(children);
}

/* Posts the message to every window on the X display, whatever the flags: a form's handle is
 * a window below the top-level one, and the windows of the calling process can't be told
 * from others, so they get it too. Returns -1 when there is no display. */
int BroadcastSystemMessageW(int flags, int *recipients, unsigned int message, int wParam, int lParam)
{
    Display *display = XOpenDisplay(NULL);
    int count = 0;

    (void)flags;
    if (display == NULL) {
        if (recipients != NULL) *recipients = 0;
        return -1;
    }
    post_to_tree(display, XInternAtom(display, "_SWF_PostMessageAtom", False),
                 DefaultRootWindow(display), message, wParam, lParam, &count);
    XCloseDisplay(display);
    return count > 0 ? 1 : 0;
}

int BroadcastSystemMessageA(int flags, int *recipients, unsigned int message, int wParam, int lParam)
{
    return BroadcastSystemMessageW(flags, recipients, message, wParam, lParam);
}

int BroadcastSystemMessage(int flags, int *recipients, unsigned int message, int wParam, int lParam)
{
    return BroadcastSystemMessageW(flags, recipients, message, wParam, lParam);
}

/* There is no caret to destroy; the call succeeds. */
int DestroyCaret(void)
{
    return 1;
}
