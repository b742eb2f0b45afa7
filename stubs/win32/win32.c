/* Stand-in for the Windows DLLs (user32, kernel32, shell32) that the program calls and that
 * can't be had on Linux. Built by src/App.vbproj into libwin32.so beside App.exe; src/App.config
 * maps the DLL names to it with Mono <dllmap> entries. Only the functions the jobs reach are here.
 * Strings arrive as UTF-8 (Mono's ANSI marshalling). */
#include <ctype.h>
#include <errno.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>
#include <unistd.h>
#include <sys/wait.h>

typedef int BOOL;
static __thread int last_error = 0; /* per thread, as in Windows */

/* kernel32: the error of the last call into this library that set one. RegisterHotKey's failures
 * also leave it in errno, where Mono keeps it for Marshal.GetLastWin32Error (SetLastError). */
int GetLastError(void) { return last_error; }

/* user32: scroll bars belong to the window system here; the call succeeds. */
BOOL ShowScrollBar(void *hwnd, int bar, BOOL show) { return 1; }

/* user32: plain stand-ins; moving a window by message is the window system's. */
BOOL ReleaseCapture(void) { return 1; }
long SendMessageA(void *hwnd, int msg, long wparam, void *lparam) { return 0; }
void *FindWindow(const char *cls, const char *caption) { return NULL; }
void *FindWindowEx(void *parent, void *after, const char *cls, const char *caption) { return NULL; }

/* kernel32: a real monotonic clock, counted in nanoseconds. */
BOOL QueryPerformanceCounter(long long *count)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    *count = (long long)ts.tv_sec * 1000000000LL + ts.tv_nsec;
    return 1;
}

BOOL QueryPerformanceFrequency(long long *freq)
{
    *freq = 1000000000LL;
    return 1;
}

/* user32: a registry of hot keys. A key combination taken twice fails with
 * ERROR_HOTKEY_ALREADY_REGISTERED (1409); UnregisterHotKey frees a window's id. */
#define MAX_HOTKEYS 64
static struct { void *hwnd; int id, mods, vk, used; } hotkeys[MAX_HOTKEYS];

BOOL RegisterHotKey(void *hwnd, int id, int mods, int vk)
{
    int i, free_slot = -1;
    for (i = 0; i < MAX_HOTKEYS; i++) {
        if (hotkeys[i].used && hotkeys[i].mods == mods && hotkeys[i].vk == vk) {
            errno = last_error = 1409;
            return 0;
        }
        if (!hotkeys[i].used && free_slot < 0) free_slot = i;
    }
    if (free_slot < 0) { errno = last_error = 8; return 0; }
    hotkeys[free_slot].hwnd = hwnd; hotkeys[free_slot].id = id;
    hotkeys[free_slot].mods = mods; hotkeys[free_slot].vk = vk; hotkeys[free_slot].used = 1;
    last_error = 0;
    return 1;
}

BOOL UnregisterHotKey(void *hwnd, int id)
{
    int i;
    for (i = 0; i < MAX_HOTKEYS; i++)
        if (hotkeys[i].used && hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            hotkeys[i].used = 0;
            last_error = 0;
            return 1;
        }
    last_error = 1419; /* ERROR_HOTKEY_NOT_REGISTERED */
    return 0;
}

/* shell32: hands the link to xdg-open when it is on PATH (returns 42, above 32 = success),
 * else SE_ERR_NOASSOC (31). */
static int on_path(const char *name)
{
    const char *path = getenv("PATH");
    char buf[4096];
    while (path && *path) {
        const char *end = strchr(path, ':');
        size_t n = end ? (size_t)(end - path) : strlen(path);
        if (n > 0 && n + strlen(name) + 2 < sizeof buf) {
            memcpy(buf, path, n);
            buf[n] = '/';
            strcpy(buf + n + 1, name);
            if (access(buf, X_OK) == 0) return 1;
        }
        path = end ? end + 1 : NULL;
    }
    return 0;
}

void *ShellExecuteA(void *hwnd, const char *op, const char *file, const char *params,
                    const char *dir, int show)
{
    pid_t pid;
    if (!file || !*file || !on_path("xdg-open")) return (void *)31;
    pid = fork();
    if (pid < 0) return (void *)8; /* SE_ERR_OOM */
    if (pid == 0) {
        /* a grandchild runs xdg-open, so nothing is left to reap */
        if (fork() == 0) {
            execlp("xdg-open", "xdg-open", file, (char *)NULL);
            _exit(127);
        }
        _exit(0);
    }
    waitpid(pid, NULL, 0);
    return (void *)42;
}

/* kernel32: INI files. Sections and keys match regardless of case; values are trimmed and a
 * pair of surrounding quotes is dropped, as Windows does. */
static char *read_file(const char *name)
{
    FILE *f = fopen(name, "rb");
    long n;
    char *s;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    fseek(f, 0, SEEK_SET);
    s = malloc(n + 1);
    if (s) { n = (long)fread(s, 1, n, f); s[n] = 0; }
    fclose(f);
    return s;
}

static void trim(const char **b, const char **e)
{
    while (*b < *e && isspace((unsigned char)**b)) (*b)++;
    while (*e > *b && isspace((unsigned char)(*e)[-1])) (*e)--;
}

static int same(const char *b, const char *e, const char *name)
{
    size_t n = strlen(name);
    return (size_t)(e - b) == n && strncasecmp(b, name, n) == 0;
}

/* Walks the lines of text. For the section sec it reports where its body starts (sec_body),
 * where its last non-blank line ends (sec_last), and for key the line's start and end and the
 * value's bounds. Returns 1 when the key is found. */
typedef struct { const char *sec_body, *sec_last, *line_b, *line_e, *val_b, *val_e; } ini_pos;

static int ini_find(const char *text, const char *sec, const char *key, ini_pos *p)
{
    const char *s = text;
    int in_sec = 0;
    memset(p, 0, sizeof *p);
    while (*s) {
        const char *eol = strchr(s, '\n');
        const char *next = eol ? eol + 1 : s + strlen(s);
        const char *b = s, *e = eol ? eol : next;
        trim(&b, &e);
        if (b < e && *b == '[') {
            const char *cb = b + 1, *ce = memchr(b, ']', e - b);
            if (!ce) ce = e;
            trim(&cb, &ce);
            in_sec = same(cb, ce, sec);
            if (in_sec) { p->sec_body = next; p->sec_last = next; }
        } else if (in_sec && b < e) {
            const char *eq = memchr(b, '=', e - b);
            p->sec_last = next;
            if (eq && b[0] != ';') {
                const char *kb = b, *ke = eq, *vb = eq + 1, *ve = e;
                trim(&kb, &ke);
                trim(&vb, &ve);
                if (same(kb, ke, key)) {
                    if (ve - vb >= 2 && (*vb == '"' || *vb == '\'') && ve[-1] == *vb) { vb++; ve--; }
                    p->line_b = s; p->line_e = next; p->val_b = vb; p->val_e = ve;
                    return 1;
                }
            }
        }
        s = next;
    }
    return 0;
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *out,
                             int size, const char *file)
{
    ini_pos p;
    char *text;
    const char *vb = def ? def : "", *ve;
    size_t n;
    if (!out || size <= 0) return 0;
    text = (app && key && file) ? read_file(file) : NULL;
    if (text && ini_find(text, app, key, &p)) { vb = p.val_b; ve = p.val_e; }
    else ve = vb + strlen(vb);
    n = (size_t)(ve - vb);
    if (n > (size_t)size - 1) n = size - 1;
    memcpy(out, vb, n);
    out[n] = 0;
    free(text);
    last_error = 0;
    return (int)n;
}

BOOL WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    ini_pos p;
    char *text;
    FILE *f;
    const char *t;
    if (!app || !key || !value || !file) { last_error = 87; return 0; }
    text = read_file(file);
    t = text ? text : "";
    f = fopen(file, "wb");
    if (!f) { free(text); last_error = 5; return 0; }
    if (ini_find(t, app, key, &p)) {
        fwrite(t, 1, p.line_b - t, f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(p.line_e, f);
    } else if (p.sec_body) {
        fwrite(t, 1, p.sec_last - t, f);
        if (p.sec_last > t && p.sec_last[-1] != '\n') fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(p.sec_last, f);
    } else {
        fputs(t, f);
        if (*t && t[strlen(t) - 1] != '\n') fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", app, key, value);
    }
    fclose(f);
    free(text);
    last_error = 0;
    return 1;
}
