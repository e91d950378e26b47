/* Stand-in beneath Mono's SerialPort, loaded with LD_PRELOAD: not part of the program.
 * A pseudo-terminal stands in for the serial cable, and a pty has no modem lines. Linux refuses
 * TIOCMGET and TIOCMSET on it with ENOTTY, and Mono 6.8 takes that as an error in
 * SerialPort.Open. Where the real call fails so, TIOCMGET answers "no lines set" and TIOCMSET
 * is accepted; every other call goes through unchanged. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    va_start(args, request);
    void *arg = va_arg(args, void *);
    va_end(args);
    if (!real_ioctl)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int result = real_ioctl(fd, request, arg);
    if (result == -1 && errno == ENOTTY) {
        if (request == TIOCMGET) {
            *(int *)arg = 0;
            return 0;
        }
        if (request == TIOCMSET)
            return 0;
    }
    return result;
}
