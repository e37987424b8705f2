/* Stands in for the USB serial adapter's modem lines (DTR, RTS, CTS ...).
 * Mono's SerialPort.Open sets DTR/RTS by ioctl, which a pseudo-terminal refuses
 * ("Inappropriate ioctl for device"). Preloaded (LD_PRELOAD), this library lets
 * TIOCMBIS, TIOCMBIC, TIOCMGET and TIOCMSET succeed, keeping the lines in one int. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <sys/ioctl.h>

static int lines = TIOCM_DSR | TIOCM_CTS | TIOCM_CD;

int ioctl(int fd, unsigned long req, ...)
{
    static int (*real)(int, unsigned long, void *);
    va_list ap;
    va_start(ap, req);
    int *arg = va_arg(ap, int *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, req, arg);
    if (r == 0 || (req != TIOCMBIS && req != TIOCMBIC && req != TIOCMGET && req != TIOCMSET))
        return r;
    if (req == TIOCMBIS) lines |= *arg;
    if (req == TIOCMBIC) lines &= ~*arg;
    if (req == TIOCMSET) lines = *arg;
    if (req == TIOCMGET) *arg = lines;
    return 0;
}
