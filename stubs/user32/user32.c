/* Stand-in for the Windows user32 library, for runs and tests under Mono on Linux: not part of
   the program. It exports ExitWindowsEx, which records the flags it was called with and answers
   success without ending any session; LastExitWindowsFlags hands the recorded flags to a test. */
#include <stdint.h>

static int64_t last_flags = -1;

int64_t ExitWindowsEx(int64_t uFlags, int64_t dwReserved)
{
    (void)dwReserved;
    last_flags = uFlags;
    return 1;
}

int64_t LastExitWindowsFlags(void)
{
    return last_flags;
}
