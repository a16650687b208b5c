/* Stand-in for a real serial port driver: fixes Mono 6.8's two faults with a pseudo-terminal (pty) used
 * as the ZX-101RZ instrument's serial port, so the program runs unchanged against the instrument stand-in.
 * Loaded into the program with LD_PRELOAD by start.sh and test.sh, which build it with gcc.
 * 1. A pty answers the modem-line ioctls (TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC) with ENOTTY, and Mono accepts
 *    only EINVAL, so SerialPort.Open fails: on a terminal these ioctls report success (no lines set).
 * 2. SerialPort.ReadExisting() with nothing buffered polls with an infinite timeout and blocks, where
 *    Windows returns "" at once: a single-descriptor POLLIN poll on a terminal (fd > 2) with nothing
 *    pending (FIONREAD = 0) reports readable at once, and the read that follows reads 0 bytes. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <poll.h>
#include <stdarg.h>
#include <stddef.h>
#include <sys/ioctl.h>
#include <unistd.h>

static int (*real_ioctl)(int, unsigned long, ...);
static int (*real_poll)(struct pollfd *, nfds_t, int);
static int (*real_poll_chk)(struct pollfd *, nfds_t, int, size_t);

int ioctl(int fd, unsigned long request, ...)
{
    va_list ap;
    void *arg;
    int r;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl) real_ioctl = dlsym(RTLD_NEXT, "ioctl");
    r = real_ioctl(fd, request, arg);
    if (r == -1 && errno == ENOTTY && isatty(fd) &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET) *(int *)arg = 0;
        return 0;
    }
    return r;
}

/* True for a one-descriptor read poll on a terminal with no bytes waiting. */
static int empty_terminal(struct pollfd *fds, nfds_t nfds)
{
    int pending = 0;

    if (!real_ioctl) real_ioctl = dlsym(RTLD_NEXT, "ioctl");
    if (nfds != 1 || fds[0].fd <= 2 || !(fds[0].events & POLLIN) || !isatty(fds[0].fd)) return 0;
    if (real_ioctl(fds[0].fd, FIONREAD, &pending) != 0 || pending != 0) return 0;
    fds[0].revents = POLLIN;
    return 1;
}

int poll(struct pollfd *fds, nfds_t nfds, int timeout)
{
    if (empty_terminal(fds, nfds)) return 1;
    if (!real_poll) real_poll = dlsym(RTLD_NEXT, "poll");
    return real_poll(fds, nfds, timeout);
}

int __poll_chk(struct pollfd *fds, nfds_t nfds, int timeout, size_t fdslen)
{
    if (empty_terminal(fds, nfds)) return 1;
    if (!real_poll_chk) real_poll_chk = dlsym(RTLD_NEXT, "__poll_chk");
    return real_poll_chk(fds, nfds, timeout, fdslen);
}
