/* Stand-in for coredll.dll SipShowIM, the Windows CE call that shows (1) or hides (0) the on-screen
   keyboard, declared by the handheld's frm_message_cuisine. Restopocket.exe.config (app.config)
   maps coredll.dll here (dllmap) when the client runs on Mono. This machine types on its own
   keyboard, so there is no on-screen keyboard to show or hide: the call succeeds doing nothing. */
#include <stdint.h>

int32_t SipShowIM(int32_t dwFlag)
{
    return 1;
}
