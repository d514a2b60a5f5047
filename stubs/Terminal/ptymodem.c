/* Stands in for the modem-control lines of a real serial port on the stand-in's pseudo-terminal
 * (terminal.py). Mono 6.8's SerialPort.Open reads them (ioctl TIOCMGET) to set DTR and fails on a
 * pty, which has none ("Inappropriate ioctl for device"). Preloaded into mono
 * (LD_PRELOAD=.../bin/ptymodem.so), it answers that request on such a line with "no line set"; every
 * other call, and every real serial port, goes to the C library unchanged.
 * Build: cc -shared -fPIC -o bin/ptymodem.so ptymodem.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real(fd, request, arg);
    if (result == -1 && errno == ENOTTY && request == TIOCMGET) {
        *(int *)arg = 0;
        return 0;
    }
    return result;
}
