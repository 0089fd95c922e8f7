/* Stand-in for the modem control lines (RTS, CTS, DTR, DSR, CD) of a null-modem cable, which a
 * pseudo-terminal pair lacks: preloaded into the program (LD_PRELOAD), the line ioctls that a pty
 * refuses succeed, and every input line reads as on. Build: gcc -shared -fPIC -o modemlines.so
 * modemlines.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <sys/ioctl.h>
#include <termios.h>

int ioctl(int fd, unsigned long request, ...)
{
	static int (*real)(int, unsigned long, void *);
	va_list ap;
	void *arg;
	int rc;
	va_start(ap, request);
	arg = va_arg(ap, void *);
	va_end(ap);
	if (!real)
		real = (int (*)(int, unsigned long, void *))dlsym(RTLD_NEXT, "ioctl");
	rc = real(fd, request, arg);
	if (rc == -1 && (errno == ENOTTY || errno == EINVAL)) {
		if (request == TIOCMGET) {
			*(int *)arg = TIOCM_CTS | TIOCM_DSR | TIOCM_CD | TIOCM_RTS | TIOCM_DTR;
			return 0;
		}
		if (request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)
			return 0;
	}
	return rc;
}
