/* Stand-in for the Windows DLL kernel32, off Windows: only Sleep, which MainForm declares. */
#include <time.h>

void Sleep(int dwMilliseconds)
{
    struct timespec t = { dwMilliseconds / 1000, (long)(dwMilliseconds % 1000) * 1000000L };
    while (nanosleep(&t, &t) != 0)
        ;
}
