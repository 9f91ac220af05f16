/*
 * Stand-in for the Windows user32 and gdi32 functions that RNM calls (src/Win32.vb, and
 * FindWindowExA in src/Win_Deactivate.vb). Windows DLLs can't be had here, so Mono maps "user32"
 * and "gdi32" to this library (stubs/win32/SolnoLin.exe.config, copied beside the exe by the build).
 *
 * It draws nothing: there is no Windows DC under Mono, so the GDI calls take their arguments and
 * answer as a display that shows nothing would. What it does do is what the code relies on:
 * BeginPaint ends the window's pending paint. On Windows, BeginPaint/EndPaint validate the
 * update region; Mono clears its pending paint (Hwnd.expose_pending) only in its own default
 * WM_PAINT handling, so a control that paints without calling the base would get WM_PAINT again
 * forever. BeginPaint clears that flag through Mono's embedding API.
 */
#include <stdint.h>
#include <string.h>
#include <mono/metadata/image.h>
#include <mono/metadata/class.h>
#include <mono/metadata/object.h>
#include <mono/metadata/assembly.h>

typedef void *HANDLE;
typedef struct { int32_t left, top, right, bottom; } RECT;
typedef struct { HANDLE hdc; int32_t fErase; RECT rcPaint; int32_t fRestore, fIncUpdate; uint8_t reserved[32]; } PAINTSTRUCT;

static HANDLE const DC = (HANDLE)1;

/* Mono's window object for hWnd (System.Windows.Forms.Hwnd.GetObjectFromWindow). */
static MonoObject *mono_hwnd(HANDLE hWnd, MonoClass **klass)
{
    MonoImage *image = mono_image_loaded("System.Windows.Forms");
    if (!image) return NULL;
    *klass = mono_class_from_name(image, "System.Windows.Forms", "Hwnd");
    if (!*klass) return NULL;
    MonoMethod *get = mono_class_get_method_from_name(*klass, "GetObjectFromWindow", 1);
    if (!get) return NULL;
    void *args[1] = { &hWnd };
    MonoObject *exc = NULL;
    MonoObject *hwnd = mono_runtime_invoke(get, NULL, args, &exc);
    return exc ? NULL : hwnd;
}

HANDLE BeginPaint(HANDLE hWnd, PAINTSTRUCT *ps)
{
    MonoClass *klass = NULL;
    MonoObject *hwnd = mono_hwnd(hWnd, &klass);
    if (hwnd) {
        MonoClassField *pending = mono_class_get_field_from_name(klass, "expose_pending");
        uint8_t no = 0;
        if (pending) mono_field_set_value(hwnd, pending, &no);
    }
    if (ps) { memset(ps, 0, sizeof *ps); ps->hdc = DC; }
    return DC;
}

int32_t EndPaint(HANDLE hWnd, PAINTSTRUCT *ps) { return 1; }
HANDLE GetDC(HANDLE hWnd) { return DC; }
HANDLE GetWindowDC(HANDLE hWnd) { return DC; }
int32_t ReleaseDC(HANDLE hWnd, HANDLE hdc) { return 1; }
int32_t GetClientRect(HANDLE hWnd, RECT *r) { if (r) memset(r, 0, sizeof *r); return 1; }
int32_t GetWindowRect(HANDLE hWnd, RECT *r) { if (r) memset(r, 0, sizeof *r); return 1; }
int32_t GetSystemMetrics(int32_t index) { return index == 45 /* SM_CXEDGE */ ? 2 : 0; }
int32_t InvalidateRect(HANDLE hWnd, HANDLE rect, int32_t erase) { return 1; }
int32_t RedrawWindow(HANDLE hWnd, HANDLE rect, HANDLE rgn, int32_t flags) { return 1; }
int32_t SetWindowPos(HANDLE hWnd, HANDLE after, int32_t x, int32_t y, int32_t cx, int32_t cy, int32_t flags) { return 1; }
int32_t GetWindowLongW(HANDLE hWnd, int32_t index) { return 0; }
int32_t SetWindowLongW(HANDLE hWnd, int32_t index, int32_t value) { return 0; }
HANDLE SendMessageW(HANDLE hWnd, int32_t msg, HANDLE wParam, HANDLE lParam) { return 0; }
int32_t EnableScrollBar(HANDLE hWnd, int32_t flags, int32_t arrows) { return 1; }
int32_t DrawTextW(HANDLE hdc, const void *text, int32_t count, RECT *r, int32_t format) { return 0; }
HANDLE FindWindowExA(HANDLE parent, HANDLE after, const char *cls, const char *name) { return 0; }

HANDLE GetStockObject(int32_t i) { return (HANDLE)(intptr_t)(i + 1); }
HANDLE SelectObject(HANDLE hdc, HANDLE h) { return 0; }
int32_t DeleteObject(HANDLE h) { return 1; }
uint32_t SetDCPenColor(HANDLE hdc, uint32_t c) { return 0; }
uint32_t SetDCBrushColor(HANDLE hdc, uint32_t c) { return 0xFFFFFF; }
uint32_t SetTextColor(HANDLE hdc, uint32_t c) { return 0; }
int32_t SetBkMode(HANDLE hdc, int32_t mode) { return 2; }
int32_t Rectangle(HANDLE hdc, int32_t l, int32_t t, int32_t r, int32_t b) { return 1; }
int32_t Polyline(HANDLE hdc, const void *pts, int32_t n) { return 1; }
int32_t Polygon(HANDLE hdc, const void *pts, int32_t n) { return 1; }
int32_t ExtTextOutW(HANDLE hdc, int32_t x, int32_t y, int32_t o, const RECT *r, const void *s, int32_t c, const void *dx) { return 1; }
int32_t GetDeviceCaps(HANDLE hdc, int32_t index) { return 0; }
