/*
 * Stand-in for a serial line's modem lines, for the instrument stand-in (stubs/instrument).
 * The instrument is reached here through a pseudo-terminal, which has no modem lines: Mono's
 * SerialPort.Open sets DTR and the kernel refuses that on a pty ("Inappropriate ioctl for
 * device"). Preloaded into the program (LD_PRELOAD), this answers TIOCMGET, TIOCMSET, TIOCMBIS
 * and TIOCMBIC on a pty as a serial line would, keeping the lines' state; every other call goes
 * on to the real ioctl. Build: cc -shared -fPIC -o stubs/serial-lines.so stubs/serial-lines.c
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <unistd.h>

/* The instrument's side is ready: data set ready, clear to send, carrier detect. */
static int lines = TIOCM_DSR | TIOCM_CTS | TIOCM_CD;

static int is_pty(int fd)
{
    char name[64];
    return ttyname_r(fd, name, sizeof name) == 0 && strncmp(name, "/dev/pts/", 9) == 0;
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
    if ((request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC) && is_pty(fd)) {
        int *bits = arg;
        if (request == TIOCMGET) *bits = lines;
        else if (request == TIOCMSET) lines = *bits;
        else if (request == TIOCMBIS) lines |= *bits;
        else lines &= ~*bits;
        return 0;
    }
    return real_ioctl(fd, request, arg);
}
