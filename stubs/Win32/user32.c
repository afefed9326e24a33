/* Stand-in for the few user32.dll calls that the programs make (Windows only, absent under Mono).
   Built as libuser32.so beside each program by Win32.targets; Mono finds it for DllImport("user32").
   There are no windows here: a registered message gets the same id for the same name, as in Windows,
   and a posted message is written to standard error so that a run shows what was sent. */
#include <stdio.h>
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
