/*
 * Stand-in for the modem lines of the serial ports' cables (devices), loaded with LD_PRELOAD.
 * The program's ports are socat pseudo-terminals, which refuse the modem-line ioctls that Mono's
 * SerialPort makes (TIOCMGET, TIOCMSET, TIOCMBIS, TIOCMBIC). This answers them for ptys, keeps
 * each pty's line state, and prints every change of a line to standard error.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <stdarg.h>
#include <stdio.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <unistd.h>

#define MAX_PORTS 32

static struct { dev_t device; int lines; } ports[MAX_PORTS];
static int port_count;

static int *lines_of(int fd)
{
    struct stat st;

    if (fstat(fd, &st) != 0)
        return NULL;
    for (int i = 0; i < port_count; i++)
        if (ports[i].device == st.st_rdev)
            return &ports[i].lines;
    if (port_count == MAX_PORTS)
        return NULL;
    ports[port_count].device = st.st_rdev;
    ports[port_count].lines = 0;
    return &ports[port_count++].lines;
}

static void print_changes(int fd, int before, int after)
{
    static const struct { int bit; const char *name; } names[] = {
        {TIOCM_DTR, "DTR"}, {TIOCM_RTS, "RTS"}, {TIOCM_CTS, "CTS"}, {TIOCM_DSR, "DSR"}};
    char path[64] = "?";

    if (ttyname_r(fd, path, sizeof path) != 0)
        path[0] = '?', path[1] = '\0';
    for (unsigned i = 0; i < sizeof names / sizeof names[0]; i++)
        if ((before ^ after) & names[i].bit)
            fprintf(stderr, "ptyshim: %s %s %s\n", path, names[i].name, after & names[i].bit ? "on" : "off");
}

int ioctl(int fd, unsigned long request, ...)
{
    static int (*real_ioctl)(int, unsigned long, ...);
    va_list args;
    void *arg;
    int result, *lines, before;

    va_start(args, request);
    arg = va_arg(args, void *);
    va_end(args);
    if (real_ioctl == NULL)
        real_ioctl = (int (*)(int, unsigned long, ...))dlsym(RTLD_NEXT, "ioctl");
    result = real_ioctl(fd, request, arg);
    if (result == 0 || (errno != ENOTTY && errno != EINVAL) || !isatty(fd))
        return result;
    if (request != TIOCMGET && request != TIOCMSET && request != TIOCMBIS && request != TIOCMBIC)
        return result;
    if ((lines = lines_of(fd)) == NULL)
        return result;
    before = *lines;
    if (request == TIOCMGET)
        *(int *)arg = *lines;
    else if (request == TIOCMSET)
        *lines = *(int *)arg;
    else if (request == TIOCMBIS)
        *lines |= *(int *)arg;
    else
        *lines &= ~*(int *)arg;
    print_changes(fd, before, *lines);
    errno = 0;
    return 0;
}
