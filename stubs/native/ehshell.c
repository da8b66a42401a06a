/* Stand-in for the Windows media shell (ehshell.exe), a host program that can't run here.
   Built as ehshell.exe in the stand-in Windows folder's ehome; it only runs until it is ended. */
#include <unistd.h>

int main(void)
{
    for (;;)
        pause();
}
