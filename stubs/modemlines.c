/* Stand-in for what a pseudo-terminal has not of a serial port: loaded with LD_PRELOAD, it answers
   the modem lines (TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC) with success where the real call fails with
   ENOTTY, and accepts a parity setting, which a pty drops (the C library then reports EINVAL), so
   that SerialPort.Open with parity, RtsEnable and DtrEnable work on a pty. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <termios.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    int rc;
    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    rc = real(fd, request, arg);
    if (rc < 0 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg) *(int *)arg = 0;
        return 0;
    }
    return rc;
}

int tcsetattr(int fd, int action, const struct termios *t)
{
    static int (*real)(int, int, const struct termios *);
    struct termios now;
    int rc;
    if (!real) real = (int (*)(int, int, const struct termios *))dlsym(RTLD_NEXT, "tcsetattr");
    rc = real(fd, action, t);
    if (rc < 0 && errno == EINVAL && tcgetattr(fd, &now) == 0 &&
        ((now.c_cflag ^ t->c_cflag) & (CREAD | CSIZE)) == 0)
        return 0;
    return rc;
}
