/*
 * Stand-in helper for running BRAVIVO against the analyzer stand-in on a pseudo-terminal, loaded
 * with LD_PRELOAD. Mono's SerialPort.Open sets RTS through the TIOCMGET/TIOCMSET ioctls; Linux
 * answers those on a pty with ENOTTY, and Mono only lets EINVAL pass, so Open fails. Here the
 * modem-line ioctls that the kernel refuses with ENOTTY succeed instead (TIOCMGET reports no
 * lines set); every other call goes to the real ioctl unchanged.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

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
    if (result == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
