/* Stand-in for a serial port's modem lines on a pseudo-terminal.
 * Mono's SerialPort.Open reads and sets the modem lines (DTR, RTS) with ioctl TIOCMGET/TIOCMSET,
 * which a pseudo-terminal refuses, so Open fails on one. Loaded with LD_PRELOAD, this library
 * lets those calls succeed on a terminal that has no modem lines: TIOCMGET reports DTR, RTS,
 * CTS, DSR and CD up, and the setting calls do nothing. Every other call goes to the C library. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int result;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == -1 && (errno == EINVAL || errno == ENOTTY) && isatty(fd) &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        return 0;
    }
    return result;
}
