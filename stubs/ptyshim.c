/* STAND-IN, part of the cable's stand-in: a pseudo-terminal (socat) replaces the USB serial line.
 * Mono's SerialPort asks a port for its modem lines (TIOCMGET/TIOCMSET) when it opens it, and for
 * its serial_struct (TIOCGSERIAL/TIOCSSERIAL) when it sets a non-standard baud rate (56000). A
 * pseudo-terminal has neither and answers ENOTTY, so Open fails. Loaded with LD_PRELOAD, this
 * answers those four on a terminal as a serial line without modem lines would: read gives no
 * lines set or an empty serial_struct, set is accepted. A real port never reaches it. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <linux/serial.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, void *);
    va_list ap;
    void *arg;
    int result;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == -1 && (errno == ENOTTY || errno == EINVAL) && isatty(fd)) {
        switch (request) {
        case TIOCMGET: *(int *)arg = 0; return 0;
        case TIOCGSERIAL: memset(arg, 0, sizeof(struct serial_struct)); return 0;
        case TIOCMSET: case TIOCSSERIAL: return 0;
        }
    }
    return result;
}
