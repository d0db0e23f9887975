/*
 * Stand-in for the native COM-port utility DLL that DynaTest's NativeMethods calls
 * (dortanex_utility_get_comport, dortanex_utility_get_serial_enum); the real DLL is a Windows
 * library that can't be had. Built by DynaTest's project with gcc into libdortanex_utility.so beside
 * DynaTest.exe, the name Mono looks for.
 *
 * It lists the serial devices under /dev as COM ports: /dev/ttySi is COM(i+1), the port that
 * CommBase opens for that name, so a link /dev/ttyS9 made for the dyno stand-in shows as COM10.
 * A ttyS entry is listed when it is a link to a device that exists (a pty, /dev/ttyUSBn,
 * /dev/ttyACMn), or a device node with a UART behind it (the kernel keeps nodes for legacy ports
 * with none, type PORT_UNKNOWN). USB devices (ttyUSB, ttyACM) get their serial,
 * maker and product from sysfs; they reach a COM name through a ttyS link.
 * type1: 0 USB serial (ttyUSB), 1 USB modem class (ttyACM), 2 UART, 3 other (pty).
 */
#include <dirent.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <linux/serial.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <sys/stat.h>
#include <unistd.h>

#define FIELD 256

typedef struct {
    char id[FIELD];
    char description[FIELD];
    char serial[FIELD];
    char manufacturer[FIELD];
    int type1;
} DORTANEX_COM_PORTS;

typedef struct {
    char item[FIELD];
} DORTANEX_COM_SERIAL;

/* Reads attribute attr of the USB device above tty (e.g. "ttyUSB0") from sysfs into out. */
static void usb_attr(const char *tty, const char *attr, char *out)
{
    char dir[PATH_MAX], path[PATH_MAX + 32];
    out[0] = '\0';
    snprintf(path, sizeof path, "/sys/class/tty/%s/device", tty);
    if (!realpath(path, dir))
        return;
    for (int up = 0; up < 4; up++) {
        snprintf(path, sizeof path, "%s/%s", dir, attr);
        FILE *f = fopen(path, "r");
        if (f) {
            if (fgets(out, FIELD, f))
                out[strcspn(out, "\n")] = '\0';
            fclose(f);
            return;
        }
        char *slash = strrchr(dir, '/');
        if (!slash || slash == dir)
            return;
        *slash = '\0';
    }
}

/* A ttyS device node counts only when a UART is behind it: its sysfs type, or where sysfs has
   none, TIOCGSERIAL on the opened port, is not PORT_UNKNOWN. A port another program holds
   exclusively (EBUSY) is there. */
static int uart_present(int index, const char *path)
{
    char attr[64];
    int type = PORT_UNKNOWN;
    snprintf(attr, sizeof attr, "/sys/class/tty/ttyS%d/type", index);
    FILE *f = fopen(attr, "r");
    if (f) {
        int read = fscanf(f, "%d", &type);
        fclose(f);
        return read == 1 && type != PORT_UNKNOWN;
    }
    struct serial_struct info;
    int fd = open(path, O_RDWR | O_NOCTTY | O_NONBLOCK);
    if (fd < 0)
        return errno == EBUSY;
    int ok = ioctl(fd, TIOCGSERIAL, &info) != 0 || info.type != PORT_UNKNOWN;
    close(fd);
    return ok;
}

/* Fills port for /dev/ttyS<index>; returns 0 when nothing usable is there. */
static int describe(int index, DORTANEX_COM_PORTS *port)
{
    char path[64], target[PATH_MAX];
    struct stat link, dev;
    snprintf(path, sizeof path, "/dev/ttyS%d", index);
    if (lstat(path, &link) != 0 || stat(path, &dev) != 0 || !S_ISCHR(dev.st_mode))
        return 0;
    if (!S_ISLNK(link.st_mode) && !uart_present(index, path))
        return 0;
    if (!realpath(path, target))
        return 0;
    const char *name = strrchr(target, '/') + 1;

    memset(port, 0, sizeof *port);
    snprintf(port->id, FIELD, "COM%d", index + 1);
    snprintf(port->description, FIELD, "%.255s", target);
    if (strncmp(name, "ttyUSB", 6) == 0 || strncmp(name, "ttyACM", 6) == 0) {
        port->type1 = name[3] == 'U' ? 0 : 1;
        usb_attr(name, "serial", port->serial);
        usb_attr(name, "manufacturer", port->manufacturer);
        char product[FIELD];
        usb_attr(name, "product", product);
        if (product[0])
            snprintf(port->description, FIELD, "%s", product);
    } else {
        port->type1 = strncmp(name, "ttyS", 4) == 0 ? 2 : 3;
    }
    return 1;
}

static int by_number(const void *a, const void *b)
{
    return *(const int *)a - *(const int *)b;
}

/* Fills up to count entries of ports, lowest COM number first; returns how many it filled. */
int dortanex_utility_get_comport(DORTANEX_COM_PORTS *ports, int count)
{
    int numbers[1024], found = 0, filled = 0;
    DIR *dev = opendir("/dev");
    struct dirent *entry;
    if (!dev)
        return 0;
    while ((entry = readdir(dev)) != NULL && found < 1024) {
        char *end;
        if (strncmp(entry->d_name, "ttyS", 4) != 0 || entry->d_name[4] == '\0')
            continue;
        long n = strtol(entry->d_name + 4, &end, 10);
        if (*end == '\0')
            numbers[found++] = (int)n;
    }
    closedir(dev);
    qsort(numbers, found, sizeof numbers[0], by_number);
    for (int i = 0; i < found && filled < count; i++)
        if (describe(numbers[i], &ports[filled]))
            filled++;
    return filled;
}

/* Returns how many USB serial devices now present carry the given serial number. */
int dortanex_utility_get_serial_enum(DORTANEX_COM_SERIAL *wanted)
{
    int matches = 0;
    char serial[FIELD];
    DIR *dev = opendir("/dev");
    struct dirent *entry;
    if (!dev || wanted->item[0] == '\0') {
        if (dev)
            closedir(dev);
        return 0;
    }
    while ((entry = readdir(dev)) != NULL) {
        if (strncmp(entry->d_name, "ttyUSB", 6) != 0 && strncmp(entry->d_name, "ttyACM", 6) != 0)
            continue;
        usb_attr(entry->d_name, "serial", serial);
        if (strncmp(serial, wanted->item, FIELD) == 0)
            matches++;
    }
    closedir(dev);
    return matches;
}
