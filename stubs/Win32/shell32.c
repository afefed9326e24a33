/* Stand-in for shell32.dll's SHGetFolderPath (Windows only, absent under Mono).
   Built as libshell32.so beside each program by Win32.targets. The special folders map to folders of this
   machine: personal and local data under $HOME, common documents and common data under $PUBLIC (default
   /tmp/public). With CSIDL_FLAG_CREATE the folder is created. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

int SHGetFolderPath(int hwnd, int folder, int token, short flags, char *path)
{
    const char *home = getenv("HOME"), *pub = getenv("PUBLIC");
    if (!home) home = "/tmp";
    if (!pub) pub = "/tmp/public";
    switch (folder & 0xff) {
    case 0x05: snprintf(path, 256, "%s/Documents", home); break;
    case 0x1c: snprintf(path, 256, "%s/.local/share", home); break;
    case 0x2e: snprintf(path, 256, "%s/Documents", pub); break;
    case 0x23: snprintf(path, 256, "%s/ProgramData", pub); break;
    default: path[0] = 0; return 1;
    }
    if (folder & 0x8000) {
        char part[256];
        for (char *p = path + 1; *p; p++)
            if (*p == '/') { memcpy(part, path, p - path); part[p - path] = 0; mkdir(part, 0755); }
        mkdir(path, 0755);
    }
    return 0;
}
