/* Stand-in for the SiLabs driver DLLs SiUSBXp.dll and CP210xManufacturing.dll (not on this
 * machine): the functions usbSiLabs.vb declares and calls, over the stand-in camera in camera.c.
 * Built once as libSiUSBXp.so; libCP210xManufacturing.so is a link to it, so both names share
 * one camera. Handles are 32-bit ints; only the handle of the last open is valid.
 * Return codes: 0 success, 0x01 invalid handle, 0x09 invalid baud rate, 0xFF device not found. */
#include <pthread.h>
#include <stdint.h>
#include <string.h>
#include "camera.h"

#define OK 0
#define INVALID_HANDLE 0x01
#define INVALID_BAUDRATE 0x09
#define NOT_FOUND 0xFF

typedef struct {
    uint16_t BaudGen;
    uint16_t Timer0Reload;
    uint8_t Prescaler;
    int32_t BaudRate;
} baud_config;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static int handle, is_open, next_handle = 0x100;
static long baud = 9600;
static baud_config table[32];

/* CP2102 baud table, fastest first; entry 31 is the 300 baud entry */
static void table_init(void)
{
    static const int32_t rates[32] = {921600, 576000, 500000, 460800, 256000, 250000, 230400, 153600,
        128000, 115200, 76800, 64000, 57600, 56000, 51200, 38400, 28800, 19200, 16000, 14400, 9600,
        7200, 4800, 4000, 2400, 1800, 1200, 600, 300, 300, 300, 300};
    if (table[0].BaudRate) return;
    for (int i = 0; i < 32; i++) {
        int pre = 24000000 / rates[i] < 65536 ? 1 : 4;
        table[i].BaudRate = rates[i];
        table[i].Prescaler = (uint8_t)pre;
        table[i].BaudGen = (uint16_t)(65536 - 24000000 / pre / rates[i]);
        table[i].Timer0Reload = (uint16_t)(65536 - rates[i] / 10);
    }
}

/* the rate the bridge really runs at: a request of 300 takes table entry 31 */
static long effective_baud(void) { return baud == 300 ? table[31].BaudRate : baud; }

static int valid(int h) { return is_open && h == handle; }

#define LOCKED(expr) do { pthread_mutex_lock(&lock); int r_ = (expr); pthread_mutex_unlock(&lock); return r_; } while (0)

static int do_open(int index, int32_t *h)
{
    if (!cam_present() || index != 0) return NOT_FOUND;
    table_init();
    handle = *h = next_handle++;
    is_open = 1;
    baud = 9600;
    cam_open();
    return OK;
}

static int do_close(int h)
{
    if (!valid(h)) return INVALID_HANDLE;
    is_open = 0;
    return OK;
}

/* ---- SiUSBXp.dll ---- */

int SI_GetNumDevices(int32_t *n) { LOCKED((*n = cam_present(), OK)); }
int SI_Open(int32_t index, int32_t *h) { LOCKED(do_open(index, h)); }
int SI_Close(int32_t h) { LOCKED(do_close(h)); }

static int do_read(int h, uint8_t *p, int n, int32_t *got)
{
    *got = 0;
    if (!valid(h)) return INVALID_HANDLE;
    cam_queue(effective_baud());
    *got = cam_read(p, n);
    return OK;
}

static int do_write(int h, const uint8_t *p, int n, int32_t *got)
{
    *got = 0;
    if (!valid(h)) return INVALID_HANDLE;
    cam_write(p, n, effective_baud());
    *got = n;
    return OK;
}

int SI_Read(int32_t h, uint8_t *p, int32_t n, int32_t *got, int32_t ov) { (void)ov; LOCKED(do_read(h, p, n, got)); }
int SI_Write(int32_t h, uint8_t *p, int32_t n, int32_t *got, int32_t ov) { (void)ov; LOCKED(do_write(h, p, n, got)); }

static int do_flush(int h, int tx, int rx)
{
    if (!valid(h)) return INVALID_HANDLE;
    (void)tx;                       /* writes reach the camera at once: nothing waits to be sent */
    if (rx) cam_flush_rx();
    return OK;
}

int SI_FlushBuffers(int32_t h, uint8_t tx, uint8_t rx) { LOCKED(do_flush(h, tx, rx)); }
int SI_SetTimeouts(int32_t r, int32_t w) { (void)r; (void)w; return OK; }   /* reads here never wait */

static int do_check(int h, uint32_t *n, uint32_t *status)
{
    *n = 0; *status = 0;
    if (!valid(h)) return INVALID_HANDLE;
    *n = (uint32_t)cam_queue(effective_baud());
    *status = *n ? 2 : 0;
    return OK;
}

int SI_CheckRXQueue(int32_t h, uint32_t *n, uint32_t *status) { LOCKED(do_check(h, n, status)); }
int SI_SetBaudRate(int32_t h, int32_t b) { LOCKED(!valid(h) ? INVALID_HANDLE : b <= 0 ? INVALID_BAUDRATE : (baud = b, OK)); }
int SI_SetLineControl(int32_t h, int16_t lc) { (void)lc; LOCKED(valid(h) ? OK : INVALID_HANDLE); }
int SI_SetFlowControl(int32_t h, uint8_t cts, uint8_t rts, uint8_t dtr, uint8_t dsr, uint8_t dcd, uint8_t xon)
{
    (void)cts; (void)rts; (void)dtr; (void)dsr; (void)dcd; (void)xon;
    LOCKED(valid(h) ? OK : INVALID_HANDLE);
}

/* ---- CP210xManufacturing.dll (same device and handle) ---- */

int CP210x_GetNumDevices(int32_t *n) { return SI_GetNumDevices(n); }
int CP210x_Open(int32_t index, int32_t *h) { return SI_Open(index, h); }
int CP210x_Close(int32_t h) { return SI_Close(h); }
int CP210x_Reset(int32_t h) { LOCKED(do_close(h)); }       /* the device re-enumerates */
int CP210x_SetVid(int32_t h, uint16_t v) { LOCKED(valid(h) ? (cam_set_vid(v), OK) : INVALID_HANDLE); }
int CP210x_SetPid(int32_t h, uint16_t v) { LOCKED(valid(h) ? (cam_set_pid(v), OK) : INVALID_HANDLE); }
int CP210x_GetDeviceVid(int32_t h, int16_t *v) { LOCKED(valid(h) ? (*v = (int16_t)cam_vid(), OK) : INVALID_HANDLE); }
int CP210x_GetDevicePid(int32_t h, int16_t *v) { LOCKED(valid(h) ? (*v = (int16_t)cam_pid(), OK) : INVALID_HANDLE); }
int CP210x_GetBaudRateConfig(int32_t h, baud_config *c)
{
    LOCKED(valid(h) ? (memcpy(c, table, sizeof table), OK) : INVALID_HANDLE);
}
int CP210x_SetBaudRateConfig(int32_t h, baud_config *c)
{
    LOCKED(valid(h) ? (memcpy(table, c, sizeof table), OK) : INVALID_HANDLE);
}
