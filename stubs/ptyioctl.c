/* Stand-in link helper, preloaded into the program when it talks to the engraver stand-in (stubs/engraver).
   Mono's SerialPort.Open sets DTR/RTS with modem-line ioctls that a pseudo-terminal refuses; on a pty,
   and only for TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC, this makes them succeed. Everything else is untouched. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <stdlib.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/sysmacros.h>

int ioctl(int fd, unsigned long req, ...)
{
    static int (*real)(int, unsigned long, ...);
    va_list ap;
    va_start(ap, req);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    if (!real) real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    int r = real(fd, req, arg);
    if (r < 0 && (req == TIOCMGET || req == TIOCMSET || req == TIOCMBIS || req == TIOCMBIC)) {
        struct stat st;
        /* Unix98 pty slaves are majors 136-143, masters 128-135 */
        if (fstat(fd, &st) == 0 && S_ISCHR(st.st_mode) && major(st.st_rdev) >= 128 && major(st.st_rdev) <= 143) {
            if (req == TIOCMGET && arg) *(int *)arg = TIOCM_DSR | TIOCM_CTS | TIOCM_CAR;
            errno = 0;
            return 0;
        }
    }
    return r;
}
