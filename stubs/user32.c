/* Stand-in for Windows' user32.dll, which does not exist here: it takes ExitWindowsEx,
   the call that ModShutdown makes for SHUTDOWN and REBOOT jobs, says on standard error
   which flags it got, and shuts nothing down.
   Build: cc -shared -fPIC -o stubs/libuser32.so stubs/user32.c */
#include <stdio.h>

int ExitWindowsEx(unsigned int uFlags, int dwReason)
{
    fprintf(stderr, "ExitWindowsEx uFlags=0x%X\n", uFlags);
    return 1;
}
