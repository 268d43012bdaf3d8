/* Stand-in for FTDI's D2XX driver (FTD2XX.DLL): no USB device is here. It offers only the
 * functions the program calls, and its one "device" is a TCP connection to the ULTRA module
 * stand-in on 127.0.0.1, at the port in ULTRA_MODULE_PORT (10001 when unset). */
#include <arpa/inet.h>
#include <netinet/in.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <sys/ioctl.h>
#include <sys/socket.h>
#include <unistd.h>

#define FT_OK 0
#define FT_INVALID_HANDLE 1
#define FT_DEVICE_NOT_FOUND 2
#define FT_DEVICE_NOT_OPENED 3
#define FT_IO_ERROR 4
#define FT_LIST_BY_NUMBER_ONLY 0x80000000u
#define FT_LIST_BY_INDEX 0x40000000u

static const char description[] = "ULTRA USB (stand-in)";
static int device_fd = -1;     /* the open connection, -1 when closed */
static int device_handle = 0;  /* the handle given out for it; each open gives a new one */

static int connect_module(void)
{
    const char *port = getenv("ULTRA_MODULE_PORT");
    struct sockaddr_in address = { 0 };
    int fd = socket(AF_INET, SOCK_STREAM, 0);

    address.sin_family = AF_INET;
    address.sin_port = htons(port ? atoi(port) : 10001);
    address.sin_addr.s_addr = htonl(INADDR_LOOPBACK);
    if (fd >= 0 && connect(fd, (struct sockaddr *)&address, sizeof address) != 0) {
        close(fd);
        fd = -1;
    }
    return fd;
}

/* The number of devices: 1 while the module answers a connect. */
static unsigned count_devices(void)
{
    int fd = connect_module();

    if (fd < 0)
        return 0;
    close(fd);
    return 1;
}

int FT_ListDevices(void *arg1, char *arg2, unsigned flags)
{
    unsigned count = count_devices();

    if (flags & FT_LIST_BY_NUMBER_ONLY) {
        *(uint32_t *)arg1 = count;
        return FT_OK;
    }
    if ((flags & FT_LIST_BY_INDEX) && (uint32_t)(uintptr_t)arg1 < count) {
        strcpy(arg2, description);
        return FT_OK;
    }
    return FT_DEVICE_NOT_FOUND;
}

static int is_open(int32_t handle)
{
    return device_fd >= 0 && handle == device_handle;
}

/* The bytes waiting; fails once the handle is closed, or the module has closed the connection
 * and nothing is left to read. */
int FT_GetStatus(int32_t handle, uint32_t *rx_bytes, uint32_t *tx_bytes, uint32_t *events)
{
    char byte;
    int waiting = 0;

    if (!is_open(handle))
        return FT_INVALID_HANDLE;
    if (recv(device_fd, &byte, 1, MSG_PEEK | MSG_DONTWAIT) == 0 || ioctl(device_fd, FIONREAD, &waiting) != 0)
        return FT_IO_ERROR;
    *rx_bytes = waiting;
    *tx_bytes = 0;
    *events = 0;
    return FT_OK;
}

int FT_OpenEx(char *arg1, unsigned flags, int32_t *handle)
{
    uint32_t waiting;

    (void)arg1;
    (void)flags;
    /* Open already, unless the module has gone since: then it is opened anew, as a device
     * plugged in again. */
    if (device_fd >= 0 && FT_GetStatus(device_handle, &waiting, &waiting, &waiting) == FT_OK)
        return FT_DEVICE_NOT_OPENED;
    if (device_fd >= 0)
        close(device_fd);
    device_fd = connect_module();
    if (device_fd < 0)
        return FT_DEVICE_NOT_FOUND;
    *handle = ++device_handle;
    return FT_OK;
}

int FT_Close(int32_t handle)
{
    if (!is_open(handle))
        return FT_INVALID_HANDLE;
    close(device_fd);
    device_fd = -1;
    return FT_OK;
}

int FT_SetBaudRate(int32_t handle, uint32_t baud_rate)
{
    (void)baud_rate;
    return is_open(handle) ? FT_OK : FT_INVALID_HANDLE;
}

int FT_SetFlowControl(int32_t handle, uint16_t flow_control, unsigned char xon, unsigned char xoff)
{
    (void)flow_control;
    (void)xon;
    (void)xoff;
    return is_open(handle) ? FT_OK : FT_INVALID_HANDLE;
}

int FT_Read(int32_t handle, char *buffer, uint32_t size, uint32_t *returned)
{
    ssize_t got;

    if (!is_open(handle))
        return FT_INVALID_HANDLE;
    got = recv(device_fd, buffer, size, 0);
    if (got < 0)
        return FT_IO_ERROR;
    *returned = got;
    return FT_OK;
}

int FT_Write(int32_t handle, const char *buffer, uint32_t size, uint32_t *written)
{
    ssize_t sent;

    if (!is_open(handle))
        return FT_INVALID_HANDLE;
    sent = send(device_fd, buffer, size, MSG_NOSIGNAL);
    if (sent < 0)
        return FT_IO_ERROR;
    *written = sent;
    return FT_OK;
}
