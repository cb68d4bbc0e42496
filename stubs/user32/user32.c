/*
 * Stand-in for Windows' user32 under Mono. Windows' window manager is not rebuilt here: this
 * library exports only the five window functions that the program declares (SetActiveWindow,
 * SetWindowPos, SetForegroundWindow, ShowWindowAsync, IsIconic) with their Win32 signatures. It
 * keeps the state its callers can see and otherwise reports success as the Win32 contract does.
 * The program's .config maps "user32" and "user32.dll" to it with <dllmap>.
 */
#include <stdint.h>

typedef void *HWND;
typedef int BOOL;

static HWND g_hwndActive = 0;

/* Activates hWnd and returns the window that was active before it. */
HWND SetActiveWindow(HWND hWnd)
{
    HWND hwndPrevious = g_hwndActive;
    g_hwndActive = hWnd;
    return hwndPrevious;
}

BOOL SetWindowPos(HWND hWnd, HWND hWndInsertAfter, int X, int Y, int cx, int cy, unsigned int uFlags)
{
    return hWnd != 0;
}

BOOL SetForegroundWindow(HWND hWnd)
{
    if (hWnd == 0)
        return 0;
    g_hwndActive = hWnd;
    return 1;
}

BOOL ShowWindowAsync(HWND hWnd, int nCmdShow)
{
    return hWnd != 0;
}

/* No window is ever minimised by this stand-in. */
BOOL IsIconic(HWND hWnd)
{
    return 0;
}
