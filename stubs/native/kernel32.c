/* Stand-in for Windows' kernel32.dll, built as libkernel32.so for Mono to load in its place.
   GetWindowsDirectoryA answers the folder named by MCEJOY_WINDIR, written as the real call does:
   the text and a closing zero, and the text's length; or the size needed when it doesn't fit. */
#include <stdlib.h>
#include <string.h>

unsigned int GetWindowsDirectoryA(char *buffer, unsigned int size)
{
    const char *dir = getenv("MCEJOY_WINDIR");
    size_t len;
    if (!dir)
        dir = "";
    len = strlen(dir);
    if (len + 1 > size)
        return (unsigned int)(len + 1);
    memcpy(buffer, dir, len + 1);
    return (unsigned int)len;
}
