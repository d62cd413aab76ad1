/* Stand-in for the USB serial driver's modem-line support: preloaded (LD_PRELOAD) into Mono so
 * that System.IO.Ports.SerialPort can open a pseudo-terminal. Mono sets and reads the RTS/DTR
 * lines when it opens a port, which a pseudo-terminal has not; where the real ioctl fails with
 * ENOTTY for TIOCMBIS, TIOCMBIC, TIOCMGET or TIOCMSET, this answers success (TIOCMGET: no lines).
 * Build: gcc -shared -fPIC -o libttyshim.so ttyshim.c -ldl */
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
    int rc;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);

    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");

    rc = real_ioctl(fd, request, arg);
    if (rc == -1 && errno == ENOTTY &&
        (request == TIOCMBIS || request == TIOCMBIC || request == TIOCMGET || request == TIOCMSET)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        errno = 0;
        return 0;
    }
    return rc;
}
