/* Stand-in for kernel32.dll's INI file calls (Windows only, absent under Mono), done for real on the file.
   Built as libkernel32.so beside each program by Win32.targets. Backslashes in paths are taken as '/'. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *p)
{
    char *s = strdup(p ? p : "");
    for (char *c = s; *c; c++) if (*c == '\\') *c = '/';
    return s;
}

static char *read_file(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f) return 0;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *buf = malloc(n + 1);
    n = (long)fread(buf, 1, n, f);
    buf[n] = 0;
    fclose(f);
    return buf;
}

static void trim(char *s)
{
    char *b = s;
    while (*b == ' ' || *b == '\t') b++;
    memmove(s, b, strlen(b) + 1);
    size_t n = strlen(s);
    while (n > 0 && (s[n - 1] == ' ' || s[n - 1] == '\t' || s[n - 1] == '\r' || s[n - 1] == '\n')) s[--n] = 0;
}

/* Copies src into the caller's buffer of size n, cut to fit with its NUL; gives the characters copied. */
static int put(char *dst, int n, const char *src)
{
    if (n <= 0) return 0;
    int len = (int)strlen(src);
    if (len > n - 1) len = n - 1;
    memcpy(dst, src, len);
    dst[len] = 0;
    return len;
}

/*
 * The value of key in section; default when missing. With key NULL: the keys of the section, with section
 * NULL: the sections, each ended by a NUL, the list by another NUL.
 */
int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *ret, int size, const char *file)
{
    char *path = unix_path(file);
    char *text = read_file(path);
    free(path);
    int listing = !section || !key, pos = 0, in_section = 0, found = 0;
    char value[4096] = "";
    if (text) {
        char *save = 0;
        for (char *line = strtok_r(text, "\n", &save); line && !found; line = strtok_r(0, "\n", &save)) {
            char l[4096];
            snprintf(l, sizeof l, "%s", line);
            trim(l);
            if (l[0] == ';' || l[0] == 0) continue;
            if (l[0] == '[') {
                char *end = strchr(l, ']');
                if (end) *end = 0;
                char *name = l + 1;
                trim(name);
                in_section = section && strcasecmp(name, section) == 0;
                if (!section && pos + (int)strlen(name) + 2 < size) { strcpy(ret + pos, name); pos += strlen(name) + 1; }
                continue;
            }
            if (!in_section) continue;
            char *eq = strchr(l, '=');
            if (!eq) continue;
            *eq = 0;
            char *k = l, *v = eq + 1;
            trim(k);
            trim(v);
            if (!key) {
                if (pos + (int)strlen(k) + 2 < size) { strcpy(ret + pos, k); pos += strlen(k) + 1; }
            } else if (strcasecmp(k, key) == 0) {
                snprintf(value, sizeof value, "%s", v);
                found = 1;
            }
        }
        free(text);
    }
    if (listing) {
        if (size > 0) ret[pos < size ? pos : size - 1] = 0;
        return pos;
    }
    return put(ret, size, found ? value : (def ? def : ""));
}

/* Sets key in section (adding either as needed); value NULL deletes the key, key NULL the section. */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    if (!section) return 0;
    char *path = unix_path(file);
    char *text = read_file(path);
    size_t cap = (text ? strlen(text) : 0) + strlen(section) + (key ? strlen(key) : 0) + (value ? strlen(value) : 0) + 64;
    char *out = malloc(cap);
    out[0] = 0;
    int in_section = 0, done = 0, seen_section = 0;
    if (text) {
        char *save = 0;
        for (char *line = strtok_r(text, "\n", &save); line; line = strtok_r(0, "\n", &save)) {
            char l[4096];
            snprintf(l, sizeof l, "%s", line);
            trim(l);
            if (l[0] == '[') {
                if (in_section && !done && key && value) {
                    strcat(out, key); strcat(out, "="); strcat(out, value); strcat(out, "\n");
                    done = 1;
                }
                char name[4096];
                snprintf(name, sizeof name, "%s", l + 1);
                char *end = strchr(name, ']');
                if (end) *end = 0;
                trim(name);
                in_section = strcasecmp(name, section) == 0;
                if (in_section) seen_section = 1;
            } else if (in_section && key && !done) {
                char *eq = strchr(l, '=');
                if (eq) {
                    *eq = 0;
                    trim(l);
                    if (strcasecmp(l, key) == 0) {
                        if (value) { strcat(out, key); strcat(out, "="); strcat(out, value); strcat(out, "\n"); }
                        done = 1;
                        continue;
                    }
                }
            }
            if (in_section && !key) continue; /* the section is dropped */
            strcat(out, line);
            size_t n = strlen(out);
            if (n > 0 && out[n - 1] == '\r') out[n - 1] = 0;
            strcat(out, "\n");
        }
        free(text);
    }
    if (key && value && !done) {
        if (!seen_section || !in_section) { strcat(out, "["); strcat(out, section); strcat(out, "]\n"); }
        strcat(out, key); strcat(out, "="); strcat(out, value); strcat(out, "\n");
    }
    FILE *f = fopen(path, "wb");
    free(path);
    if (!f) { free(out); return 0; }
    fputs(out, f);
    fclose(f);
    free(out);
    return 1;
}

/* The number stored under key in section (leading digits, as Windows reads them); def when the key is missing. */
int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *file)
{
    char value[4096];
    const char *missing = "\001";
    GetPrivateProfileStringA(section, key, missing, value, sizeof value, file);
    if (strcmp(value, missing) == 0) return def;
    return (int)strtol(value, 0, 10);
}

#include <langinfo.h>
#include <locale.h>

/*
 * Locale information of the user's locale (LANG, LC_ALL...): LOCALE_SDECIMAL (0x0E) and LOCALE_SLIST (0x0C), the list
 * separator, which is ';' where the decimal sign is ',' and ',' elsewhere, as Windows has them. Gives the characters
 * written with the NUL, the size needed when cch is 0, and 0 when the buffer is too small or the kind is unknown.
 */
int GetLocaleInfoA(int locale, int lctype, char *data, int cch)
{
    const char *decimal = ".";
    locale_t loc = newlocale(LC_NUMERIC_MASK, "", (locale_t)0);
    if (loc != (locale_t)0) decimal = nl_langinfo_l(RADIXCHAR, loc);
    char text[16];
    if (lctype == 0x0E) snprintf(text, sizeof text, "%s", decimal);
    else if (lctype == 0x0C) snprintf(text, sizeof text, "%s", strcmp(decimal, ",") == 0 ? ";" : ",");
    else text[0] = 0;
    if (loc != (locale_t)0) freelocale(loc);
    int need = (int)strlen(text) + 1;
    if (need == 1) return 0;
    if (cch == 0) return need;
    if (cch < need) return 0;
    memcpy(data, text, need);
    return need;
}

/* SetEvent (096): here an event handle is the address of a 32-bit word that the waiter polls; setting the event
   writes 1 there. A null handle fails (0), as an invalid handle does. */
int SetEvent(int *event)
{
    if (!event) return 0;
    __atomic_store_n(event, 1, __ATOMIC_SEQ_CST);
    return 1;
}
