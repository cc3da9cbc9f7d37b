/*
 * ptypreload.c - an LD_PRELOAD test aid, not part of the product.
 *
 * Mono's System.IO.Ports.SerialPort.Open sets DTR/RTS through the modem-line
 * ioctls TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC. A pseudo-terminal (the COM1 link
 * that socat makes for the stand-in device in stubs/device) refuses them with
 * "Inappropriate ioctl for device", and Open throws. This wrapper passes every
 * ioctl to the C library unchanged; only when one of those four fails does it
 * answer success instead (TIOCMGET then reads back "no lines set").
 *
 * Build: gcc -shared -fPIC -o libptypreload.so ptypreload.c -ldl
 * Use:   LD_PRELOAD=/path/to/libptypreload.so mono MelvoNex.exe
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list ap;
    void *arg;
    int rc;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    rc = real_ioctl(fd, request, arg);
    if (rc == -1 && (request == TIOCMGET || request == TIOCMSET ||
                     request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        return 0;
    }
    return rc;
}
