/* Stand-in for a serial port's driver on a pseudo-terminal: an LD_PRELOAD shim for Mono's SerialPort.
 * A pty has no modem lines, so TIOCMGET/TIOCMSET/TIOCMBIS/TIOCMBIC keep DTR and RTS per descriptor (CTS, DSR and CD
 * read as on), TIOCGSERIAL/TIOCSSERIAL are answered, and line settings the pty refuses are accepted. Each DTR change
 * (and the drop when the port is closed) is written as '1' or '0' to the FIFO $SERIALSHIM_DIR/<pts number>.dtr
 * (default /tmp/serialshim), where the device stand-in listens.
 * Build: gcc -shared -fPIC -O2 -o libserialshim.so serialshim.c -ldl */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <sys/syscall.h>
#include <sys/sysmacros.h>
#include <termios.h>
#include <unistd.h>
#include <linux/serial.h>

#define MAXFD 4096
static int lines[MAXFD];

static int pts(int fd)
{
	struct stat s;
	if (fd < 0 || fd >= MAXFD || fstat(fd, &s) != 0 || !S_ISCHR(s.st_mode)) return -1;
	unsigned m = major(s.st_rdev);
	return m >= 136 && m <= 143 ? (int)((m - 136) * 256 + minor(s.st_rdev)) : -1;
}

static void setlines(int fd, int n, int v)
{
	if ((v ^ lines[fd]) & TIOCM_DTR)
	{
		char path[512];
		const char *dir = getenv("SERIALSHIM_DIR");
		snprintf(path, sizeof path, "%s/%d.dtr", dir ? dir : "/tmp/serialshim", n);
		int f = open(path, O_WRONLY | O_NONBLOCK);
		if (f >= 0)
		{
			if (write(f, v & TIOCM_DTR ? "1" : "0", 1) < 0) { }
			syscall(SYS_close, f);  /* close without passing through the wrapper below */
		}
	}
	lines[fd] = v & (TIOCM_DTR | TIOCM_RTS);
}

int ioctl(int fd, unsigned long req, ...)
{
	static int (*real)(int, unsigned long, ...);
	va_list ap;
	va_start(ap, req);
	void *arg = va_arg(ap, void *);
	va_end(ap);
	if (!real) real = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
	int n, *v = arg;
	if ((req == TIOCMGET || req == TIOCMSET || req == TIOCMBIS || req == TIOCMBIC || req == TIOCGSERIAL ||
		req == TIOCSSERIAL) && (n = pts(fd)) >= 0)
	{
		switch (req)
		{
		case TIOCMGET: *v = lines[fd] | TIOCM_CTS | TIOCM_DSR | TIOCM_CAR; break;
		case TIOCMSET: setlines(fd, n, *v); break;
		case TIOCMBIS: setlines(fd, n, lines[fd] | *v); break;
		case TIOCMBIC: setlines(fd, n, lines[fd] & ~*v); break;
		case TIOCGSERIAL:
			memset(arg, 0, sizeof(struct serial_struct));
			((struct serial_struct *)arg)->baud_base = 24000000;
			break;
		}
		return 0;
	}
	return real(fd, req, arg);
}

int tcsetattr(int fd, int act, const struct termios *t)
{
	static int (*real)(int, int, const struct termios *);
	if (!real) real = (int (*)(int, int, const struct termios *))dlsym(RTLD_NEXT, "tcsetattr");
	int r = real(fd, act, t);
	return r != 0 && pts(fd) >= 0 ? 0 : r;
}

int close(int fd)
{
	static int (*real)(int);
	if (!real) real = (int (*)(int))dlsym(RTLD_NEXT, "close");
	if (fd >= 0 && fd < MAXFD && lines[fd])
	{
		int n = pts(fd);
		if (n >= 0) setlines(fd, n, 0);
		lines[fd] = 0;
	}
	return real(fd);
}
