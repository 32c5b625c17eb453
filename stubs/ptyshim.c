/* Stand-in for real serial hardware: an LD_PRELOAD shim that lets Mono's System.IO.Ports.SerialPort
 * open a pseudo-terminal (socat pty). A pty has no modem lines and no serial_struct, so the kernel
 * answers ENOTTY to the modem-line and custom-baud ioctls that SerialPort.Open issues; this ioctl
 * passes everything to the real one and turns those particular failures into success. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <linux/serial.h>

int ioctl(int fd, unsigned long req, ...)
{
    static int (*real)(int, unsigned long, void *);
    va_list ap; va_start(ap, req); void *arg = va_arg(ap, void *); va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, req, arg);
    if (r == -1 && (errno == ENOTTY || errno == EINVAL)) {
        switch (req) {
        case TIOCMGET: if (arg) *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CAR; return 0;
        case TIOCMSET: case TIOCMBIS: case TIOCMBIC: case TIOCSSERIAL: return 0;
        case TIOCGSERIAL: if (arg) memset(arg, 0, sizeof(struct serial_struct)); return 0;
        }
    }
    return r;
}
