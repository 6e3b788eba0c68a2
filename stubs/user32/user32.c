/* Stands in for user32.dll (Windows): the three calls that LordeLor makes and that have no
 * WinForms member to take their place. Mapped from "user32.dll" and "USER32.DLL" by a dllmap
 * in the program's app.config.
 * Build: gcc -shared -fPIC -o libuser32.so user32.c */
#include <stdint.h>
#include <stdlib.h>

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

/* No other window can be reached on this host: the broadcast reaches none, says so with -1,
 * and reports no recipients. */
int BroadcastSystemMessageW(int flags, int *recipients, unsigned int message, int wParam, int lParam)
{
    (void)flags; (void)message; (void)wParam; (void)lParam;
    if (recipients != NULL) *recipients = 0;
    return -1;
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
