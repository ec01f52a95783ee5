/* Stand-in for the Windows DLL user32, off Windows: only the two functions that MainForm declares.
   No window is known to be in front here, and flashing is told on standard error. */
#include <stdio.h>

typedef struct { int cbSize, hWnd, dwFlags, uCount, dwTimeout; } FLASHWINFO;

int GetForegroundWindow(void)
{
    return 0;
}

int FlashWindowEx(FLASHWINFO *fi)
{
    fprintf(stderr, "FlashWindowEx cbSize=%d hWnd=%d dwFlags=%d uCount=%d dwTimeout=%d\n",
            fi->cbSize, fi->hWnd, fi->dwFlags, fi->uCount, fi->dwTimeout);
    return 1;
}
