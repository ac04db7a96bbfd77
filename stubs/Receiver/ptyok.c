/* LD_PRELOAD library for running the program against the receiver stand-in on a pseudo-terminal.
   This is the one file that is not Visual Basic: Mono's SerialPort sets and reads the modem lines
   with ioctls that a pty refuses ("Inappropriate ioctl for device"), so it cannot open a pty, and
   no managed code can change that. This answers TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC on a pty with
   success: DSR and CTS up, and CD up while the pty's other end (the receiver) is there, as the
   carrier of a Bluetooth link. Every other call goes to the real ioctl.
   Build: gcc -shared -fPIC -o stubs/Receiver/libptyok.so stubs/Receiver/ptyok.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <poll.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    void *arg;
    struct stat st;
    struct pollfd peer;

    va_start(ap, request);
    arg = va_arg(ap, void *);
    va_end(ap);
    if (!real)
        real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    if (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC) {
        /* A pty's own device numbers: ttyname fails on one whose other end has gone. */
        if (fstat(fd, &st) == 0 && S_ISCHR(st.st_mode) && major(st.st_rdev) >= 136 && major(st.st_rdev) <= 143) {
            if (request == TIOCMGET) {
                peer.fd = fd;
                peer.events = POLLIN;
                peer.revents = 0;
                poll(&peer, 1, 0);
                *(int *)arg = TIOCM_DSR | TIOCM_CTS | ((peer.revents & POLLHUP) ? 0 : TIOCM_CAR);
            }
            return 0;
        }
    }
    return real(fd, request, arg);
}
