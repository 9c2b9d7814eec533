/* Stands in for the Windows DLLs user32.dll and gdi32.dll that Welnemex 3000 (004) declares.
 * Linux has no Win32 windows or device contexts, so: no window is ever found, messages to
 * windows answer 0, drawing calls succeed without drawing, and the screen metrics come from the
 * X display (DISPLAY) with the usual Windows sizes for window parts at 96 dpi. */
#include <dlfcn.h>
#include <stdio.h>

/* ---- screen size from X11, loaded at run time so that no X headers are needed to build ---- */
static int screen_w, screen_h, screen_depth;

static void load_screen(void)
{
    if (screen_w) return;
    screen_w = 1024; screen_h = 768; screen_depth = 24;
    void *x = dlopen("libX11.so.6", RTLD_LAZY);
    if (!x) return;
    void *(*open_display)(const char *) = dlsym(x, "XOpenDisplay");
    int (*default_screen)(void *) = dlsym(x, "XDefaultScreen");
    int (*width)(void *, int) = dlsym(x, "XDisplayWidth");
    int (*height)(void *, int) = dlsym(x, "XDisplayHeight");
    int (*depth)(void *, int) = dlsym(x, "XDefaultDepth");
    int (*close_display)(void *) = dlsym(x, "XCloseDisplay");
    void *d = open_display && default_screen && width && height && depth && close_display
                  ? open_display(NULL) : NULL;
    if (d) {
        int s = default_screen(d);
        screen_w = width(d, s); screen_h = height(d, s); screen_depth = depth(d, s);
        close_display(d);
    }
}

/* ---- user32 ---- */
int GetSystemMetrics(int index)
{
    load_screen();
    switch (index) {
    case 0: case 16: return screen_w;               /* SM_CXSCREEN, SM_CXFULLSCREEN */
    case 1: return screen_h;                        /* SM_CYSCREEN */
    case 17: return screen_h - 23;                  /* SM_CYFULLSCREEN: less the caption */
    case 2: case 3: case 9: case 10: case 20: case 21: return 17; /* scroll bar sizes */
    case 4: return 23;                              /* SM_CYCAPTION */
    case 5: case 6: return 1;                       /* SM_CXBORDER, SM_CYBORDER */
    case 7: case 8: return 3;                       /* SM_CXDLGFRAME, SM_CYDLGFRAME */
    case 11: case 12: case 13: case 14: return 32;  /* icon and cursor sizes */
    case 15: return 20;                             /* SM_CYMENU */
    case 32: case 33: return 4;                     /* SM_CXFRAME, SM_CYFRAME */
    default: return 0;
    }
}

int GetCaretBlinkTime(void) { return 530; }         /* the Windows default, in ms */

int win32_dialog(char **argv, char *out, int size, int owner);

/* The box shows with the buttons, icon and default button of its type (win32_dialog, in
 * kernel32_shell32.c), and the button chosen answers. In a test run, or where the box cannot be
 * shown, the text goes to stderr and the default button answers; a lone CR breaks the line in a
 * Windows message box, so it is written as a line break. */
int MessageBoxA(int hwnd, const char *text, const char *caption, int type)
{
    static const int buttons[6][3] = { {1}, {1, 2}, {3, 4, 5}, {6, 7, 2}, {6, 7}, {4, 2} };
    char kind[16], out[16];
    char *args[] = { NULL, NULL, "box", (char *)(text ? text : ""), (char *)(caption ? caption : ""), kind, NULL };
    int set = type & 0xF, def = (type >> 8) & 0xF, chosen;
    if (set > 5) set = 0;
    if (def > 2 || !buttons[set][def]) def = 0;
    snprintf(kind, sizeof kind, "%d", type);
    chosen = win32_dialog(args, out, sizeof out, hwnd);
    for (int i = 0; i < 3; i++)
        if (chosen > 0 && chosen == buttons[set][i]) return chosen;
    fprintf(stderr, "[MessageBox] %s: ", caption ? caption : "");
    for (const char *c = text ? text : ""; *c; c++)
        if (*c != '\r') fputc(*c, stderr);
        else if (c[1] && c[1] != '\n') fputc('\n', stderr);
    fputc('\n', stderr);
    return buttons[set][def];
}

/* No Win32 window exists, so nothing is found, has a caret, focus or capture. */
long FindWindowA(const char *cls, const char *title) { return 0; }
long FindWindowExA(long parent, long after, const char *cls, const char *title) { return 0; }
long GetFocus(void) { return 0; }
int GetCaretPos(int *pt) { return 0; }
int ClientToScreen(long hwnd, int *pt) { return 0; }
long PostMessageA(long hwnd, long msg, long wp, long lp) { return 0; }
long SendMessageA(long hwnd, long msg, long wp, long lp) { return 0; }
int SetCapture(long hwnd) { return 0; }
int ReleaseCapture(void) { return 1; }
int SetActiveWindow(long hwnd) { return 0; }
int GetWindowLong(long hwnd, int index) { return 0; }
int SetWindowLong(long hwnd, int index, int value) { return 0; }
long SetWindowPos(long hwnd, long after, int x, int y, int cx, int cy, int flags) { return 1; }
int SetWindowRgn(long hwnd, int rgn, int redraw) { return 1; }
int GetDC(long hwnd) { return 1; }
int ReleaseDC(long hwnd, int hdc) { return 1; }

/* ---- gdi32: handles are counters, drawing succeeds ---- */
static int next_handle = 0x100;
static int new_handle(void) { return __sync_add_and_fetch(&next_handle, 1); }

int GetDeviceCaps(int hdc, int index)
{
    load_screen();
    switch ((short)index) {
    case 8: return screen_w;                         /* HORZRES */
    case 10: return screen_h;                        /* VERTRES */
    case 12: return screen_depth;                    /* BITSPIXEL */
    case 14: return 1;                               /* PLANES */
    case 24: return -1;                              /* NUMCOLORS: more than 256 */
    case 88: case 90: return 96;                     /* LOGPIXELSX, LOGPIXELSY */
    default: return 0;
    }
}

int CreatePen(int style, int width, int color) { return new_handle(); }
int CreateSolidBrush(int color) { return new_handle(); }
int GetStockObject(int index) { return 0x80 + index; }
int CreateRoundRectRgn(int l, int t, int r, int b, int w, int h) { return new_handle(); }
int CreateEllipticRgn(int l, int t, int r, int b) { return new_handle(); }
int CreatePolygonRgn(const int *points, int count, int mode) { return new_handle(); }
int CombineRgn(int dest, int src1, int src2, int mode) { return 3; } /* COMPLEXREGION */
int SelectObject(int hdc, int obj) { return 0x80; }
int DeleteObject(int obj) { return 1; }
int SetTextAlign(int hdc, int flags) { return 0; }  /* previous: TA_LEFT|TA_TOP */
int Rectangle(int hdc, int x1, int y1, int x2, int y2) { return 1; }
int FrameRgn(int hdc, int rgn, int brush, int w, int h) { return 1; }
int FillRgn(int hdc, int rgn, int brush) { return 1; }
int GetTextMetricsA(int hdc, void *metrics) { return 0; } /* no device context: fails */
int GetTextCharsetInfo(int hdc, void *sig, int flags) { return 0; } /* ANSI_CHARSET */

/* Makes a font file usable by this process, through fontconfig as libgdiplus reads it. */
int AddFontResourceA(const char *file)
{
    void *fc = dlopen("libfontconfig.so.1", RTLD_LAZY);
    int (*add)(void *, const char *) = fc ? dlsym(fc, "FcConfigAppFontAddFile") : NULL;
    return add && file && add(NULL, file) ? 1 : 0;
}
