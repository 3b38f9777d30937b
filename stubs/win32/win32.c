/*
 * Stand-in for the Windows DLLs user32 and kernel32, which Mono here doesn't have. Built as
 * libuser32.so and libkernel32.so beside quotes.exe, with only the functions the program declares.
 *  - It plays Messenger's window (class MsnMsgrUIManager): the text of each WM_COPYDATA sent to it
 *    is appended, as UTF-8, to $TMPDIR/MsnMsgrUIManager.txt (/tmp when TMPDIR is unset).
 *  - It takes the hotkey calls: atoms are numbered, registrations and window procedures remembered,
 *    and the calls succeed.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

#define WM_COPYDATA 0x004A
#define MESSENGER_WINDOW ((intptr_t)0x4D53)
#define MAX_HOTKEYS 64
#define MAX_WINDOWS 64

typedef struct { intptr_t dwData; int32_t cbData; const uint16_t *lpData; } COPYDATASTRUCT;

static int next_atom = 0xC000;
static struct { int hwnd, id, modifiers, vk; } hotkeys[MAX_HOTKEYS];
static int hotkey_count = 0;
static struct { int hwnd; intptr_t proc; } windows[MAX_WINDOWS];
static int window_count = 0;

intptr_t FindWindowExA(intptr_t parent, intptr_t after, const char *class_name, const char *title)
{
    if (after == 0 && class_name != NULL && strcmp(class_name, "MsnMsgrUIManager") == 0)
        return MESSENGER_WINDOW;
    return 0;
}

/* Writes the UTF-16 text of the message as UTF-8, one message a line. */
intptr_t SendMessageA(intptr_t hwnd, int msg, intptr_t wparam, COPYDATASTRUCT *data)
{
    char path[4096];
    const char *dir = getenv("TMPDIR");
    FILE *out;
    int i;

    if (hwnd != MESSENGER_WINDOW || msg != WM_COPYDATA || data == NULL)
        return 0;
    snprintf(path, sizeof path, "%s/MsnMsgrUIManager.txt", dir ? dir : "/tmp");
    out = fopen(path, "a");
    if (out == NULL)
        return 0;
    for (i = 0; i < data->cbData / 2 && data->lpData[i] != 0; i++) {
        unsigned c = data->lpData[i];
        if (c < 0x80) {
            fputc(c, out);
        } else if (c < 0x800) {
            fputc(0xC0 | (c >> 6), out);
            fputc(0x80 | (c & 0x3F), out);
        } else {
            fputc(0xE0 | (c >> 12), out);
            fputc(0x80 | ((c >> 6) & 0x3F), out);
            fputc(0x80 | (c & 0x3F), out);
        }
    }
    fputc('\n', out);
    fclose(out);
    return 1;
}

int GlobalAddAtomA(const char *name)
{
    return next_atom++;
}

int GlobalDeleteAtom(int atom)
{
    return 0;
}

int RegisterHotKey(int hwnd, int id, int modifiers, int vk)
{
    if (hotkey_count == MAX_HOTKEYS)
        return 0;
    hotkeys[hotkey_count].hwnd = hwnd;
    hotkeys[hotkey_count].id = id;
    hotkeys[hotkey_count].modifiers = modifiers;
    hotkeys[hotkey_count].vk = vk;
    hotkey_count++;
    return 1;
}

int UnregisterHotKey(int hwnd, int id)
{
    int i;
    for (i = 0; i < hotkey_count; i++) {
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            hotkeys[i] = hotkeys[--hotkey_count];
            return 1;
        }
    }
    return 0;
}

/* Keeps the window procedure of each window (the index is always GWL_WNDPROC here) and returns the
 * one it had before. */
int SetWindowLongA(int hwnd, int index, intptr_t value)
{
    int i;
    intptr_t before;
    for (i = 0; i < window_count && windows[i].hwnd != hwnd; i++)
        ;
    if (i == MAX_WINDOWS)
        return 0;
    if (i == window_count) {
        windows[i].hwnd = hwnd;
        windows[i].proc = 0;
        window_count++;
    }
    before = windows[i].proc;
    windows[i].proc = value;
    return (int)before;
}
