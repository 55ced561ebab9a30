/*
 * Stand-in for the WaverAD device behind FTDI's D2XX driver (FTD2XX.DLL), neither of which can be
 * had here. It exports the D2XX entry points that src/FTD2XX.vb declares and plays one WaverAD
 * device on them: listing and opening, the two-byte command protocol of Send_Doppelbyte (command
 * byte while RTS is set, parameter byte while it is cleared, each byte echoed, executed when RTS
 * is set again), page memory, registers, play address and run state. Build:
 *   gcc -shared -fPIC -o libFTD2XX.DLL.so ftd2xx.c -lpthread
 * The firmware code it answers to the initialisation is 1 (trial ended); only a test's own call of
 * WaverAD_SetFirmwareCode changes it. WaverAD_PageByte, WaverAD_Register and WaverAD_UserData let
 * a test read back what the device holds.
 */
#include <pthread.h>
#include <stdint.h>
#include <string.h>

typedef uint32_t DWORD;
typedef int32_t FT_STATUS;
typedef void *FT_HANDLE;

enum { FT_OK = 0, FT_INVALID_HANDLE = 1, FT_DEVICE_NOT_FOUND = 2, FT_DEVICE_NOT_OPENED = 3 };
enum { IDLE, EXECUTING, WAITING_TRIGGER };

#define PAGE_BYTES 16384
#define QUEUE_SIZE 256
#define USER_LOG 64

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int firmware_code = 1;
static int is_open, rts, have_command, have_parameter, data_write_next;
static unsigned char command, parameter;
static unsigned char queue[QUEUE_SIZE];
static int queue_head, queue_count;
static unsigned char pages[8][PAGE_BYTES];
static int registers[16] = { -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1, -1 };
static unsigned char user_data[USER_LOG];
static int user_count;
static int page, address, run_state;

static void push(unsigned char b)
{
    if (queue_count < QUEUE_SIZE) {
        queue[(queue_head + queue_count) % QUEUE_SIZE] = b;
        queue_count++;
    }
}

static void execute(unsigned char cmd, unsigned char par)
{
    int i;
    if (cmd < 16)
        registers[cmd] = par;
    switch (cmd) {
    case 2: /* start: step moves on by one, single plays through, else runs until stopped */
        if (registers[1] >= 0 && (registers[1] & 0x40))
            address = (address + 1) % 8192;
        else if (registers[1] >= 0 && (registers[1] & 0x20)) {
            address = 8191;
            run_state = IDLE;
        } else
            run_state = EXECUTING;
        break;
    case 3: run_state = WAITING_TRIGGER; break;
    case 4: run_state = IDLE; break;
    case 5: address = 0; break;
    case 6: page = (par >> 4) & 7; break;
    case 12: user_data[user_count++ % USER_LOG] = par; break;
    case 13:
        push(address & 0xFF);
        push((unsigned char)((page << 5) | ((address >> 8) & 0x1F)));
        break;
    case 14: data_write_next = 1; break;
    case 15: memset(pages[page], 128, PAGE_BYTES); break;
    case 0x59:
        if (par == 0xA6) {
            push((unsigned char)firmware_code);
            /* a lock code (0 or 1) comes alone: the program reads no more after it */
            for (i = 0; firmware_code > 1 && i < 15; i++)
                push((unsigned char)i);
        }
        break;
    }
}

FT_STATUS FT_ListDevices(void *pArg1, void *pArg2, DWORD Flags)
{
    FT_STATUS status = FT_OK;
    pthread_mutex_lock(&lock);
    if (Flags & 0x80000000u) {
        *(DWORD *)pArg1 = 1;
    } else if (Flags & 0x40000000u) {
        if ((int)(intptr_t)pArg1 != 0)
            status = FT_DEVICE_NOT_FOUND;
        else if (is_open)
            status = FT_DEVICE_NOT_OPENED; /* an open device is not listed again */
        else
            strcpy((char *)pArg2, (Flags & 3) == 1 ? "WAD00001" : "WaverAD");
    } else
        status = FT_DEVICE_NOT_FOUND;
    pthread_mutex_unlock(&lock);
    return status;
}

FT_STATUS FT_OpenEx(void *pArg1, DWORD Flags, FT_HANDLE *pHandle)
{
    if (Flags != 2 || strcmp((const char *)pArg1, "WaverAD") != 0)
        return FT_DEVICE_NOT_FOUND;
    pthread_mutex_lock(&lock);
    is_open = 1;
    rts = have_command = have_parameter = data_write_next = 0;
    queue_count = 0;
    run_state = IDLE;
    pthread_mutex_unlock(&lock);
    *pHandle = (FT_HANDLE)1;
    return FT_OK;
}

FT_STATUS FT_Close(FT_HANDLE h)
{
    if (!is_open || h == 0)
        return FT_INVALID_HANDLE;
    is_open = 0;
    return FT_OK;
}

FT_STATUS FT_ResetDevice(FT_HANDLE h) { return h ? FT_OK : FT_INVALID_HANDLE; }
FT_STATUS FT_SetBaudRate(FT_HANDLE h, DWORD baud) { (void)baud; return h ? FT_OK : FT_INVALID_HANDLE; }

FT_STATUS FT_SetDataCharacteristics(FT_HANDLE h, unsigned char bits, unsigned char stop, unsigned char parity)
{
    (void)bits; (void)stop; (void)parity;
    return h ? FT_OK : FT_INVALID_HANDLE;
}

FT_STATUS FT_Purge(FT_HANDLE h, DWORD mask)
{
    pthread_mutex_lock(&lock);
    if (mask & 1)
        queue_count = 0;
    pthread_mutex_unlock(&lock);
    return h ? FT_OK : FT_INVALID_HANDLE;
}

FT_STATUS FT_GetModemStatus(FT_HANDLE h, DWORD *status)
{
    pthread_mutex_lock(&lock);
    *status = (run_state == EXECUTING ? 0x40 : 0) | (run_state == WAITING_TRIGGER ? 0x20 : 0);
    pthread_mutex_unlock(&lock);
    return h ? FT_OK : FT_INVALID_HANDLE;
}

FT_STATUS FT_GetQueueStatus(FT_HANDLE h, DWORD *rx_bytes)
{
    pthread_mutex_lock(&lock);
    *rx_bytes = (DWORD)queue_count;
    pthread_mutex_unlock(&lock);
    return h ? FT_OK : FT_INVALID_HANDLE;
}

FT_STATUS FT_SetRts(FT_HANDLE h)
{
    pthread_mutex_lock(&lock);
    rts = 1;
    if (have_command && have_parameter) {
        have_command = have_parameter = 0;
        execute(command, parameter);
    }
    pthread_mutex_unlock(&lock);
    return h ? FT_OK : FT_INVALID_HANDLE;
}

FT_STATUS FT_ClrRts(FT_HANDLE h)
{
    pthread_mutex_lock(&lock);
    rts = 0;
    pthread_mutex_unlock(&lock);
    return h ? FT_OK : FT_INVALID_HANDLE;
}

FT_STATUS FT_Write(FT_HANDLE h, unsigned char *buffer, DWORD count, DWORD *written)
{
    DWORD i;
    if (!is_open || h == 0)
        return FT_INVALID_HANDLE;
    pthread_mutex_lock(&lock);
    if (data_write_next && count > 1) {
        /* after command 14 the page's data bytes arrive in one write, without echo */
        memcpy(pages[page], buffer, count < PAGE_BYTES ? count : PAGE_BYTES);
        data_write_next = 0;
    } else {
        for (i = 0; i < count; i++) {
            if (rts) {
                command = buffer[i];
                have_command = 1;
                have_parameter = 0;
            } else {
                parameter = buffer[i];
                have_parameter = 1;
            }
            push(buffer[i]);
        }
    }
    pthread_mutex_unlock(&lock);
    *written = count;
    return FT_OK;
}

FT_STATUS FT_Read(FT_HANDLE h, unsigned char *buffer, DWORD count, DWORD *returned)
{
    DWORD n = 0;
    if (!is_open || h == 0)
        return FT_INVALID_HANDLE;
    pthread_mutex_lock(&lock);
    while (n < count && queue_count > 0) {
        buffer[n++] = queue[queue_head];
        queue_head = (queue_head + 1) % QUEUE_SIZE;
        queue_count--;
    }
    pthread_mutex_unlock(&lock);
    *returned = n;
    return FT_OK;
}

/* For tests only: the firmware code that the next initialisation answers. */
void WaverAD_SetFirmwareCode(int code) { firmware_code = code; }

/* For tests only: byte index (0..16383) of page memory. */
int WaverAD_PageByte(int p, int index) { return pages[p & 7][index % PAGE_BYTES]; }

/* For tests only: the last parameter of a command below 16, or -1 if never sent. */
int WaverAD_Register(int cmd) { return registers[cmd & 15]; }

/* For tests only: a command-12 byte, 0 being the last received, 1 the one before. */
int WaverAD_UserData(int back) { return user_count > back ? user_data[(user_count - 1 - back) % USER_LOG] : -1; }
