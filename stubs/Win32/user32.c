/* Stand-in for the few user32.dll calls that the programs make (Windows only, absent under Mono).
   Built as libuser32.so beside each program by Win32.targets; Mono finds it for DllImport("user32").
   A registered message gets the same id for the same name, as in Windows, and a posted message is written
   to standard error so that a run shows what was sent.
   Windows: a table of the desktop's windows. It holds the windows named by the environment variable
   USER32_WINDOWS ("Class|Title;Class2;..." - other programs' windows on this desktop, shown) and those a
   stand-in registers at run time (Win32StandIn_CreateWindow). FindWindowA finds them; messages sent or
   posted to them go to the handler a stand-in registered (Win32StandIn_SetMessageHandler). */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

static char names[64][128];
static int count;

int RegisterWindowMessage(const char *name)
{
    for (int i = 0; i < count; i++)
        if (strcmp(names[i], name) == 0)
            return 0xC000 + i;
    if (count == 64)
        return 0;
    strncpy(names[count], name, 127);
    return 0xC000 + count++;
}

int PostMessage(void *hwnd, int msg, void *wparam, void *lparam)
{
    const char *name = (msg >= 0xC000 && msg < 0xC000 + count) ? names[msg - 0xC000] : "";
    fprintf(stderr, "user32 stand-in: PostMessage hwnd=0x%lx msg=0x%x %s\n", (unsigned long)hwnd, msg, name);
    return 1;
}


typedef struct { int hwnd; char cls[128]; char title[256]; int visible; int used; } window_t;
#define MAXWIN 256
static window_t windows[MAXWIN];
static int next_hwnd = 0x1000;
static int env_loaded = 0;

typedef int64_t (*message_handler_t)(int hwnd, int item, int msg, int64_t wparam, int64_t lparam);
static message_handler_t handler = 0;

static int add_window(const char *cls, const char *title, int visible)
{
    for (int i = 0; i < MAXWIN; i++)
        if (!windows[i].used) {
            window_t *w = &windows[i];
            w->used = 1;
            w->hwnd = next_hwnd;
            next_hwnd += 4;
            snprintf(w->cls, sizeof w->cls, "%s", cls ? cls : "");
            snprintf(w->title, sizeof w->title, "%s", title ? title : "");
            w->visible = visible;
            return w->hwnd;
        }
    return 0;
}

static void load_env(void)
{
    if (env_loaded) return;
    env_loaded = 1;
    const char *e = getenv("USER32_WINDOWS");
    if (!e) return;
    char *copy = strdup(e), *save = 0;
    for (char *entry = strtok_r(copy, ";", &save); entry; entry = strtok_r(0, ";", &save)) {
        char *bar = strchr(entry, '|');
        if (bar) *bar = 0;
        if (*entry) add_window(entry, bar ? bar + 1 : "", 1);
    }
    free(copy);
}

static window_t *find(int hwnd)
{
    load_env();
    for (int i = 0; i < MAXWIN; i++)
        if (windows[i].used && windows[i].hwnd == hwnd) return &windows[i];
    return 0;
}

/* Registers a window of a stand-in; gives its handle. */
int Win32StandIn_CreateWindow(const char *cls, const char *title, int visible)
{
    load_env();
    return add_window(cls, title, visible);
}

void Win32StandIn_ShowWindow(int hwnd, int visible)
{
    window_t *w = find(hwnd);
    if (w) w->visible = visible;
}

void Win32StandIn_DestroyWindow(int hwnd)
{
    window_t *w = find(hwnd);
    if (w) w->used = 0;
}

void Win32StandIn_SetMessageHandler(message_handler_t h)
{
    handler = h;
}

int FindWindowA(const char *cls, const char *title)
{
    load_env();
    for (int i = 0; i < MAXWIN; i++) {
        window_t *w = &windows[i];
        if (!w->used) continue;
        if (cls && *cls && strcmp(cls, w->cls) != 0) continue;
        if (title && *title && strcmp(title, w->title) != 0) continue;
        if ((!cls || !*cls) && (!title || !*title)) continue;
        return w->hwnd;
    }
    return 0;
}

/* No window order is kept: there is no window next to another. */
int GetWindow(int hwnd, int cmd) { (void)hwnd; (void)cmd; return 0; }
int OpenIcon(int hwnd) { return find(hwnd) != 0; }
int SetForegroundWindow(int hwnd) { return find(hwnd) != 0; }
int IsWindowVisible(intptr_t hwnd) { window_t *w = find((int)hwnd); return w && w->visible; }

/* A dialog item's handle: the dialog's handle with the item number above it. */
int64_t GetDlgItem(int64_t hdlg, int64_t item)
{
    return find((int)hdlg) ? ((item << 32) | (hdlg & 0xffffffff)) : 0;
}

int64_t SendDlgItemMessageW(int64_t hdlg, int64_t item, int64_t msg, int64_t wparam, int64_t lparam)
{
    if (!find((int)hdlg) || !handler) return 0;
    return handler((int)hdlg, (int)item, (int)msg, wparam, lparam);
}

int64_t SendDlgItemMessageA(int64_t hdlg, int64_t item, int64_t msg, int64_t wparam, int64_t lparam)
{
    return SendDlgItemMessageW(hdlg, item, msg, wparam, lparam);
}

/* To a registered window (or a dialog item of one, GetDlgItem): handed to the stand-in's handler. */
int64_t PostMessageW(int64_t hwnd, int64_t msg, int64_t wparam, int64_t lparam)
{
    int dlg = (int)(hwnd & 0xffffffff), item = (int)(hwnd >> 32);
    if (!find(dlg) || !handler) return 0;
    handler(dlg, item, (int)msg, wparam, lparam);
    return 1;
}

/* IsWindowVisible of a process's main window (Process.MainWindowHandle). Mono has no windows of other programs and gives
   0 as every process's main window; the stand-in then answers whether the desktop shows a window of another program
   (USER32_WINDOWS) or of a stand-in. Any other handle as IsWindowVisible. A program whose IsWindowVisible asks about
   Process.MainWindowHandle maps it here in its .config:
   <dllmap dll="user32"><dllentry dll="user32" name="IsWindowVisible" target="Win32StandIn_IsMainWindowVisible"/></dllmap> */
int Win32StandIn_IsMainWindowVisible(intptr_t hwnd)
{
    if (hwnd != 0) return IsWindowVisible(hwnd);
    load_env();
    for (int i = 0; i < MAXWIN; i++)
        if (windows[i].used && windows[i].visible) return 1;
    return 0;
}

/* GetWindowRect and ClipCursor (064's section viewers keep the cursor inside the viewer while it drags): the stand-in
   desktop has no screen geometry of its windows, so a window's rectangle is empty, and the cursor is not confined. */
typedef struct { int left, top, right, bottom; } rect_t;

int GetWindowRect(intptr_t hwnd, rect_t *rect)
{
    if (rect) memset(rect, 0, sizeof(*rect));
    return 1;
}

int ClipCursor(const rect_t *rect)
{
    return 1;
}
