/* Stand-in for the two Windows calls of DalroNix Program.Main: kernel32.dll GetConsoleWindow and
   user32.dll ShowWindow. DalroNix.exe.config maps both DLLs here (dllmap) when the server runs on Mono.
   There is no console window to hide: GetConsoleWindow returns none and ShowWindow does nothing. */
#include <stdint.h>

void *GetConsoleWindow(void)
{
    return 0;
}

/* returns FALSE, as Windows does for a window that was hidden before the call */
int32_t ShowWindow(void *hWnd, int32_t nCmdShow)
{
    return 0;
}
