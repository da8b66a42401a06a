/* Stand-in for Windows' user32.dll, built as libuser32.so for Mono to load in its place.
   It holds just the calls MCEJOY makes. Each key event and window call is written as one line
   to the file named by MCEJOY_USER32_LOG, else to standard output. GetWindowPlacement answers
   the media shell's show state from MCEJOY_EHSHELL_SHOWCMD: normal (1) unless it says 2. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <stdarg.h>

static void record(const char *fmt, ...)
{
    const char *path = getenv("MCEJOY_USER32_LOG");
    FILE *out = (path && *path) ? fopen(path, "a") : stdout;
    if (!out)
        return;
    va_list ap;
    va_start(ap, fmt);
    vfprintf(out, fmt, ap);
    va_end(ap);
    fputc('\n', out);
    if (out == stdout)
        fflush(out);
    else
        fclose(out);
}

#define KEYEVENTF_KEYUP 0x2

void keybd_event(uint8_t vk, uint8_t scan, uint32_t flags, uintptr_t extra)
{
    record("keybd_event %s 0x%02X", (flags & KEYEVENTF_KEYUP) ? "up" : "down", vk);
}

/* US keyboard layout: the low byte is the virtual key, 0x100 means Shift. */
int16_t VkKeyScanA(char ch)
{
    static const char plain[] = "0123456789;=,-./`[\\]' ";
    static const char shifted[] = ")!@#$%^&*(:+<_>?~{|}\"";
    static const uint8_t keys[] = {'0', '1', '2', '3', '4', '5', '6', '7', '8', '9', 0xBA, 0xBB,
                                   0xBC, 0xBD, 0xBE, 0xBF, 0xC0, 0xDB, 0xDC, 0xDD, 0xDE, ' '};
    const char *p;
    if (ch >= 'a' && ch <= 'z')
        return ch - 'a' + 'A';
    if (ch >= 'A' && ch <= 'Z')
        return 0x100 | ch;
    if (ch == '\r' || ch == '\n')
        return 0x0D;
    if (ch == '\t')
        return 0x09;
    if (ch && (p = strchr(plain, ch)))
        return keys[p - plain];
    if (ch && (p = strchr(shifted, ch)))
        return 0x100 | keys[p - shifted];
    return -1;
}

int BringWindowToTop(intptr_t hwnd)
{
    record("BringWindowToTop %ld", (long)hwnd);
    return 1;
}

int SetForegroundWindow(intptr_t hwnd)
{
    record("SetForegroundWindow %ld", (long)hwnd);
    return 1;
}

intptr_t SetActiveWindow(intptr_t hwnd)
{
    record("SetActiveWindow %ld", (long)hwnd);
    return 0;
}

typedef struct {
    int32_t length, flags, showCmd;
    int32_t ptMinPosition[2], ptMaxPosition[2], rcNormalPosition[4];
} WINDOWPLACEMENT;

int GetWindowPlacement(intptr_t hwnd, WINDOWPLACEMENT *wp)
{
    const char *show = getenv("MCEJOY_EHSHELL_SHOWCMD");
    memset(wp, 0, sizeof *wp);
    wp->length = sizeof *wp;
    wp->showCmd = (show && atoi(show) == 2) ? 2 : 1;
    record("GetWindowPlacement %ld %d", (long)hwnd, wp->showCmd);
    return 1;
}
