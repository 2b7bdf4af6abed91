/* Stand-in for the FTDI D2XX driver library (FTD2XX.DLL) behind the rack sensor board; the
 * board itself is a device this machine does not have. Its pins live in a state file named by
 * the environment variable SENSOR_BOARD_STATE, holding one decimal number: bits 0 and 1 the two
 * rack switches, bit 2 the orientation switch, bits 6 and 7 the lights the program writes.
 * The board counts as plugged in while that file exists. Only the calls DalmeNo makes. */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

enum { FT_OK = 0, FT_INVALID_HANDLE = 1, FT_DEVICE_NOT_FOUND = 2, FT_IO_ERROR = 4 };
#define LIST_NUMBER_ONLY 0x80000000u
#define LIST_BY_INDEX 0x40000000u
#define OPEN_BY_DESCRIPTION 2u
#define HANDLE 1

static const char *SERIAL = "SB000001";
static const char *DESCRIPTION = "USB Serial Converter";
static int opened;

static int read_pins(unsigned char *pins)
{
    const char *path = getenv("SENSOR_BOARD_STATE");
    FILE *f;
    int v = 0;
    if (!path || !*path || !(f = fopen(path, "r")))
        return 0;
    if (fscanf(f, "%d", &v) != 1)
        v = 0;
    fclose(f);
    *pins = (unsigned char)v;
    return 1;
}

static int write_pins(unsigned char pins)
{
    FILE *f = fopen(getenv("SENSOR_BOARD_STATE"), "w");
    if (!f)
        return 0;
    fprintf(f, "%d\n", pins);
    fclose(f);
    return 1;
}

int FT_ListDevices(void *arg1, void *arg2, unsigned int flags)
{
    unsigned char pins;
    int present = read_pins(&pins);
    if (flags & LIST_NUMBER_ONLY) {
        *(int *)arg1 = present;
        return FT_OK;
    }
    if (!(flags & LIST_BY_INDEX) || !present || (int)(intptr_t)arg1 != 0)
        return FT_DEVICE_NOT_FOUND;
    strcpy((char *)arg2, (flags & OPEN_BY_DESCRIPTION) ? DESCRIPTION : SERIAL);
    return FT_OK;
}

int FT_OpenEx(const char *arg, unsigned int flags, int *handle)
{
    unsigned char pins;
    const char *want = (flags & OPEN_BY_DESCRIPTION) ? DESCRIPTION : SERIAL;
    if (!read_pins(&pins) || strcmp(arg, want) != 0)
        return FT_DEVICE_NOT_FOUND;
    opened = 1;
    *handle = HANDLE;
    return FT_OK;
}

static int check(int handle)
{
    unsigned char pins;
    if (!opened || handle != HANDLE)
        return FT_INVALID_HANDLE;
    return read_pins(&pins) ? FT_OK : FT_IO_ERROR;
}

int FT_ResetDevice(int handle) { return check(handle); }
int FT_Purge(int handle, unsigned int mask) { (void)mask; return check(handle); }
int FT_SetBaudRate(int handle, unsigned int baud) { (void)baud; return check(handle); }
int FT_SetBitMode(int handle, unsigned char mask, unsigned char mode) { (void)mask; (void)mode; return check(handle); }

int FT_GetBitMode(int handle, unsigned char *pins)
{
    int status = check(handle);
    if (status == FT_OK)
        read_pins(pins);
    return status;
}

/* The board's output pins are bits 6 and 7 (mask 192 set by the program): a written byte
 * changes those and leaves the switches as they are. */
int FT_Write(int handle, const unsigned char *buffer, unsigned int count, unsigned int *written)
{
    unsigned char pins;
    int status = check(handle);
    if (status != FT_OK)
        return status;
    read_pins(&pins);
    if (count > 0 && !write_pins((unsigned char)((pins & 0x3F) | (buffer[count - 1] & 0xC0))))
        return FT_IO_ERROR;
    *written = count;
    return FT_OK;
}

int FT_Close(int handle)
{
    if (!opened || handle != HANDLE)
        return FT_INVALID_HANDLE;
    opened = 0;
    return FT_OK;
}
