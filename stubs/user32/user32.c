/*
 * Stand-in for the Windows user32 library (libuser32.so beside SydaNor.exe; Mono loads it for
 * Lib "user32" and "user32.dll"). Only the calls frmMain declares. There is no Windows desktop
 * here: font smoothing is a stored setting, hotkeys are a table that refuses a combination
 * already taken (WM_HOTKEY never arrives), device notifications hand out a handle and never
 * notify, the user counts as never idle, no key is down, and window calls succeed.
 */
#include <stdint.h>
#include <time.h>

#define SPI_GETFONTSMOOTHING 0x4A
#define SPI_SETFONTSMOOTHING 0x4B
#define SPI_GETFONTSMOOTHINGTYPE 0x200A
#define SPI_SETFONTSMOOTHINGTYPE 0x200B
#define MAX_HOTKEYS 64

static int32_t nFontSmoothing = 1, nFontSmoothingType = 2;
static struct { void *hwnd; int32_t id, modifiers, vk; } hotkeys[MAX_HOTKEYS];
static int nHotkeys = 0;
static int nDeviceNotify = 0;

/* The getter passes an Integer ByRef (a pointer), the setter passes the value itself. */
int32_t SystemParametersInfo(int32_t action, int32_t param, intptr_t pv, int32_t winIni)
{
    switch (action) {
    case SPI_GETFONTSMOOTHING: *(int32_t *)pv = nFontSmoothing; return 1;
    case SPI_GETFONTSMOOTHINGTYPE: *(int32_t *)pv = nFontSmoothingType; return 1;
    case SPI_SETFONTSMOOTHING: nFontSmoothing = param; return 1;
    case SPI_SETFONTSMOOTHINGTYPE: nFontSmoothingType = (int32_t)pv; return 1;
    }
    return 0;
}

int32_t UnregisterHotKey(void *hwnd, int32_t id)
{
    for (int i = 0; i < nHotkeys; i++)
        if (hotkeys[i].hwnd == hwnd && hotkeys[i].id == id) {
            hotkeys[i] = hotkeys[--nHotkeys];
            return 1;
        }
    return 0;
}

int32_t RegisterHotKey(void *hwnd, int32_t id, int32_t modifiers, int32_t vk)
{
    for (int i = 0; i < nHotkeys; i++)
        if (hotkeys[i].modifiers == modifiers && hotkeys[i].vk == vk &&
            !(hotkeys[i].hwnd == hwnd && hotkeys[i].id == id))
            return 0;
    UnregisterHotKey(hwnd, id);
    if (nHotkeys == MAX_HOTKEYS)
        return 0;
    hotkeys[nHotkeys].hwnd = hwnd; hotkeys[nHotkeys].id = id;
    hotkeys[nHotkeys].modifiers = modifiers; hotkeys[nHotkeys].vk = vk;
    nHotkeys++;
    return 1;
}

void *RegisterDeviceNotification(void *recipient, void *filter, int32_t flags)
{
    return (void *)(intptr_t)++nDeviceNotify;
}

int32_t UnregisterDeviceNotification(void *handle)
{
    return handle != 0;
}

/* LASTINPUTINFO: cbSize, dwTime (tick count of the last input: now, as no idle time is seen).
   The tick count is read from the coarse clock that Mono's Environment.TickCount reads. */
int32_t GetLastInputInfo(int32_t *plii)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC_COARSE, &ts);
    plii[1] = (int32_t)(ts.tv_sec * 1000 + ts.tv_nsec / 1000000);
    return 1;
}

int32_t GetAsyncKeyState(int32_t vkey)
{
    return 0;
}

int32_t SetForegroundWindow(void *hwnd)
{
    return 1;
}

int32_t ShowWindow(void *hwnd, int32_t nCmdShow)
{
    return 1;
}
