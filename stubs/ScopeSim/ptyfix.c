/* Part of the stand-in for the oscilloscope, written for this project from the program's
 * serial protocol. The stand-in plays the scope's serial port on a pseudo-terminal, and Mono's
 * SerialPort sets DTR/RTS and reads DCD with the modem-line ioctls, which a pty does not
 * implement (ENOTTY), so Open fails. Loaded with LD_PRELOAD into the PROGRAM's process (the one
 * that opens the port), this wrapper calls the real ioctl and, only for TIOCMGET, TIOCMSET,
 * TIOCMBIS and TIOCMBIC failing with ENOTTY, reports success (and no lines set for TIOCMGET).
 *
 * Build: gcc -shared -fPIC -o ptyfix.so ptyfix.c -ldl
 * Use:   LD_PRELOAD=/path/to/ptyfix.so MONO_IOMAP=all mono Program.exe
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...) = 0;
    va_list ap;
    void *arg;
    int saved, ret;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    saved = errno;
    ret = real_ioctl(fd, request, arg);
    if (ret == -1 && errno == ENOTTY &&
        (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET && arg)
            *(int *)arg = 0;
        errno = saved;
        return 0;
    }
    return ret;
}
