/*
 * LD_PRELOAD shim for Mono's SerialPort on a pseudo-terminal (the nixie clock stand-in). A pty has
 * no modem lines, so TIOCMGET, TIOCMSET, TIOCMBIS and TIOCMBIC fail there with ENOTTY and
 * SerialPort.Open throws "Inappropriate ioctl for device". On a pty slave this shim keeps the lines
 * in a variable instead and lets those calls succeed; every other call goes to the real ioctl.
 * Build: gcc -shared -fPIC -o stubs/libptyshim.so stubs/ptyshim.c -ldl
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <stddef.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>

static int modem_lines = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;

/* Unix98 pty slaves have the major numbers 136 to 143. */
static int is_pty(int fd)
{
    struct stat st;
    return fstat(fd, &st) == 0 && S_ISCHR(st.st_mode) && major(st.st_rdev) >= 136 && major(st.st_rdev) <= 143;
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);

    if (real_ioctl == NULL) real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result == 0 || errno != ENOTTY || !is_pty(fd)) return result;

    int *lines = arg;
    switch (request) {
    case TIOCMGET: *lines = modem_lines; break;
    case TIOCMSET: modem_lines = *lines; break;
    case TIOCMBIS: modem_lines |= *lines; break;
    case TIOCMBIC: modem_lines &= ~*lines; break;
    default: return result;
    }
    errno = 0;
    return 0;
}
