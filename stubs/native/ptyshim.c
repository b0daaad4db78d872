/*
 * Stand-in for a serial port's modem lines, preloaded (LD_PRELOAD) into Mono when the modem is the
 * modem stand-in's pseudo-terminal: a pty has no modem-control lines, so Linux answers
 * TIOCMGET / TIOCMSET / TIOCMBIS / TIOCMBIC with ENOTTY and Mono's SerialPort.Open fails. Here
 * those calls succeed on a pty, and TIOCMGET reports the lines of a ready modem (DTR, RTS, CTS,
 * DSR, CD). Every other call goes to the C library's ioctl. Built by Win32StandIn.targets.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

typedef int (*ioctl_t)(int, unsigned long, void *);

int ioctl(int fd, unsigned long request, ...)
{
    static ioctl_t real_ioctl;
    va_list arguments;
    void *argument;
    va_start(arguments, request);
    argument = va_arg(arguments, void *);
    va_end(arguments);
    if (!real_ioctl)
        real_ioctl = (ioctl_t)dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, argument);
    if (result == -1 && (errno == ENOTTY || errno == EINVAL) &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && argument)
            *(int *)argument = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        errno = 0;
        return 0;
    }
    return result;
}
