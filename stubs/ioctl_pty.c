/* Stand-in for a real serial port's modem-line control: an LD_PRELOAD library for Mono's
 * SerialPort on a pseudo-terminal. Mono sets RTS with TIOCMGET/TIOCMSET, which Linux refuses on a
 * pty (ENOTTY); this wrapper answers those four requests with success (no lines set) when the
 * real call fails that way, and passes everything else through unchanged.
 * Build: gcc -shared -fPIC -o ioctl_pty.so ioctl_pty.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*prawdziwy)(int, unsigned long, ...);
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    if (!prawdziwy)
        prawdziwy = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int wynik = prawdziwy(fd, request, arg);
    if (wynik == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    return wynik;
}
