/* Stand-in for Windows' user32.dll: only the two hotkey calls that TouLoveCap makes. Built as
   stubs/libuser32.so and found by Mono through LD_LIBRARY_PATH for Lib "user32". Each call prints
   its arguments to standard error and reports success (nonzero). No key is grabbed from X, so the
   hotkey itself cannot be pressed here. */
#include <stdio.h>

int RegisterHotKey(void *hWnd, int id, unsigned int fsModifiers, unsigned int vk)
{
    fprintf(stderr, "RegisterHotKey id=%d modifiers=%u key=%u\n", id, fsModifiers, vk);
    return 1;
}

int UnregisterHotKey(void *hWnd, int id)
{
    fprintf(stderr, "UnregisterHotKey id=%d\n", id);
    return 1;
}
