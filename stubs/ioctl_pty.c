/* LD_PRELOAD shim for the collector stand-in: Mono 6.8's SerialPort.Open reads and sets DTR/RTS
 * with TIOCMGET/TIOCMSET, which a pseudo-terminal refuses with ENOTTY. Where that happens, this
 * answers success (TIOCMGET: no signals), so the programs can open the socat pty as COM<n>.
 * Built by stubs/start.sh: gcc -shared -fPIC -o bin/ioctl_pty.so stubs/ioctl_pty.c -ldl */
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
    if (result == -1 && errno == ENOTTY && (request == TIOCMGET || request == TIOCMSET)) {
        if (request == TIOCMGET)
            *(int *)arg = 0;
        return 0;
    }
    return result;
}
