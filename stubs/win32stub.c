/* Stand-in for the Windows API (user32, kernel32, psapi, shell32) on Linux, for running and testing the program under Mono; not Windows. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dlfcn.h>
#include <pthread.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>
#include <X11/Xlib.h>

typedef uint16_t WCHAR;
typedef intptr_t (*HOOKPROC)(int code, intptr_t wParam, void *lParam);
typedef struct { int left, top, right, bottom; } RECT;
typedef struct { uint32_t vkCode, scanCode, flags, time; uintptr_t dwExtraInfo; } KBDLLHOOKSTRUCT;

static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;  /* hooks, key state, windows */
static pthread_mutex_t omu = PTHREAD_MUTEX_INITIALIZER; /* output file */

/* ---- strings: UTF-16 <-> UTF-8 ---- */

/* malloc'd UTF-8 copy of a UTF-16 string (NULL for NULL) */
static char *u8(const WCHAR *w)
{
    size_t n = 0, i;
    char *s, *p;
    if (!w) return NULL;
    while (w[n]) n++;
    if (!(p = s = malloc(n * 3 + 1))) return NULL;
    for (i = 0; i < n; i++) {
        unsigned c = w[i];
        if (c >= 0xD800 && c < 0xDC00 && w[i + 1] >= 0xDC00 && w[i + 1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (w[++i] - 0xDC00);
        if (c < 0x80) *p++ = c;
        else if (c < 0x800) *p++ = 0xC0 | c >> 6;
        else if (c < 0x10000) *p++ = 0xE0 | c >> 12, *p++ = 0x80 | (c >> 6 & 0x3F);
        else *p++ = 0xF0 | c >> 18, *p++ = 0x80 | (c >> 12 & 0x3F), *p++ = 0x80 | (c >> 6 & 0x3F);
        if (c >= 0x80) *p++ = 0x80 | (c & 0x3F);
    }
    *p = 0;
    return s;
}

/* copies UTF-8 s into d as UTF-16, at most n-1 chars plus NUL; returns the chars written */
static int to16(const char *s, WCHAR *d, int n)
{
    int i = 0;
    if (!d || n <= 0) return 0;
    while (s && *s) {
        unsigned c = (unsigned char)*s++, k = c >= 0xF0 ? 3 : c >= 0xE0 ? 2 : c >= 0xC0 ? 1 : 0;
        c &= k ? 0x3F >> k : 0x7F;
        for (; k && (*s & 0xC0) == 0x80; k--) c = c << 6 | (*s++ & 0x3F);
        if (c >= 0x10000) {
            if (i + 2 >= n) break;
            d[i++] = 0xD800 + ((c - 0x10000) >> 10);
            d[i++] = 0xDC00 + (c & 0x3FF);
        } else {
            if (i + 1 >= n) break;
            d[i++] = c;
        }
    }
    d[i] = 0;
    return i;
}

/* ---- output: one line per thing done, to $WIN32_STUB_OUTPUT ---- */

static void out(const char *fmt, ...)
{
    static FILE *f;
    const char *path = getenv("WIN32_STUB_OUTPUT");
    va_list ap;
    if (!path) return;
    pthread_mutex_lock(&omu);
    if (!f) f = fopen(path, "a");
    if (f) {
        va_start(ap, fmt);
        vfprintf(f, fmt, ap);
        va_end(ap);
        fputc('\n', f);
        fflush(f);
    }
    pthread_mutex_unlock(&omu);
}

/* ---- the hook's own thread: Windows calls a low-level hook on the thread that installed it.
   Under Mono that thread runs the WinForms message loop, so a call from another thread goes
   through Control.Invoke on a control made on the installing thread (Mono's embedding API). ---- */

#define MONO(ret, name, args) static ret (*name) args
MONO(void *, mono_get_root_domain, (void));
MONO(void *, mono_domain_get, (void));
MONO(void *, mono_thread_attach, (void *));
MONO(void, mono_thread_detach, (void *));
MONO(void *, mono_image_loaded, (const char *));
MONO(void *, mono_get_corlib, (void));
MONO(void *, mono_class_from_name, (void *, const char *, const char *));
MONO(void *, mono_class_get_method_from_name, (void *, const char *, int));
MONO(void *, mono_class_get_type, (void *));
MONO(void *, mono_type_get_object, (void *, void *));
MONO(void *, mono_object_new, (void *, void *));
MONO(void, mono_runtime_object_init, (void *));
MONO(void *, mono_runtime_invoke, (void *, void *, void **, void **));
MONO(uint32_t, mono_gchandle_new, (void *, int));
MONO(void *, mono_gchandle_get_target, (uint32_t));
MONO(void *, mono_threads_enter_gc_unsafe_region, (void **));
MONO(void, mono_threads_exit_gc_unsafe_region, (void *, void **));
static void *swf; /* System.Windows.Forms, NULL when not under WinForms */

static int mono_load(void)
{
#define LOAD(name) if (!(*(void **)&name = dlsym(RTLD_DEFAULT, #name))) return 0
    LOAD(mono_get_root_domain); LOAD(mono_domain_get); LOAD(mono_thread_attach); LOAD(mono_thread_detach); LOAD(mono_image_loaded);
    LOAD(mono_get_corlib); LOAD(mono_class_from_name); LOAD(mono_class_get_method_from_name);
    LOAD(mono_class_get_type); LOAD(mono_type_get_object); LOAD(mono_object_new);
    LOAD(mono_runtime_object_init); LOAD(mono_runtime_invoke); LOAD(mono_gchandle_new); LOAD(mono_gchandle_get_target);
    LOAD(mono_threads_enter_gc_unsafe_region); LOAD(mono_threads_exit_gc_unsafe_region);
    return (swf = mono_image_loaded("System.Windows.Forms")) != NULL;
}

static void *mcall(void *cls, const char *method, int n, void *obj, void **args)
{
    void *exc = NULL;
    return mono_runtime_invoke(mono_class_get_method_from_name(cls, method, n), obj, args, &exc);
}

/* a control whose handle belongs to the calling thread, kept alive by a GC handle (0: none).
   Called from a P/Invoke, so it enters GC-unsafe mode: the GC then scans these frames too. */
static uint32_t make_invoker(void)
{
    void *cls, *ctl, *cookie, *stack;
    uint32_t h;
    if (!swf && !mono_load()) return 0;
    cookie = mono_threads_enter_gc_unsafe_region(&stack);
    cls = mono_class_from_name(swf, "System.Windows.Forms", "Control");
    ctl = mono_object_new(mono_domain_get(), cls);
    mono_runtime_object_init(ctl);
    mcall(cls, "get_Handle", 0, ctl, NULL);
    h = mono_gchandle_new(ctl, 0);
    mono_threads_exit_gc_unsafe_region(cookie, &stack);
    return h;
}

static pthread_mutex_t cmu = PTHREAD_MUTEX_INITIALIZER; /* one cross-thread call at a time */
static struct { HOOKPROC proc; int code; intptr_t wParam; void *lParam, *result; } pending;
static void run_pending(void) { pending.result = (void *)pending.proc(pending.code, pending.wParam, pending.lParam); }

static intptr_t call_on(void *domain, uint32_t invoker, HOOKPROC proc, int code, intptr_t wParam, void *lParam)
{
    static uint32_t delegate;
    void *fn = (void *)run_pending, *args[2], *cookie, *stack;
    intptr_t r;
    pthread_mutex_lock(&cmu);
    /* a managed caller (keybd_event from a thread-pool thread) is already attached and in a P/Invoke,
       where attaching again may wait on a runtime lock, which Mono aborts on */
    if (!mono_domain_get()) mono_thread_attach(domain);
    cookie = mono_threads_enter_gc_unsafe_region(&stack);
    if (!delegate) { /* Marshal.GetDelegateForFunctionPointer(run_pending, typeof(MethodInvoker)) */
        args[0] = &fn;
        args[1] = mono_type_get_object(mono_domain_get(), mono_class_get_type(mono_class_from_name(swf, "System.Windows.Forms", "MethodInvoker")));
        delegate = mono_gchandle_new(mcall(mono_class_from_name(mono_get_corlib(), "System.Runtime.InteropServices", "Marshal"), "GetDelegateForFunctionPointer", 2, NULL, args), 0);
    }
    pending.proc = proc, pending.code = code, pending.wParam = wParam, pending.lParam = lParam, pending.result = 0;
    args[0] = mono_gchandle_get_target(delegate);
    mcall(mono_class_from_name(swf, "System.Windows.Forms", "Control"), "Invoke", 1, mono_gchandle_get_target(invoker), args);
    r = (intptr_t)pending.result;
    mono_threads_exit_gc_unsafe_region(cookie, &stack);
    pthread_mutex_unlock(&cmu);
    return r;
}

/* ---- hooks ---- */

struct hook { intptr_t id; int type; HOOKPROC proc; pthread_t owner; uint32_t invoker; void *domain; struct hook *next; };
static struct hook *hooks; /* newest first */
static intptr_t last_hook = 0x1000;
static void *input_thread(void *arg);

intptr_t SetWindowsHookExW(int type, HOOKPROC proc, intptr_t hMod, uint32_t threadId)
{
    static int started;
    struct hook *h = malloc(sizeof *h);
    intptr_t id;
    int start;
    pthread_t t;
    if (!h || !proc) {
        free(h);
        return 0;
    }
    h->invoker = type == 13 ? make_invoker() : 0; /* outside the mutex: it runs managed code */
    h->domain = h->invoker ? mono_domain_get() : NULL;
    pthread_mutex_lock(&mu);
    id = h->id = ++last_hook;
    h->type = type;
    h->proc = proc;
    h->owner = pthread_self();
    h->next = hooks;
    hooks = h;
    start = type == 13 && !started && getenv("WIN32_STUB_INPUT");
    if (start) started = 1;
    pthread_mutex_unlock(&mu);
    if (start && pthread_create(&t, NULL, input_thread, NULL) == 0) pthread_detach(t);
    return id;
}

int UnhookWindowsHookEx(intptr_t id)
{
    struct hook **p, *h = NULL;
    pthread_mutex_lock(&mu);
    for (p = &hooks; *p; p = &(*p)->next)
        if ((*p)->id == id) {
            h = *p;
            *p = h->next;
            break;
        }
    pthread_mutex_unlock(&mu);
    if (!h) return 0;
    free(h);
    return 1;
}

/* calls the first hook of the type after hook `after` (0: the newest of the type); the mutex is not held during the call */
static intptr_t chain(intptr_t after, int type, int code, intptr_t wParam, void *lParam)
{
    struct hook *h, found = { 0 };
    int seen = !after;
    pthread_mutex_lock(&mu);
    for (h = hooks; h && !found.proc; h = h->next) {
        if (seen && h->type == type) found = *h;
        if (h->id == after) seen = 1, type = h->type;
    }
    pthread_mutex_unlock(&mu);
    if (!found.proc) return 0;
    if (found.invoker && !pthread_equal(found.owner, pthread_self()))
        return call_on(found.domain, found.invoker, found.proc, code, wParam, lParam);
    return found.proc(code, wParam, lParam);
}

intptr_t CallNextHookEx(intptr_t id, int code, intptr_t wParam, void *lParam)
{
    return id ? chain(id, -1, code, wParam, lParam) : 0;
}

/* ---- keys ---- */

static unsigned char keys[256]; /* 0x80 down, 1 toggled */
static const unsigned char pairs[] = { 0x10, 0xA0, 0xA1, 0x11, 0xA2, 0xA3, 0x12, 0xA4, 0xA5 };

static void set_key(int vk, int down) /* mutex held */
{
    int i;
    if (down && (vk == 0x14 || vk == 0x90 || vk == 0x91)) keys[vk] ^= 1;
    for (i = 0; i < 9; i += 3)
        if (vk == pairs[i]) { /* generic Shift/Ctrl/Alt: down = left one, up = both */
            if (!down) keys[pairs[i + 2]] &= ~0x80;
            vk = pairs[i + 1];
        }
    keys[vk] = down ? keys[vk] | 0x80 : keys[vk] & ~0x80;
    for (i = 0; i < 9; i += 3)
        keys[pairs[i]] = (keys[pairs[i]] & ~0x80) | ((keys[pairs[i + 1]] | keys[pairs[i + 2]]) & 0x80);
}

static uint32_t ticks(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (uint32_t)(ts.tv_sec * 1000 + ts.tv_nsec / 1000000);
}

/* runs the low-level keyboard hooks; the key state changes unless a hook swallowed the key */
static void key_event(int vk, int scan, int up, uint32_t flags, uintptr_t extra)
{
    KBDLLHOOKSTRUCT k;
    int sys;
    vk &= 255;
    pthread_mutex_lock(&mu);
    sys = (keys[0x12] & 0x80 || vk == 0x12 || vk == 0xA4 || vk == 0xA5) && !(keys[0x11] & 0x80);
    pthread_mutex_unlock(&mu);
    k.vkCode = vk;
    k.scanCode = scan;
    k.flags = flags | (up ? 0x80 : 0); /* LLKHF_UP */
    k.time = ticks();
    k.dwExtraInfo = extra;
    if (chain(0, 13, 0, (up ? 0x101 : 0x100) + (sys ? 4 : 0), &k)) return;
    pthread_mutex_lock(&mu);
    set_key(vk, !up);
    pthread_mutex_unlock(&mu);
}

short GetKeyState(int vk)
{
    int v;
    pthread_mutex_lock(&mu);
    v = keys[vk & 255];
    pthread_mutex_unlock(&mu);
    return (short)((v & 0x80 ? 0x8000 : 0) | (v & 1));
}

short GetAsyncKeyState(int vk)
{
    return (short)(GetKeyState(vk) & 0x8000);
}

void keybd_event(unsigned char vk, unsigned char scan, uint32_t flags, uintptr_t extra)
{
    out("keybd_event %02X %s", vk, flags & 2 ? "up" : "down");
    key_event(vk, scan, flags & 2, 0x10 | (flags & 1), extra); /* LLKHF_INJECTED, LLKHF_EXTENDED */
}

void mouse_event(uint32_t flags, int dx, int dy, int data, uintptr_t extra)
{
    out("mouse_event %X %d %d %d", flags, dx, dy, data);
}

int SetCursorPos(int x, int y)
{
    out("SetCursorPos %d %d", x, y);
    return 1;
}

/* ---- windows: made by `window PID TITLE` input lines ---- */

typedef struct { intptr_t h; uint32_t pid; char title[512]; RECT r; } WIN;
static WIN wins[32];
static int nwins;
static intptr_t fg;

static WIN *win(intptr_t h) /* mutex held */
{
    WIN *w = &wins[h % 32];
    return h && w->h == h ? w : NULL;
}

intptr_t GetForegroundWindow(void)
{
    intptr_t h;
    pthread_mutex_lock(&mu);
    h = fg;
    pthread_mutex_unlock(&mu);
    return h;
}

int GetWindowTextW(intptr_t h, WCHAR *buf, int n)
{
    WIN *w;
    int r = 0;
    pthread_mutex_lock(&mu);
    if ((w = win(h))) r = to16(w->title, buf, n);
    else to16("", buf, n);
    pthread_mutex_unlock(&mu);
    return r;
}

uint32_t GetWindowThreadProcessId(intptr_t h, uint32_t *pid)
{
    WIN *w;
    uint32_t r;
    pthread_mutex_lock(&mu);
    r = (w = win(h)) ? w->pid : 0;
    pthread_mutex_unlock(&mu);
    if (pid) *pid = r;
    return r; /* main thread id = process id */
}

int GetWindowRect(intptr_t h, RECT *r)
{
    WIN *w;
    pthread_mutex_lock(&mu);
    if ((w = win(h)) && r) *r = w->r;
    pthread_mutex_unlock(&mu);
    return w != NULL;
}

int MoveWindow(intptr_t h, int x, int y, int cx, int cy, int repaint)
{
    WIN *w;
    out("MoveWindow %#lx %d %d %d %d", (long)h, x, y, cx, cy);
    pthread_mutex_lock(&mu);
    if ((w = win(h))) w->r = (RECT){ x, y, x + cx, y + cy };
    pthread_mutex_unlock(&mu);
    return w != NULL;
}

/* ---- input: lines from the FIFO $WIN32_STUB_INPUT ---- */

static void *input_line(void *arg)
{
    char *s = arg;
    char dir[8];
    unsigned vk, pid;
    int n = 0;
    WIN *w;
    void *thread = swf ? mono_thread_attach(mono_get_root_domain()) : NULL;
    if (sscanf(s, "key %7s %x", dir, &vk) == 2) {
        key_event(vk, 0, !strcmp(dir, "up"), 0, 0);
    } else if (sscanf(s, "window %u %n", &pid, &n) == 1 && n) {
        pthread_mutex_lock(&mu);
        w = &wins[nwins % 32];
        w->h = 0x10000 + nwins++;
        w->pid = pid;
        snprintf(w->title, sizeof w->title, "%s", s + n);
        w->r = (RECT){ 0, 0, 800, 600 };
        fg = w->h;
        pthread_mutex_unlock(&mu);
    }
    out("done %s", s);
    if (thread) mono_thread_detach(thread);
    return NULL;
}

static void *input_thread(void *arg)
{
    const char *path = getenv("WIN32_STUB_INPUT");
    char line[1024];
    struct stat st;
    pthread_t t;
    FILE *f;
    for (;;) {
        if (!(f = fopen(path, "r"))) { /* not there yet */
            sleep(1);
            continue;
        }
        while (fgets(line, sizeof line, f)) {
            line[strcspn(line, "\r\n")] = 0;
            /* each line on a thread of its own: a thread that ran managed code (the hooks) and still lives keeps Mono from exiting */
            if (*line && pthread_create(&t, NULL, input_line, line) == 0) pthread_join(t, NULL);
        }
        fclose(f);
        if (stat(path, &st) == 0 && !S_ISFIFO(st.st_mode)) break; /* a plain file is read once */
    }
    return arg;
}

/* ---- screen ---- */

int SystemParametersInfoW(int action, int param, RECT *r, int winIni)
{
    Display *d;
    if (action != 0x30 || !r) return 0; /* SPI_GETWORKAREA */
    *r = (RECT){ 0, 0, 1024, 768 };
    if ((d = XOpenDisplay(NULL))) {
        r->right = DisplayWidth(d, DefaultScreen(d));
        r->bottom = DisplayHeight(d, DefaultScreen(d));
        XCloseDisplay(d);
    }
    return 1;
}

/* a blank 16x16 libgdiplus bitmap: what Mono's Icon.FromHandle takes as an HICON (it clones it, so one serves all) */
void *ExtractAssociatedIconW(void *inst, const WCHAR *path, uint16_t *index)
{
    static void *bmp;
    int (*create)(int, int, int, int, void *, void **), (*startup)(uintptr_t *, void *, void *);
    struct { uint32_t version; void *callback; int noThread, noCodecs; } in = { 1, NULL, 0, 0 };
    uintptr_t token;
    void *lib;
    if (bmp || !(lib = dlopen("libgdiplus.so.0", RTLD_NOW))) return bmp;
    *(void **)&create = dlsym(lib, "GdipCreateBitmapFromScan0");
    *(void **)&startup = dlsym(lib, "GdiplusStartup");
    /* PixelFormat32bppARGB; status 18 GdiplusNotInitialized: System.Drawing has not started GDI+ yet */
    if (create && create(16, 16, 0, 0x26200A, NULL, &bmp) == 18 && startup && !startup(&token, &in, NULL))
        create(16, 16, 0, 0x26200A, NULL, &bmp);
    return bmp;
}

/* ---- processes ---- */

#define PROC_BASE 0x40000000 /* process handle = PROC_BASE + pid */

intptr_t OpenProcess(uint32_t rights, int inherit, uint32_t pid)
{
    char p[32];
    snprintf(p, sizeof p, "/proc/%u", pid);
    return pid && access(p, F_OK) == 0 ? PROC_BASE + (intptr_t)pid : 0;
}

int CloseHandle(intptr_t h)
{
    return 1;
}

int EnumProcessModules(intptr_t h, intptr_t *mod, uint32_t cb, uint32_t *needed)
{
    if (mod) *mod = 0x400000;
    if (needed) *needed = sizeof(void *);
    return 1;
}

uint32_t GetModuleFileNameExW(intptr_t h, intptr_t mod, WCHAR *buf, uint32_t n)
{
    char p[32], exe[4096];
    ssize_t len;
    snprintf(p, sizeof p, "/proc/%ld/exe", (long)(h - PROC_BASE));
    len = readlink(p, exe, sizeof exe - 1);
    exe[len < 0 ? 0 : len] = 0;
    return to16(exe, buf, (int)n);
}

intptr_t GetModuleHandleW(const WCHAR *name)
{
    return 0x400000;
}

short GlobalDeleteAtom(short atom)
{
    return 0;
}

/* ---- INI files ---- */

typedef struct { char **l; int n; } INI;

static void ini_ins(INI *f, int at, char *s)
{
    f->l = realloc(f->l, (f->n + 1) * sizeof *f->l);
    memmove(f->l + at + 1, f->l + at, (f->n++ - at) * sizeof *f->l);
    f->l[at] = s;
}

static void ini_del(INI *f, int at, int cnt)
{
    int i;
    for (i = at; i < at + cnt; i++) free(f->l[i]);
    memmove(f->l + at, f->l + at + cnt, (f->n - at - cnt) * sizeof *f->l);
    f->n -= cnt;
}

static void ini_load(const char *path, INI *f)
{
    FILE *fp = fopen(path, "r");
    char *line = NULL;
    size_t cap = 0;
    ssize_t len;
    f->l = NULL;
    f->n = 0;
    if (!fp) return;
    while ((len = getline(&line, &cap, fp)) >= 0) {
        while (len && (line[len - 1] == '\n' || line[len - 1] == '\r')) line[--len] = 0;
        ini_ins(f, f->n, strdup(line));
    }
    free(line);
    fclose(fp);
}

static int ini_save(const char *path, INI *f)
{
    FILE *fp = fopen(path, "w");
    int i;
    if (!fp) return 0;
    for (i = 0; i < f->n; i++) fprintf(fp, "%s\n", f->l[i]);
    return fclose(fp) == 0;
}

static void ini_free(INI *f)
{
    while (f->n) free(f->l[--f->n]);
    free(f->l);
}

/* the text from s to end without surrounding blanks */
static const char *trim(const char *s, const char *end, int *len)
{
    while (s < end && isspace((unsigned char)*s)) s++;
    while (end > s && isspace((unsigned char)end[-1])) end--;
    *len = end - s;
    return s;
}

static int same(const char *a, int len, const char *b)
{
    return (int)strlen(b) == len && !strncasecmp(a, b, len);
}

/* the name of a [section] line, or NULL */
static const char *sec_name(const char *line, int *len)
{
    const char *s = line + strspn(line, " \t"), *e;
    return *s == '[' && (e = strchr(s, ']')) ? trim(s + 1, e, len) : NULL;
}

/* the key of a key=value line, or NULL */
static const char *key_name(const char *line, int *len)
{
    const char *e = strchr(line, '=');
    return e ? trim(line, e, len) : NULL;
}

/* the line of [sec] or -1; *end is the line after the section */
static int ini_find(INI *f, const char *sec, int *end)
{
    int i, s = -1, len;
    const char *p;
    for (i = 0; i < f->n; i++)
        if ((p = sec_name(f->l[i], &len))) {
            if (s >= 0) break;
            if (same(p, len, sec)) s = i;
        }
    *end = i;
    return s;
}

static int ini_key(INI *f, int s, int end, const char *key)
{
    int i, len;
    const char *p;
    for (i = s + 1; s >= 0 && i < end; i++)
        if ((p = key_name(f->l[i], &len)) && same(p, len, key)) return i;
    return -1;
}

static char *cat3(const char *a, const char *b, const char *c)
{
    char *s = malloc(strlen(a) + strlen(b) + strlen(c) + 1);
    if (s) strcat(strcat(strcpy(s, a), b), c);
    return s;
}

/* malloc'd value of key in sec, or NULL; with key NULL the key names (sec NULL: the section names), each ending in '\n' */
static char *ini_get(const char *file, const char *sec, const char *key)
{
    INI f;
    int s, e, k, i, len;
    const char *p;
    char *v = NULL;
    size_t sz;
    FILE *m;
    ini_load(file, &f);
    s = sec ? ini_find(&f, sec, &e) : -1;
    if (!sec || !key) {
        if (!(m = open_memstream(&v, &sz))) return NULL;
        for (i = sec ? s + 1 : 0; i < (sec ? (s < 0 ? 0 : e) : f.n); i++)
            if ((p = sec ? key_name(f.l[i], &len) : sec_name(f.l[i], &len))) fprintf(m, "%.*s\n", len, p);
        fclose(m);
    } else if ((k = ini_key(&f, s, e, key)) >= 0) {
        p = trim(strchr(f.l[k], '=') + 1, f.l[k] + strlen(f.l[k]), &len);
        if (len >= 2 && (*p == '"' || *p == '\'') && p[len - 1] == *p) p++, len -= 2;
        v = strndup(p, len);
    }
    ini_free(&f);
    return v;
}

int GetPrivateProfileStringW(const WCHAR *wsec, const WCHAR *wkey, const WCHAR *wdef, WCHAR *buf, int size, const WCHAR *wfile)
{
    char *sec = u8(wsec), *key = u8(wkey), *file = u8(wfile), *v = file ? ini_get(file, sec, key) : NULL;
    int n = 0, i;
    if (sec && key) {
        if (!v) v = wdef ? u8(wdef) : strdup("");
        for (i = strlen(v); i > 0 && v[i - 1] == ' ';) v[--i] = 0;
        n = to16(v, buf, size);
    } else if (buf && size >= 2) { /* name list: each name NUL-terminated, then one more NUL */
        n = to16(v, buf, size - 1);
        for (i = 0; i < n; i++)
            if (buf[i] == '\n') buf[i] = 0;
        buf[n + 1] = 0;
    } else {
        to16("", buf, size);
    }
    free(sec), free(key), free(file), free(v);
    return n;
}

int GetPrivateProfileIntW(const WCHAR *wsec, const WCHAR *wkey, int def, const WCHAR *wfile)
{
    char *sec = u8(wsec), *key = u8(wkey), *file = u8(wfile), *v = sec && key && file ? ini_get(file, sec, key) : NULL;
    int r = v && *v ? (int)strtol(v, NULL, 10) : def;
    free(sec), free(key), free(file), free(v);
    return r;
}

int WritePrivateProfileStringW(const WCHAR *wsec, const WCHAR *wkey, const WCHAR *wval, const WCHAR *wfile)
{
    char *sec = u8(wsec), *key = u8(wkey), *val = u8(wval), *file = u8(wfile);
    INI f;
    int s, e, k, r = !sec && !key && !val, changed = 1;
    if (sec && file) {
        ini_load(file, &f);
        s = ini_find(&f, sec, &e);
        k = key ? ini_key(&f, s, e, key) : -1;
        if (!key) { /* delete the section */
            if (s >= 0) ini_del(&f, s, e - s);
            else changed = 0;
        } else if (!val) { /* delete the key */
            if (k >= 0) ini_del(&f, k, 1);
            else changed = 0;
        } else if (k >= 0) {
            free(f.l[k]);
            f.l[k] = cat3(key, "=", val);
        } else {
            if (s < 0) ini_ins(&f, f.n, cat3("[", sec, "]")), s = f.n - 1, e = f.n;
            while (e > s + 1 && !f.l[e - 1][strspn(f.l[e - 1], " \t")]) e--; /* before blank lines */
            ini_ins(&f, e, cat3(key, "=", val));
        }
        r = changed ? ini_save(file, &f) : 1;
        ini_free(&f);
    }
    free(sec), free(key), free(val), free(file);
    return r;
}
