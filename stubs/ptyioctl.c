/* Stand-in for the serial line's modem control: an LD_PRELOAD library for running the program
 * against a pty in place of a real UART. Mono's SerialPort.Open asks TIOCMGET while setting up
 * DTR/RTS, and on a pty this kernel answers ENOTTY, which Mono does not forgive. On a pty this
 * library answers TIOCMGET, TIOCMSET, TIOCMBIS and TIOCMBIC as a UART with its modem lines low
 * would; every other call is passed on unchanged.
 * Build: gcc -shared -fPIC -o libptyioctl.so ptyioctl.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>

static int is_pty(int fd)
{
    struct stat st;
    /* Unix98 pty ends: slaves have majors 136 to 143, the master side is /dev/ptmx (5, 2). */
    if (fstat(fd, &st) != 0 || !S_ISCHR(st.st_mode))
        return 0;
    return (major(st.st_rdev) >= 136 && major(st.st_rdev) <= 143) ||
           (major(st.st_rdev) == 5 && minor(st.st_rdev) == 2);
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    void *arg;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);

    if (is_pty(fd)) {
        switch (request) {
        case TIOCMGET:
            *(int *)arg = 0;
            return 0;
        case TIOCMSET:
        case TIOCMBIS:
        case TIOCMBIC:
            return 0;
        }
    }
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    return real_ioctl(fd, request, arg);
}
