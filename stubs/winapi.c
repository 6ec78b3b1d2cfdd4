/*
 * winapi.c - a stand-in for the Windows DLLs kernel32, user32, gdi32 and shcore, so that TGL
 * runs under Mono on Linux/X11. TGL.exe.config maps those DLL names to libwinapi.so with
 * <dllmap>; src/TGL.vbproj builds it:  gcc -shared -fPIC -O2 -Wl,-Bsymbolic -o libwinapi.so winapi.c -lX11
 *           (-Bsymbolic: MoveWindow calls this file's SetWindowPos, not Mono's libMonoSupportW one)
 *
 * Strings: DllImport without CharSet passes UTF-8 char* (StringBuilder too); CharSet.Unicode
 * passes UTF-16. A Boolean result is returned as a 4-byte int.
 *
 * kernel32: Get/WritePrivateProfileString and GetPrivateProfileInt read and write real INI files
 *           (names matched without regard to case; other lines kept as they were). Not done:
 *           the lists of section or key names that Windows returns for a NULL app or key.
 * user32:   FindWindowW, GetWindowRect, MoveWindow, SetWindowPos, IsIconic and ShowWindow act
 *           on the X server's top-level windows; a handle is an X window id. GetAsyncKeyState
 *           reads the arrow keys from the X server's keyboard.
 * The rest give plain answers: no hotkeys, one monitor at 96 dpi.
 */
#include <errno.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <X11/Xlib.h>
#include <X11/Xatom.h>
#include <X11/Xutil.h>

typedef struct { int left, top, right, bottom; } RECT;

/* ---------------------------------------------------------------- kernel32: INI files */

static char *slurp(const char *path, size_t *len)   /* the whole file, NUL-terminated */
{
    FILE *f = path ? fopen(path, "rb") : NULL;
    char *b = NULL;
    long n;
    if (f && fseek(f, 0, SEEK_END) == 0 && (n = ftell(f)) >= 0 && (b = malloc(n + 1)))
        rewind(f), b[*len = fread(b, 1, n, f)] = 0;
    if (f) fclose(f);
    return b;
}

static void trim(const char **s, const char **e)
{
    while (*s < *e && strchr(" \t\r\n", **s)) (*s)++;
    while (*e > *s && strchr(" \t\r\n", (*e)[-1])) (*e)--;
}

static int same(const char *s, const char *e, const char *name)
{
    return name && (size_t)(e - s) == strlen(name) && strncasecmp(s, name, e - s) == 0;
}

/* Where section sec and its key are in the file (the first of each). Key may be NULL. */
typedef struct {
    const char *sec;          /* start of the [sec] line, NULL if the section is missing */
    const char *end;          /* start of the next section's line (or the end of the file) */
    const char *ins;          /* just after the section's last non-blank line */
    const char *line, *lend;  /* the key's line, with its newline; NULL if the key is missing */
    const char *ks, *ke;      /* key name as written */
    const char *vs, *ve;      /* value, trimmed */
} hit;

static void scan(const char *b, const char *z, const char *sec, const char *key, hit *h)
{
    const char *p = b, *n, *s, *e, *q;
    memset(h, 0, sizeof *h);
    if (z - p >= 3 && memcmp(p, "\xEF\xBB\xBF", 3) == 0) p += 3;   /* UTF-8 BOM */
    for (; p < z; p = n) {
        n = memchr(p, '\n', z - p);
        n = n ? n + 1 : z;
        s = p, e = n;
        trim(&s, &e);
        if (s < e && *s == '[') {
            if (h->sec) { h->end = p; return; }
            q = memchr(s, ']', e - s);
            s++, e = q ? q : e;
            trim(&s, &e);
            if (same(s, e, sec)) h->sec = p, h->ins = n;
        } else if (h->sec && s < e) {
            h->ins = n;
            q = memchr(s, '=', e - s);
            if (q && !h->line) {
                h->ks = s, h->ke = q;
                trim(&h->ks, &h->ke);
                if (same(h->ks, h->ke, key)) {
                    h->line = p, h->lend = n, h->vs = q + 1, h->ve = e;
                    trim(&h->vs, &h->ve);
                }
            }
        }
    }
    h->end = z;
}

int GetPrivateProfileString(const char *app, const char *key, const char *def,
                            char *buf, int size, const char *file)
{
    size_t n = 0;
    char *b = app && key ? slurp(file, &n) : NULL;
    const char *s = def ? def : "", *e = s + strlen(s);
    int len;
    hit h;
    if (!buf || size <= 0) { free(b); return 0; }
    if (b) {
        scan(b, b + n, app, key, &h);
        if (h.line) {
            s = h.vs, e = h.ve;
            if (e - s >= 2 && (*s == '"' || *s == '\'') && e[-1] == *s) s++, e--;
        }
    }
    len = e - s < size - 1 ? (int)(e - s) : size - 1;
    while (len > 0 && len < e - s && (s[len] & 0xC0) == 0x80) len--;  /* whole UTF-8 chars */
    memcpy(buf, s, len), buf[len] = 0;
    free(b);
    return len;
}

unsigned GetPrivateProfileInt(const char *app, const char *key, int def, const char *file)
{
    char v[64], *p = v;
    long r = 0, neg = 0;
    if (GetPrivateProfileString(app, key, "", v, sizeof v, file) == 0) return def;
    if (*p == '-' || *p == '+') neg = *p++ == '-';
    if (p[0] == '0' && (p[1] == 'x' || p[1] == 'X')) r = strtol(p + 2, NULL, 16);
    else while (*p >= '0' && *p <= '9') r = r * 10 + (*p++ - '0');
    return (unsigned)(neg ? -r : r);
}

/* Keeps every other line as it was. value NULL deletes the key, key NULL the section. */
int WritePrivateProfileString(const char *app, const char *key, const char *value,
                              const char *file)
{
    size_t n = 0, k;
    char *b, *add;
    const char *z, *from, *to, *eol, *lf;
    FILE *f = NULL;
    int ok;
    hit h;
    if (!app || !file) return 0;
    b = slurp(file, &n);
    if (!b && !(b = calloc(1, 1))) return 0;
    z = b + n;
    lf = memchr(b, '\n', n);
    eol = !lf || (lf > b && lf[-1] == '\r') ? "\r\n" : "\n";
    scan(b, z, app, key, &h);
    add = malloc(strlen(app) + (key ? strlen(key) : 0) + (value ? strlen(value) : 0) + 16);
    if (!add) { free(b); return 0; }
    *add = 0;
    from = to = z;
    if (!key) {                                  /* delete the section */
        if (h.sec) from = h.sec, to = h.end;
    } else if (!value) {                         /* delete the key */
        if (h.line) from = h.line, to = h.lend;
    } else if (h.line) {                         /* replace the key's line */
        from = h.line, to = h.lend;
        sprintf(add, "%.*s=%s%s", (int)(h.ke - h.ks), h.ks, value, eol);
    } else if (h.sec) {                          /* append the key to its section */
        from = to = h.ins;
        sprintf(add, "%s%s=%s%s", from > b && from[-1] != '\n' ? eol : "", key, value, eol);
    } else {                                     /* append a new section at the end */
        sprintf(add, "%s[%s]%s%s=%s%s", n && z[-1] != '\n' ? eol : "", app, eol, key, value, eol);
    }
    k = strlen(add);
    ok = 1;                                      /* (nothing to delete is success too) */
    if (from != to || k) {                       /* rewrite: head, new text, tail */
        ok = (f = fopen(file, "wb")) && fwrite(b, 1, from - b, f) == (size_t)(from - b) &&
             fwrite(add, 1, k, f) == k && fwrite(to, 1, z - to, f) == (size_t)(z - to);
        if (f && fclose(f)) ok = 0;
    }
    free(add), free(b);
    return ok;
}

/* ---------------------------------------------------------------- user32: X11 windows */

static Display *dpy;
static int xfailed;
static int (*xprev)(Display *, XErrorEvent *);

static int on_xerror(Display *d, XErrorEvent *e)
{
    if (d == dpy) { xfailed = 1; return 0; }
    return xprev ? xprev(d, e) : 0;              /* another connection's error (Mono's own) */
}

/* Opens the display once. Our error handler is in place only while one of our calls runs, and
 * passes errors of other connections on, so Mono's own handler keeps working. */
static Display *xbegin(void)
{
    if (!dpy && !(dpy = XOpenDisplay(NULL))) return NULL;
    xfailed = 0, xprev = XSetErrorHandler(on_xerror);
    return dpy;
}

static int xend(void) { XSync(dpy, False); XSetErrorHandler(xprev); return !xfailed; }

static long prop(Window w, const char *name, Atom type, unsigned char **data)
{
    Atom got;
    int format;
    unsigned long count, after;
    *data = NULL;
    if (XGetWindowProperty(dpy, w, XInternAtom(dpy, name, False), 0, 1 << 16, False, type,
                           &got, &format, &count, &after, data) != Success || got == None) {
        if (*data) XFree(*data);
        return *data = NULL, -1;
    }
    return (long)count;
}

static long wm_state(Window w)                   /* -1 when the window has no WM_STATE */
{
    unsigned char *d;
    long st = prop(w, "WM_STATE", AnyPropertyType, &d) > 0 ? *(long *)d : -1;
    if (d) XFree(d);
    return st;
}

/* The top-level X window of a handle: up the tree until the parent is the root. With a window
 * manager, `client` stops at the window that carries WM_STATE, not at the manager's frame. */
static Window top(void *hwnd, int client)
{
    Window w = (Window)hwnd, root, parent, *kids;
    unsigned n;
    while (w && XQueryTree(dpy, w, &root, &parent, &kids, &n)) {
        if (kids) XFree(kids);
        if (parent == root || !parent || (client && wm_state(w) >= 0)) return w;
        w = parent;
    }
    return 0;
}

static char *utf8(const unsigned short *s)       /* UTF-16 to UTF-8; NULL stays NULL */
{
    size_t n = 0;
    char *o, *p;
    if (!s) return NULL;
    while (s[n]) n++;
    if (!(p = o = malloc(n * 3 + 1))) return NULL;
    for (size_t i = 0; i < n; i++) {
        unsigned c = s[i];
        if (c >= 0xD800 && c < 0xDC00 && s[i + 1] >= 0xDC00 && s[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (s[++i] - 0xDC00);
        if (c < 0x80) *p++ = c;
        else if (c < 0x800) *p++ = 0xC0 | c >> 6;
        else if (c < 0x10000) *p++ = 0xE0 | c >> 12, *p++ = 0x80 | (c >> 6 & 63);
        else *p++ = 0xF0 | c >> 18, *p++ = 0x80 | (c >> 12 & 63), *p++ = 0x80 | (c >> 6 & 63);
        if (c >= 0x80) *p++ = 0x80 | (c & 63);
    }
    *p = 0;
    return o;
}

static int matches(Window w, const char *cls, const char *title)
{
    unsigned char *d;
    int ok = 1;
    if (title) {
        if (prop(w, "_NET_WM_NAME", XInternAtom(dpy, "UTF8_STRING", False), &d) < 0)
            prop(w, "WM_NAME", AnyPropertyType, &d);
        ok = d && strcmp((char *)d, title) == 0;
        if (d) XFree(d);
    }
    if (ok && cls) {
        XClassHint ch = { 0, 0 };                /* the class: WM_CLASS, either part */
        ok = XGetClassHint(dpy, w, &ch) &&
             ((ch.res_class && !strcmp(ch.res_class, cls)) || (ch.res_name && !strcmp(ch.res_name, cls)));
        if (ch.res_name) XFree(ch.res_name);
        if (ch.res_class) XFree(ch.res_class);
    }
    return ok;
}

/* The client window of the root's child w: w, or the first window inside a window manager's
 * frame that carries WM_STATE. 0 when there is none (a window without a manager). */
static Window client(Window w)
{
    Window root, parent, *kids, found = 0;
    unsigned n, i;
    if (wm_state(w) >= 0) return w;
    if (!XQueryTree(dpy, w, &root, &parent, &kids, &n)) return 0;
    for (i = 0; i < n && !found; i++) found = client(kids[i]);
    if (kids) XFree(kids);
    return found;
}

/* Top-level windows only, topmost first, as Windows' FindWindow: never a control inside one. */
static Window search(const char *cls, const char *title)
{
    Window root, parent, *kids, found = 0, c;
    unsigned n;
    if (!XQueryTree(dpy, DefaultRootWindow(dpy), &root, &parent, &kids, &n)) return 0;
    while (n-- > 0 && !found) {
        if (!(c = client(kids[n]))) c = kids[n];
        if (matches(c, cls, title)) found = c;
    }
    if (kids) XFree(kids);
    return found;
}

void *FindWindowW(const unsigned short *cls, const unsigned short *title)
{
    char *c = utf8(cls), *t = utf8(title);
    Window w = 0;
    if ((c || t) && xbegin()) {
        w = search(c, t);
        xend();
    }
    free(c), free(t);
    errno = 0;                                   /* what Marshal.GetLastWin32Error reads */
    return (void *)w;
}

int GetWindowRect(void *hwnd, RECT *r)
{
    XWindowAttributes a;
    Window w, child;
    int x = 0, y = 0, ok = 0;
    if (!r || !xbegin()) return 0;
    if ((w = top(hwnd, 0)) && XGetWindowAttributes(dpy, w, &a) &&
        XTranslateCoordinates(dpy, w, a.root, 0, 0, &x, &y, &child)) {
        r->left = x - a.border_width, r->right = r->left + a.width + 2 * a.border_width;
        r->top = y - a.border_width, r->bottom = r->top + a.height + 2 * a.border_width;
        ok = 1;
    }
    return xend() && ok;
}

enum { SWP_NOSIZE = 1, SWP_NOMOVE = 2, SWP_NOZORDER = 4, SWP_NOACTIVATE = 0x10,
       SWP_SHOWWINDOW = 0x40, SWP_HIDEWINDOW = 0x80 };

int SetWindowPos(void *hwnd, void *after, int x, int y, int cx, int cy, unsigned flags)
{
    XWindowChanges c;
    XWindowAttributes wa, fa;
    unsigned mask = 0;
    Window w, f;
    long a = (long)after;
    if (!xbegin()) return 0;
    if (!(w = top(hwnd, 1))) { xend(); return 0; }
    if ((f = top(hwnd, 0)) && XGetWindowAttributes(dpy, w, &wa) && XGetWindowAttributes(dpy, f, &fa))
        cx -= fa.width + 2 * fa.border_width - wa.width,   /* cx, cy are GetWindowRect's sizes: */
        cy -= fa.height + 2 * fa.border_width - wa.height; /* a manager's frame, the X border */
    c.x = x, c.y = y, c.width = cx > 0 ? cx : 1, c.height = cy > 0 ? cy : 1;
    if (!(flags & SWP_NOMOVE)) mask |= CWX | CWY;
    if (!(flags & SWP_NOSIZE)) mask |= CWWidth | CWHeight;
    if (!(flags & SWP_NOZORDER) && a != -2) {    /* -2 HWND_NOTOPMOST: leave the order */
        mask |= CWStackMode;
        c.stack_mode = a == 1 ? Below : Above;   /* 1 HWND_BOTTOM, 0 HWND_TOP, -1 HWND_TOPMOST */
        if (a != 0 && a != 1 && a != -1 && (c.sibling = top(after, 1)))
            mask |= CWSibling, c.stack_mode = Below;   /* just below the window `after` */
    }
    if (mask) XReconfigureWMWindow(dpy, w, DefaultScreen(dpy), mask, &c);
    if (flags & SWP_SHOWWINDOW) XMapWindow(dpy, w);
    if (flags & SWP_HIDEWINDOW) XUnmapWindow(dpy, w);
    /* SWP_NOACTIVATE: nothing to do, the input focus is never moved here. */
    return xend();
}

int MoveWindow(void *hwnd, int x, int y, int w, int h, int repaint)
{
    return SetWindowPos(hwnd, 0, x, y, w, h, SWP_NOZORDER | SWP_NOACTIVATE);
}

int IsIconic(void *hwnd)
{
    XWindowAttributes a;
    Window w;
    int iconic = 0;
    if (!hwnd || !xbegin()) return 0;
    if ((w = top(hwnd, 1)))
        iconic = wm_state(w) == IconicState ||
                 (XGetWindowAttributes(dpy, w, &a) && a.map_state == IsUnmapped);
    return xend() && iconic;
}

/* Returns whether the window was visible before, as Windows does. */
int ShowWindow(void *hwnd, int cmd)
{
    XWindowAttributes a;
    Window w;
    int was = 0;
    if (!hwnd || !xbegin()) return 0;
    if ((w = top(hwnd, 1))) {
        was = XGetWindowAttributes(dpy, w, &a) && a.map_state == IsViewable;
        if (cmd == 0)                                              /* SW_HIDE */
            XWithdrawWindow(dpy, w, DefaultScreen(dpy));
        else if (cmd == 2 || cmd == 6 || cmd == 7 || cmd == 11) {  /* the SW_*MINIMIZE */
            XIconifyWindow(dpy, w, DefaultScreen(dpy));
            if (wm_state(w) < 0) XUnmapWindow(dpy, w);         /* no window manager to do it */
        } else                                                     /* SW_SHOW, SW_RESTORE.. */
            XMapRaised(dpy, w);
    }
    xend();
    return was;
}

/* The arrow keys (VK_LEFT 0x25 to VK_DOWN 0x28), the ones TGL asks about, from the X server's
 * keyboard: the high bit while the key is down. Any other key reads as up. */
short GetAsyncKeyState(int vk)
{
    static const KeySym arrows[] = { XK_Left, XK_Up, XK_Right, XK_Down };
    char keys[32];
    KeyCode k;
    int down;
    if (vk < 0x25 || vk > 0x28 || !xbegin()) return 0;
    k = XKeysymToKeycode(dpy, arrows[vk - 0x25]);
    down = k && XQueryKeymap(dpy, keys) && (keys[k >> 3] >> (k & 7) & 1);
    return xend() && down ? (short)0x8000 : 0;
}

/* ---------------------------------------------------------------- plain answers */

int RegisterHotKey(void *hwnd, int id, int mods, int vk) { return 1; }
int UnregisterHotKey(void *hwnd, int id) { return 1; }
int AdjustWindowRect(RECT *r, unsigned style, int menu) { return 1; }
unsigned GetDpiForWindow(void *hwnd) { return 96; }
void *MonitorFromWindow(void *hwnd, unsigned flags) { return (void *)1; }
int SetWindowDisplayAffinity(void *hwnd, unsigned affinity) { return 1; }
int PatBlt(void *hdc, int x, int y, int w, int h, unsigned rop) { return 1; }   /* gdi32 */

int GetDpiForMonitor(void *monitor, int type, unsigned *x, unsigned *y)   /* shcore */
{
    if (x) *x = 96;
    if (y) *y = 96;
    return 0;                                    /* S_OK */
}
