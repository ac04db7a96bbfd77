/* LD_PRELOAD library for running the program against the receiver stand-in on a pseudo-terminal.
   This is the one file that is not Visual Basic: Mono's SerialPort sets and reads the modem lines
   with ioctls that a pty refuses ("Inappropriate ioctl for device"), so it cannot open a pty, and
   no managed code can change that. This answers TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC on a pty with
   success (CD, DSR and CTS up); every other call goes to the real ioctl.
   Build: gcc -shared -fPIC -o stubs/Receiver/libptyok.so stubs/Receiver/ptyok.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdarg.h>
#include <string.h>
#include <sys/ioctl.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    char *name;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    if (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC) {
        name = ttyname(fd);
        if (name && strncmp(name, "/dev/pts/", 9) == 0) {
            if (request == TIOCMGET)
                *(int *)arg = TIOCM_CAR | TIOCM_DSR | TIOCM_CTS;
            return 0;
        }
    }
    return real(fd, request, arg);
}
