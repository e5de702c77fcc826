/* Stand-in helper for the serial port hardware (not part of the program): an LD_PRELOAD library
 * that lets Mono's SerialPort open a pseudo-terminal as if it were a serial port. Mono sets and
 * reads the modem lines (RTS, DTR) with the TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC ioctls, which a
 * pty refuses with ENOTTY. On a pty slave this library keeps the modem lines in a per-process
 * word and answers those ioctls itself; every other ioctl and every other device goes through. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>
#include <termios.h>

static int modem_lines = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CAR;

static int is_pty_slave(int fd)
{
    struct stat st;
    /* Unix98 pty slaves use the character major numbers 136 to 143. */
    return fstat(fd, &st) == 0 && S_ISCHR(st.st_mode) && major(st.st_rdev) >= 136 && major(st.st_rdev) <= 143;
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");

    if ((request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC) && is_pty_slave(fd)) {
        int *bits = (int *)arg;
        switch (request) {
        case TIOCMGET: *bits = modem_lines; break;
        case TIOCMSET: modem_lines = *bits; break;
        case TIOCMBIS: modem_lines |= *bits; break;
        case TIOCMBIC: modem_lines &= ~*bits; break;
        }
        return 0;
    }
    return real_ioctl(fd, request, arg);
}
