/*
 * siusbxp.c - a STAND-IN for Silicon Labs' USBXpress driver library (SiUSBXp_LIB.dll), NOT the
 * real one. It gives 002_OscilinkCE/src/Cp210xUsbDriver.vb (DllImport Si_DllName) the functions
 * the link library calls, returning the SI_ codes declared there. Mono loads it as
 * libSiUSBXp_LIB.so.
 *
 * The one "CP210x device" is the pseudo-terminal linked as USB1 in the current folder (the
 * program's folder), made by socat for the device stand-in as COM1 is:
 *     socat pty,raw,echo=0,link=USB1 EXEC:'mono Device.exe'
 * It is present while that link exists. Handles are the file descriptors (Integer in the VB
 * declarations). Timeouts are in ms; a read timeout of 0 (what the link library sets) returns at
 * once with what has arrived; a write waits until every byte is taken, at most the write timeout
 * when that is not 0.
 *
 * Build: gcc -shared -fPIC -o libSiUSBXp_LIB.so siusbxp.c
 */
#define _DEFAULT_SOURCE
#include <errno.h>
#include <fcntl.h>
#include <poll.h>
#include <sys/ioctl.h>
#include <termios.h>
#include <time.h>
#include <unistd.h>

#define SI_SUCCESS 0x00
#define SI_DEVICE_NOT_FOUND 0xFF
#define SI_INVALID_HANDLE 0x01
#define SI_READ_ERROR 0x02
#define SI_WRITE_ERROR 0x04
#define SI_INVALID_BUFFER 0x06
#define SI_INVALID_REQUEST_LENGTH 0x07
#define SI_DEVICE_IO_FAILED 0x08
#define SI_INVALID_BAUDRATE 0x09
#define SI_QUEUE_READY 0x02
#define SI_MAX_READ_SIZE 0x10000
#define LINK "USB1"
#define EXPORT __attribute__((visibility("default")))

static int dev_fd = -1;
static unsigned int read_timeout, write_timeout;

static long now_ms(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000L + t.tv_nsec / 1000000L;
}

/* ms left until deadline, for poll; -1 (wait without limit) when there is no timeout */
static int left_ms(unsigned int timeout, long start)
{
    long left;
    if (timeout == 0)
        return -1;
    left = start + (long)timeout - now_ms();
    return left > 0 ? (int)left : 0;
}

EXPORT int SI_GetNumDevices(unsigned int *num)
{
    if (!num)
        return SI_INVALID_BUFFER;
    *num = access(LINK, F_OK) == 0 ? 1 : 0;
    return *num ? SI_SUCCESS : SI_DEVICE_NOT_FOUND;
}

EXPORT int SI_Open(unsigned int device, int *handle)
{
    struct termios tio;
    int fd;
    if (!handle)
        return SI_INVALID_BUFFER;
    if (device != 0 || dev_fd >= 0)
        return SI_DEVICE_NOT_FOUND;
    fd = open(LINK, O_RDWR | O_NOCTTY | O_NONBLOCK);
    if (fd < 0)
        return SI_DEVICE_NOT_FOUND;
    if (tcgetattr(fd, &tio) == 0) {
        cfmakeraw(&tio);
        cfsetspeed(&tio, B9600);
        tcsetattr(fd, TCSANOW, &tio);
    }
    dev_fd = fd;
    *handle = fd;
    return SI_SUCCESS;
}

EXPORT int SI_Close(int handle)
{
    if (handle != dev_fd || dev_fd < 0)
        return SI_INVALID_HANDLE;
    close(dev_fd);
    dev_fd = -1;
    return SI_SUCCESS;
}

EXPORT int SI_SetTimeouts(unsigned int readTimeout, unsigned int writeTimeout)
{
    read_timeout = readTimeout;
    write_timeout = writeTimeout;
    return SI_SUCCESS;
}

EXPORT int SI_SetBaudRate(int handle, unsigned int baud)
{
    static const struct { unsigned int baud; speed_t code; } rates[] = {
        { 300, B300 }, { 600, B600 }, { 1200, B1200 }, { 2400, B2400 }, { 4800, B4800 },
        { 9600, B9600 }, { 19200, B19200 }, { 38400, B38400 }, { 57600, B57600 },
        { 115200, B115200 }, { 230400, B230400 }, { 460800, B460800 }, { 921600, B921600 } };
    struct termios tio;
    unsigned int i;
    if (handle != dev_fd || dev_fd < 0)
        return SI_INVALID_HANDLE;
    for (i = 0; i < sizeof rates / sizeof rates[0] && rates[i].baud != baud; i++)
        ;
    if (i == sizeof rates / sizeof rates[0])
        return SI_INVALID_BAUDRATE;
    if (tcgetattr(dev_fd, &tio) != 0 || cfsetspeed(&tio, rates[i].code) != 0 ||
        tcsetattr(dev_fd, TCSANOW, &tio) != 0)
        return SI_DEVICE_IO_FAILED;
    return SI_SUCCESS;
}

/* bits 15-8 word length (5..8), 7-4 parity (0 none, 1 odd, 2 even), 3-0 stop bits (0 one, 2 two) */
EXPORT int SI_SetLineControl(int handle, unsigned short lineControl)
{
    static const tcflag_t sizes[] = { CS5, CS6, CS7, CS8 };
    unsigned int bits = lineControl >> 8, parity = (lineControl >> 4) & 15, stop = lineControl & 15;
    struct termios tio;
    if (handle != dev_fd || dev_fd < 0)
        return SI_INVALID_HANDLE;
    if (bits < 5 || bits > 8 || parity > 2 || (stop != 0 && stop != 2))
        return SI_DEVICE_IO_FAILED;
    if (tcgetattr(dev_fd, &tio) != 0)
        return SI_DEVICE_IO_FAILED;
    tio.c_cflag &= ~(CSIZE | PARENB | PARODD | CSTOPB);
    tio.c_cflag |= sizes[bits - 5] | (parity ? PARENB : 0) | (parity == 1 ? PARODD : 0) |
                   (stop == 2 ? CSTOPB : 0);
    return tcsetattr(dev_fd, TCSANOW, &tio) == 0 ? SI_SUCCESS : SI_DEVICE_IO_FAILED;
}

/* A pseudo-terminal has no modem lines and the line is raw (no XON/XOFF): nothing to set. */
EXPORT int SI_SetFlowControl(int handle, unsigned char cts, unsigned char rts, unsigned char dtr,
                             unsigned char dsr, unsigned char dcd, unsigned char xonXoff)
{
    (void)cts; (void)rts; (void)dtr; (void)dsr; (void)dcd; (void)xonXoff;
    return handle == dev_fd && dev_fd >= 0 ? SI_SUCCESS : SI_INVALID_HANDLE;
}

EXPORT int SI_CheckRXQueue(int handle, unsigned int *numBytes, unsigned int *queueStatus)
{
    int n = 0;
    if (handle != dev_fd || dev_fd < 0)
        return SI_INVALID_HANDLE;
    if (!numBytes || !queueStatus)
        return SI_INVALID_BUFFER;
    if (ioctl(dev_fd, FIONREAD, &n) != 0)
        return SI_DEVICE_IO_FAILED;
    *numBytes = (unsigned int)n;
    *queueStatus = n > 0 ? SI_QUEUE_READY : 0;
    return SI_SUCCESS;
}

EXPORT int SI_Read(int handle, unsigned char *buffer, unsigned int toRead, unsigned int *returned)
{
    struct pollfd p = { 0, POLLIN, 0 };
    unsigned int got = 0;
    long start = now_ms();
    if (handle != dev_fd || dev_fd < 0)
        return SI_INVALID_HANDLE;
    if (!buffer || !returned)
        return SI_INVALID_BUFFER;
    if (toRead == 0 || toRead > SI_MAX_READ_SIZE)
        return SI_INVALID_REQUEST_LENGTH;
    p.fd = dev_fd;
    while (got < toRead) {
        ssize_t n = read(dev_fd, buffer + got, toRead - got);
        if (n > 0) {
            got += (unsigned int)n;
            continue;
        }
        if (n < 0 && errno != EAGAIN && errno != EINTR) {
            *returned = got;
            return SI_READ_ERROR;
        }
        if (read_timeout == 0 || left_ms(read_timeout, start) == 0 || poll(&p, 1, left_ms(read_timeout, start)) <= 0)
            break;
    }
    *returned = got;
    return SI_SUCCESS;
}

EXPORT int SI_Write(int handle, const unsigned char *buffer, unsigned int toWrite, unsigned int *written)
{
    struct pollfd p = { 0, POLLOUT, 0 };
    unsigned int done = 0;
    long start = now_ms();
    if (handle != dev_fd || dev_fd < 0)
        return SI_INVALID_HANDLE;
    if (!buffer || !written)
        return SI_INVALID_BUFFER;
    p.fd = dev_fd;
    while (done < toWrite) {
        ssize_t n = write(dev_fd, buffer + done, toWrite - done);
        if (n > 0) {
            done += (unsigned int)n;
            continue;
        }
        if ((n < 0 && errno != EAGAIN && errno != EINTR) ||
            (write_timeout != 0 && left_ms(write_timeout, start) == 0) ||
            poll(&p, 1, left_ms(write_timeout, start)) < 0)
            break;
    }
    *written = done;
    return done == toWrite ? SI_SUCCESS : SI_WRITE_ERROR;
}
