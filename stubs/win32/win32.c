/*
 * Stand-in for the Windows host: the few user32, gdi32 and Shell32 functions that the two
 * programs call, for running them under Mono on Linux. Not Windows: it keeps a plain model of a
 * desktop, read from the text file that WIN32_DESKTOP names (see desktop.txt beside this file),
 * answers the programs' questions from it, and applies their changes to it. It draws nothing.
 * Every call that changes something prints one line, the function's name and then its numeric
 * arguments in the order of the call, to stderr or appended to the file that WIN32_LOG names.
 */
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

typedef struct { int left, top, right, bottom; } RECT;
typedef struct { int x, y; } POINT;
typedef struct { int cx, cy; } SIZE;
typedef struct { unsigned char op, flags, alpha, format; } BLENDFUNCTION;
typedef struct { int cbSize; intptr_t hWnd; int uCallbackMessage; int uEdge; RECT rc; int lParam; } APPBARDATA;
typedef int (*ENUMPROC)(intptr_t hwnd, int lParam);

#define WS_VISIBLE 0x10000000
#define WS_MINIMIZE 0x20000000
#define WS_MAXIMIZE 0x01000000
#define SWP_NOSIZE 0x1
#define SWP_NOMOVE 0x2

typedef struct {
    unsigned handle, parent;
    char cls[256], title[256];
    RECT rc;
    int style, exstyle;
} Window;

static Window windows[64];
static int count;
static unsigned foreground;
static char loaded[4096];

/* Reads the desktop again whenever WIN32_DESKTOP names another file than the one loaded. */
static void model(void)
{
    const char *path = getenv("WIN32_DESKTOP");
    if (!path) path = "";
    if (strcmp(path, loaded) == 0) return;
    snprintf(loaded, sizeof loaded, "%s", path);
    count = 0;
    foreground = 0;
    FILE *f = fopen(path, "r");
    if (!f) return;
    char line[1024];
    while (fgets(line, sizeof line, f) && count < 64) {
        Window *w = &windows[count];
        int n = 0;
        line[strcspn(line, "\r\n")] = 0;
        if (line[0] == '#' || line[0] == 0) continue;
        if (sscanf(line, "foreground %u", &foreground) == 1) continue;
        if (sscanf(line, "%u %u %255s %d %d %d %d %i %i %n", &w->handle, &w->parent, w->cls,
                   &w->rc.left, &w->rc.top, &w->rc.right, &w->rc.bottom, &w->style, &w->exstyle, &n) < 9)
            continue;
        snprintf(w->title, sizeof w->title, "%s", strcmp(line + n, "-") == 0 ? "" : line + n);
        count++;
    }
    fclose(f);
}

static Window *find(intptr_t hwnd)
{
    model();
    for (int i = 0; i < count; i++)
        if (windows[i].handle == (unsigned)hwnd) return &windows[i];
    return NULL;
}

static void say(const char *fmt, ...)
{
    const char *path = getenv("WIN32_LOG");
    FILE *out = path ? fopen(path, "a") : stderr;
    if (!out) return;
    va_list ap;
    va_start(ap, fmt);
    vfprintf(out, fmt, ap);
    va_end(ap);
    fputc('\n', out);
    if (out != stderr) fclose(out);
}

static int matches(const Window *w, const char *cls, const char *title)
{
    return (!cls || strcmp(w->cls, cls) == 0) && (!title || strcmp(w->title, title) == 0);
}

static int contains(const Window *w, POINT p)
{
    return p.x >= w->rc.left && p.x < w->rc.right && p.y >= w->rc.top && p.y < w->rc.bottom;
}

/* ---- questions, answered from the model ---- */

intptr_t FindWindowEx(intptr_t parent, intptr_t after, const char *cls, const char *title)
{
    model();
    int i = 0;
    if (after) {
        while (i < count && windows[i].handle != (unsigned)after) i++;
        i++;
    }
    for (; i < count; i++)
        if (windows[i].parent == (unsigned)parent && matches(&windows[i], cls, title)) return windows[i].handle;
    return 0;
}

intptr_t FindWindow(const char *cls, const char *title) { return FindWindowEx(0, 0, cls, title); }

int GetWindowRect(intptr_t hwnd, RECT *rc)
{
    Window *w = find(hwnd);
    if (!w) return 0;
    *rc = w->rc;
    return 1;
}

int GetClassName(intptr_t hwnd, char *buf, int max)
{
    Window *w = find(hwnd);
    if (!w || max <= 0) return 0;
    snprintf(buf, max, "%s", w->cls);
    return (int)strlen(buf);
}

int GetWindowTextA(intptr_t hwnd, char *buf, int max)
{
    Window *w = find(hwnd);
    if (!w || max <= 0) return 0;
    snprintf(buf, max, "%s", w->title);
    return (int)strlen(buf);
}

int GetWindowTextLengthA(intptr_t hwnd)
{
    Window *w = find(hwnd);
    return w ? (int)strlen(w->title) : 0;
}

int IsWindowVisible(intptr_t hwnd) { Window *w = find(hwnd); return w && (w->style & WS_VISIBLE); }
int IsIconic(intptr_t hwnd) { Window *w = find(hwnd); return w && (w->style & WS_MINIMIZE); }
int IsZoomed(intptr_t hwnd) { Window *w = find(hwnd); return w && (w->style & WS_MAXIMIZE) && !(w->style & WS_MINIMIZE); }
intptr_t GetParent(intptr_t hwnd) { Window *w = find(hwnd); return w ? w->parent : 0; }
intptr_t GetForegroundWindow(void) { model(); return foreground; }

int GetWindowLongA(intptr_t hwnd, int index)
{
    Window *w = find(hwnd);
    if (!w) return 0;
    return index == -16 ? w->style : index == -20 ? w->exstyle : 0;
}

int EnumWindows(ENUMPROC proc, int lParam)
{
    model();
    unsigned handles[64];
    int n = 0;
    for (int i = 0; i < count; i++)
        if (windows[i].parent == 0) handles[n++] = windows[i].handle;
    for (int i = 0; i < n; i++)
        if (!proc(handles[i], lParam)) break;
    return 1;
}

/* The topmost shown window under the point, then its deepest child there. */
intptr_t WindowFromPoint(POINT p)
{
    model();
    unsigned found = 0;
    for (int i = 0; i < count && !found; i++)
        if (windows[i].parent == 0 && (windows[i].style & WS_VISIBLE) && !(windows[i].style & WS_MINIMIZE) && contains(&windows[i], p))
            found = windows[i].handle;
    for (int deeper = 1; found && deeper;) {
        deeper = 0;
        for (int i = 0; i < count; i++)
            if (windows[i].parent == found && (windows[i].style & WS_VISIBLE) && contains(&windows[i], p)) {
                found = windows[i].handle;
                deeper = 1;
                break;
            }
    }
    return found;
}

/* The edge follows the taskbar's rectangle: a wide bar is at the top or bottom, a tall one at
   the left or right. */
int SHAppBarMessage(int msg, APPBARDATA *data)
{
    Window *w = find(FindWindow("Shell_TrayWnd", NULL));
    if (msg != 5 || !w) return 0;
    data->rc = w->rc;
    if (w->rc.right - w->rc.left >= w->rc.bottom - w->rc.top)
        data->uEdge = w->rc.top <= 0 ? 1 : 3;
    else
        data->uEdge = w->rc.left <= 0 ? 0 : 2;
    return 1;
}

/* Icons are not modelled: no window has one. */
intptr_t SendMessageW(intptr_t hwnd, unsigned msg, unsigned wParam, int lParam) { return 0; }
unsigned GetClassLong(intptr_t hwnd, int index) { return 0; }
intptr_t GetClassLongPtr(intptr_t hwnd, int index) { return 0; }

/* ---- changes, applied to the model and printed ---- */

int ShowWindow(intptr_t hwnd, int cmd)
{
    say("ShowWindow %ld %d", (long)(unsigned)hwnd, cmd);
    Window *w = find(hwnd);
    if (!w) return 0;
    int was = (w->style & WS_VISIBLE) != 0;
    if (cmd == 0) w->style &= ~WS_VISIBLE;
    else w->style |= WS_VISIBLE;
    if (cmd == 2 || cmd == 6 || cmd == 7) w->style |= WS_MINIMIZE;
    if (cmd == 1 || cmd == 4 || cmd == 9) w->style &= ~WS_MINIMIZE;
    if (cmd == 1 || cmd == 9) w->style &= ~WS_MAXIMIZE;
    if (cmd == 3) w->style = (w->style & ~WS_MINIMIZE) | WS_MAXIMIZE;
    return was;
}

/* Moves a window and, as on Windows, its children with it. */
static void shift(Window *w, int dx, int dy)
{
    w->rc.left += dx;
    w->rc.right += dx;
    w->rc.top += dy;
    w->rc.bottom += dy;
    for (int i = 0; i < count; i++)
        if (windows[i].parent == w->handle) shift(&windows[i], dx, dy);
}

/* A child's position is relative to its parent, as on Windows. */
int SetWindowPos(intptr_t hwnd, intptr_t after, int x, int y, int cx, int cy, unsigned flags)
{
    say("SetWindowPos %ld %ld %d %d %d %d %u", (long)(unsigned)hwnd, (long)after, x, y, cx, cy, flags);
    Window *w = find(hwnd);
    if (!w) return 1;
    Window *p = find(w->parent);
    if (!(flags & SWP_NOSIZE)) {
        cx = cx < 0 ? 0 : cx;
        cy = cy < 0 ? 0 : cy;
        w->rc.right = w->rc.left + cx;
        w->rc.bottom = w->rc.top + cy;
    }
    if (!(flags & SWP_NOMOVE))
        shift(w, x + (p ? p->rc.left : 0) - w->rc.left, y + (p ? p->rc.top : 0) - w->rc.top);
    return 1;
}

int SetWindowLong(intptr_t hwnd, int index, intptr_t value)
{
    say("SetWindowLong %ld %d %d", (long)(unsigned)hwnd, index, (int)value);
    Window *w = find(hwnd);
    if (!w) return 0;
    int *field = index == -16 ? &w->style : index == -20 ? &w->exstyle : NULL;
    if (!field) return 0;
    int old = *field;
    *field = (int)value;
    return old;
}

int SetLayeredWindowAttributes(intptr_t hwnd, int key, unsigned char alpha, int flags)
{
    say("SetLayeredWindowAttributes %ld %d %d %d", (long)(unsigned)hwnd, key, alpha, flags);
    return find(hwnd) != NULL;
}

int UpdateLayeredWindow(intptr_t hwnd, intptr_t hdcDst, POINT *dst, SIZE *size, intptr_t hdcSrc,
                        POINT *src, int key, BLENDFUNCTION *blend, int flags)
{
    say("UpdateLayeredWindow %ld %d %d %d", (long)(unsigned)hwnd, size ? size->cx : 0, size ? size->cy : 0, blend ? blend->alpha : 255);
    return 1;
}

intptr_t SetParent(intptr_t child, intptr_t parent)
{
    say("SetParent %ld %ld", (long)(unsigned)child, (long)(unsigned)parent);
    return 0;
}

void keybd_event(unsigned char vk, unsigned char scan, int flags, int extra)
{
    say("keybd_event %d %d %d %d", vk, scan, flags, extra);
}

long long LockWorkStation(void) { say("LockWorkStation"); return 1; }
int ExitWindowsEx(int options, int reserved) { say("ExitWindowsEx %d %d", options, reserved); return 1; }

/* ---- device contexts: handles only ---- */

static intptr_t next_handle = 0x7000;
intptr_t GetDC(intptr_t hwnd) { return ++next_handle; }
int ReleaseDC(intptr_t hwnd, intptr_t hdc) { return 1; }
intptr_t CreateCompatibleDC(intptr_t hdc) { return ++next_handle; }
int DeleteDC(intptr_t hdc) { return 1; }
intptr_t SelectObject(intptr_t hdc, intptr_t obj) { return ++next_handle; }
int DeleteObject(intptr_t obj) { return 1; }
