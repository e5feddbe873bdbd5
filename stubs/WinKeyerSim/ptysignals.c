/* Stand-in for the modem-control lines (DTR, RTS) of the keyer's serial line. The stand-in keyer
   sits on a pseudo-terminal, which has none: Mono's SerialPort.Open sets DTR and RTS through
   MonoPosixHelper's set_signal, whose ioctl fails on a pty with ENOTTY, so the port cannot open.
   This set_signal does the same ioctl and takes ENOTTY (no lines to set) as done; the library is
   linked against libMonoPosixHelper.so, so every other function of it is found there.
   The host maps MonoPosixHelper to this library with mono_dllmap_insert (see the WinKeyer test). */
#include <errno.h>
#include <sys/ioctl.h>

int set_signal(int fd, int signal, int value)
{
    /* Mono's SerialSignal: Cd 1, Cts 2, Dsr 4, Dtr 8, Rts 16 */
    int bit = signal == 8 ? TIOCM_DTR : signal == 16 ? TIOCM_RTS : signal == 2 ? TIOCM_CTS : signal == 4 ? TIOCM_DSR : TIOCM_CD;
    if (ioctl(fd, value ? TIOCMBIS : TIOCMBIC, &bit) == -1)
        return errno == ENOTTY ? 1 : -1;
    return 1;
}
