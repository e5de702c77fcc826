/* Stand-in helper for the serial port hardware (not part of the program): an LD_PRELOAD library
 * that lets Mono's SerialPort use a pseudo-terminal as if it were a serial port.
 * - Mono sets and reads the modem lines (RTS, DTR) with the TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC
 *   ioctls, which a pty refuses with ENOTTY. On a pty slave this library keeps the modem lines in
 *   a per-process word and answers those ioctls itself.
 * - Mono's ReadExisting() with nothing waiting asks FIONREAD (0), then reads 0 bytes after
 *   poll()ing for ReadTimeout, and throws TimeoutException when nothing comes, where on Windows it
 *   returns "". class_TIUSerialPort and class_TIURemoteEEDataSerialPort call it before every
 *   command to drop stale bytes. On a pty slave, a poll() for input right after FIONREAD gave 0 is
 *   answered at once; the 0-byte read then returns "". Should a real read follow instead and find
 *   nothing yet, it waits as the poll would have.
 * Every other call and every other device goes through unchanged. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <poll.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>
#include <termios.h>
#include <unistd.h>

static int modem_lines = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CAR;
static int empty_fd = -1, answered_fd = -1, answered_timeout = 0;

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

    if (fd == empty_fd) empty_fd = -1;
    if (fd == answered_fd) answered_fd = -1;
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
    int r = real_ioctl(fd, request, arg);
    if (r == 0 && request == FIONREAD && arg && *(int *)arg == 0 && is_pty_slave(fd)) empty_fd = fd;
    return r;
}

int poll(struct pollfd *fds, nfds_t n, int timeout)
{
    static int (*real_poll)(struct pollfd *, nfds_t, int);
    if (!real_poll)
        real_poll = (int (*)(struct pollfd *, nfds_t, int))dlsym(RTLD_NEXT, "poll");

    if (n == 1 && fds[0].fd == empty_fd && (fds[0].events & POLLIN)) {
        empty_fd = -1;
        answered_fd = fds[0].fd;
        answered_timeout = timeout;
        fds[0].revents = POLLIN;
        return 1;
    }
    return real_poll(fds, n, timeout);
}

ssize_t read(int fd, void *buf, size_t count)
{
    static ssize_t (*real_read)(int, void *, size_t);
    static int (*real_poll)(struct pollfd *, nfds_t, int);
    if (!real_read) {
        real_read = (ssize_t (*)(int, void *, size_t))dlsym(RTLD_NEXT, "read");
        real_poll = (int (*)(struct pollfd *, nfds_t, int))dlsym(RTLD_NEXT, "poll");
    }

    ssize_t r = real_read(fd, buf, count);
    if (fd == answered_fd) {
        answered_fd = -1;
        if (r < 0 && errno == EAGAIN && count > 0) {
            struct pollfd p = { fd, POLLIN, 0 };
            if (real_poll(&p, 1, answered_timeout) > 0)
                r = real_read(fd, buf, count);
        }
    }
    return r;
}
