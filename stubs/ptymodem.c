/* Stand-in for a serial line's modem signals, preloaded (LD_PRELOAD) into Mono when TrackCraft
 * talks to the mount stand-in over a pseudo-terminal. Mono's SerialPort.Open reads and sets the
 * line's modem signals (TIOCMGET, TIOCMSET); a pseudo-terminal has none and the kernel answers
 * ENOTTY. On such a line this answers as a line whose signals are all low. Every other call goes
 * through unchanged. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    void *arg;
    int result;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY && (request == TIOCMGET || request == TIOCMSET)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
