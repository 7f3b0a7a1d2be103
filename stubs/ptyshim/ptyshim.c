/* Stands in for the serial line's modem signals: a pty has no DTR/RTS/CTS, and Mono's
   SerialPort.Open fails when the modem-signal ioctls do. Loaded with LD_PRELOAD, this ioctl
   calls the real one and turns a failure of TIOCMGET, TIOCMSET, TIOCMBIS or TIOCMBIC into
   success (TIOCMGET reporting no signals).
   Build: gcc -shared -fPIC -o ptyshim.so ptyshim.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long req, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int r;

    va_start(ap, req);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = dlsym(RTLD_NEXT, "ioctl");
    r = real(fd, req, arg);
    if (r == -1 && (req == TIOCMGET || req == TIOCMSET || req == TIOCMBIS || req == TIOCMBIC)) {
        if (req == TIOCMGET)
            *(int *)arg = 0;
        r = 0;
    }
    return r;
}
