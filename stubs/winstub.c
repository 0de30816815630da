/* Stand-in for the host under Mono, part of the modem stand-in (see README):
 * - preloaded into the program (LD_PRELOAD), it answers the modem-line ioctls (DTR, RTS, ...)
 *   that Mono's SerialPort sends and that a pty refuses;
 * - mapped in for kernel32 and user32 by DorbeTia.dll.config, it answers the Windows calls of
 *   FrmTerminal.CapsLock: no Windows platform, no key state, no key events. */
#define _GNU_SOURCE
#include <stdarg.h>
#include <sys/ioctl.h>
#include <sys/syscall.h>
#include <unistd.h>

int ioctl(int fd, unsigned long request, ...)
{
    va_list ap;
    va_start(ap, request);
    void *arg = va_arg(ap, void *);
    va_end(ap);
    long r = syscall(SYS_ioctl, fd, request, arg);
    if (r < 0 && (request == TIOCMGET || request == TIOCMSET || request == TIOCMBIS || request == TIOCMBIC)) {
        if (request == TIOCMGET)
            *(int *)arg = TIOCM_DTR | TIOCM_RTS | TIOCM_CTS | TIOCM_DSR | TIOCM_CD;
        return 0;
    }
    return (int)r;
}

/* OSVERSIONINFO: size, major, minor, build, platform id; platform 0 is neither 9x nor NT. */
int GetVersionExA(int *info)
{
    info[1] = info[2] = info[3] = info[4] = 0;
    return 1;
}

int GetKeyboardState(unsigned char *keys) { (void)keys; return 1; }
int SetKeyboardState(unsigned char *keys) { (void)keys; return 1; }
void keybd_event(unsigned char vk, unsigned char scan, int flags, int extra) { (void)vk; (void)scan; (void)flags; (void)extra; }
