/* Stand-in for the thermal camera (a device this machine lacks): a plain camera with state that
 * answers every command TicCommands sends, in the frame of TIC.UsbIOWrapper:
 *   STX(2) | length (3 bytes, big-endian) | message id | type | data | ETX(3) | cs | 255-cs
 * cs is the XOR of every byte before it. A request carries the command as its type; the answer
 * echoes the message id with type ACK(6) and the reply data, or NAK(21) with none.
 * Firmware presented: micro 1.06 (checksum 6405), which needs no ACK before a rate switch. Picture
 * packets come at the fast download rate (625000 baud, reported by cmd 86 as 1) when the host has
 * switched to it, else at the link rate; heard at any other rate they arrive garbled.
 * Identity VID 0FD3 PID 0103. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include "camera.h"

#define STX 2
#define ETX 3
#define ACK 6
#define NAK 21
#define MAX_DATA 80000
#define W 320
#define H 240
#define PACKET (36 + 2 * W * H / 4)
#define MAX_PICS 16
#define DOWNLOAD_CODE 1
#define DOWNLOAD_RATE 625000

typedef struct { uint8_t *d; size_t len, cap, pos; } buf;
typedef struct { uint32_t id; time_t taken; int spot, ambient, gain; } picture;

static int ready;
static uint8_t page[7][17], disp[2][9], build[14], report[18], sensor[3], hist[4];
static uint8_t temps[10];       /* readings (cmd 11): spot, heatsink, lens, sensor + 50, flags, ambient */
static int humidity;            /* %RH; the status report's byte 3 keeps the highest, cleared by cmd 59 */
static uint8_t killed[16][3];
static int nkilled, kill_mode;
static int tint[4], vheat[4], vgain[4];
static picture pics[MAX_PICS];
static int npics;
static uint32_t next_id = 1001;
static int splash, cal_busy, cal_mode, cal_cold, cal_hot, lens_closed, mode9hz, test_modes;
static int dsp_reset_time, histogram_on, histogram_gain, passthrough;
static uint32_t burnt;                 /* DSP program blocks written since the last erase */
static time_t rtc_base, rtc_set_at;
static uint16_t vid = 0x0FD3, pid = 0x0103;
static buf in, out, later;            /* from the host; for the host; a picture packet not yet sent */

static const uint8_t DISPLAY_DEFAULT[9] = {0, 0, 3, 1, 0x3C, 0x03, 0xFF, 0, 0x03};

static void add(buf *b, const uint8_t *p, size_t n)
{
    if (b->len + n > b->cap) {
        b->cap = (b->len + n) * 2 + 64;
        b->d = realloc(b->d, b->cap);
    }
    memcpy(b->d + b->len, p, n);
    b->len += n;
}

static void clear(buf *b) { b->len = b->pos = 0; }

static void word(uint8_t *p, int v) { p[0] = (uint8_t)(v >> 8); p[1] = (uint8_t)v; }
static int getword(const uint8_t *p) { return p[0] << 8 | p[1]; }
static uint8_t bcd(int v) { return (uint8_t)((v / 10) << 4 | v % 10); }

/* where each mode's vfid and vskim counts live in the parameter pages */
static uint8_t *vfid_at(int m) { return m < 2 ? &page[4][9 + 4 * m] : &page[5][1 + 4 * (m - 2)]; }
static uint8_t *vskim_at(int m) { return vfid_at(m) + 2; }

static void defaults(void)
{
    static const int fid[4] = {10648, 10240, 9830, 9421}, skim[4] = {8191, 8600, 9011, 9420};
    memset(page, 0, sizeof page);
    for (int p = 0; p < 7; p++) page[p][0] = (uint8_t)p;
    uint8_t p0[] = {40, 60, 0x10, 50, 10, 0x03, 0, 2, 0x0C, 0x2F, 3, 10, 30, 30};
    memcpy(&page[0][2], p0, sizeof p0);
    page[1][1] = 110; page[1][2] = 70; page[1][6] = 2; page[1][7] = 1; page[1][8] = 80; page[1][9] = 70;
    uint8_t mac[6] = {0x00, 0x50, 0xC2, 0x12, 0x34, 0x56}, ip[4] = {127, 0, 0, 1};
    memcpy(&page[1][13], mac, 4);
    memcpy(&page[2][1], mac + 4, 2);
    memcpy(&page[2][3], ip, 4);
    uint8_t p2[] = {70, 98, 2, 5, 5, 4, 4, 8, 50};
    memcpy(&page[2][7], p2, sizeof p2);
    word(&page[3][11], 1000); word(&page[3][13], 2000); word(&page[3][15], 3000);
    word(&page[4][1], 2800); word(&page[4][3], 1800); word(&page[4][5], 900);
    for (int m = 0; m < 4; m++) {
        word(vfid_at(m), fid[m]);
        word(vskim_at(m), skim[m]);
        word(&page[5][9 + 2 * m], 60 * (m + 1));
        tint[m] = 180; vheat[m] = 8191; vgain[m] = 0x8A;
    }
    word(&page[6][1], 1200); word(&page[6][3], 2400); word(&page[6][5], 8191);
    word(&page[6][7], 560); word(&page[6][9], 3600); word(&page[6][11], 4800);
}

static void power_on(void)
{
    static const struct { int y, mo, d, h, mi, s, spot; } shots[3] = {
        {2024, 5, 14, 9, 30, 5, 36}, {2024, 5, 14, 9, 41, 17, 52}, {2024, 6, 2, 16, 5, 59, 118}};
    defaults();
    for (int i = 0; i < 2; i++) memcpy(disp[i], DISPLAY_DEFAULT, 9);
    uint8_t b[14] = {2, 5, 0x3C, 0x91, 0x64, 0x05, 3, 0, 0, 0, 1, 6, 0, 0};
    memcpy(build, b, sizeof b);
    uint8_t r[18] = {0, 35, 48, 60, 41, 44, 12, 39, 0, 0x04, 0xD2, 3, 0x04, 0xD2, 0, 0, 0, 192};
    memcpy(report, r, sizeof r);
    uint8_t t[10] = {0, 25, 0, 31, 0, 27, 80, 0, 0, 22};
    memcpy(temps, t, sizeof t);
    humidity = 38;
    sensor[0] = 0x10; sensor[1] = 0x08; sensor[2] = 0x85;
    word(hist, 1000); word(hist + 2, 3200);
    for (int i = 0; i < 3; i++) {
        struct tm t = {0};
        t.tm_year = shots[i].y - 1900; t.tm_mon = shots[i].mo - 1; t.tm_mday = shots[i].d;
        t.tm_hour = shots[i].h; t.tm_min = shots[i].mi; t.tm_sec = shots[i].s;
        pics[i] = (picture){next_id++, timegm(&t), shots[i].spot, 21, 100 + 7 * i};
    }
    npics = 3;
    splash = 1;
    rtc_base = rtc_set_at = time(NULL);
    ready = 1;
}

int cam_present(void)
{
    const char *none = getenv("TIC_STUB_NO_CAMERA");
    return !(none && strcmp(none, "1") == 0);
}

void cam_open(void)
{
    if (!ready) power_on();
    clear(&in); clear(&out); clear(&later);
    passthrough = 0;
}

static void frame(buf *to, int id, int type, const uint8_t *data, int n)
{
    uint8_t h[6] = {STX, (uint8_t)(n >> 16), (uint8_t)(n >> 8), (uint8_t)n, (uint8_t)id, (uint8_t)type};
    uint8_t cs = 0, tail[3];
    for (int i = 0; i < 6; i++) cs ^= h[i];
    for (int i = 0; i < n; i++) cs ^= data[i];
    cs ^= ETX;
    tail[0] = ETX; tail[1] = cs; tail[2] = (uint8_t)(255 - cs);
    add(to, h, 6);
    add(to, data, n);
    add(to, tail, 3);
}

static time_t rtc_now(void) { return rtc_base + (time(NULL) - rtc_set_at); }

static void bcd_time(uint8_t *p, time_t t, int order_hms_first)
{
    struct tm tm;
    gmtime_r(&t, &tm);
    uint8_t hms[3] = {bcd(tm.tm_hour), bcd(tm.tm_min), bcd(tm.tm_sec)};
    uint8_t dmy[3] = {bcd(tm.tm_mday), bcd(tm.tm_mon + 1), bcd(tm.tm_year % 100)};
    memcpy(p, order_hms_first ? hms : dmy, 3);
    memcpy(p + 3, order_hms_first ? dmy : hms, 3);
}

/* The scene's picture byte at (x, y): a gradient with a warm disc placed by the picture's id. */
static int scene(uint32_t id, int x, int y)
{
    int cx = 60 + (int)(id * 37 % 200), cy = 50 + (int)(id * 53 % 140);
    int dx = x - cx, dy = y - cy, r2 = dx * dx + dy * dy, v = 40 + y / 3 + x / 8;
    if (r2 < 1600) v += 120 - r2 * 120 / 1600;
    return v > 255 ? 255 : v;
}

/* One quarter of a stored picture: 36-byte header, then temperature and picture byte of each
 * pixel of rows 60q..60q+59. */
static void picture_packet(uint8_t *p, const picture *pic, int q)
{
    struct tm tm;
    memset(p, 0, 36);
    p[12] = (uint8_t)(pic->id >> 24); p[13] = (uint8_t)(pic->id >> 16);
    p[14] = (uint8_t)(pic->id >> 8); p[15] = (uint8_t)pic->id;
    gmtime_r(&pic->taken, &tm);
    p[17] = bcd(tm.tm_year % 100); p[18] = bcd(tm.tm_mon + 1); p[19] = bcd(tm.tm_mday);
    p[21] = bcd(tm.tm_hour); p[22] = bcd(tm.tm_min); p[23] = bcd(tm.tm_sec);
    p[26] = (uint8_t)(pic->gain >> 8); p[27] = (uint8_t)pic->gain;
    word(p + 30, pic->spot & 0xFFFF);
    word(p + 34, pic->ambient & 0xFFFF);
    uint8_t *d = p + 36;
    for (int y = 60 * q; y < 60 * q + 60; y++)
        for (int x = 0; x < W; x++) {
            int v = scene(pic->id, x, y);
            *d++ = (uint8_t)(v / 2);
            *d++ = (uint8_t)v;
        }
}

/* Splash quarter: [0,CC,FF,2F,FF,sel] + data + [0,0,0,CC,F0,cs,255-cs], cs over header and data. */
static int splash_ok(const uint8_t *d, int n)
{
    static const uint8_t head[5] = {0x00, 0xCC, 0xFF, 0x2F, 0xFF}, tail[5] = {0, 0, 0, 0xCC, 0xF0};
    if (n < 13 || memcmp(d, head, 5) || d[5] > 7 || memcmp(d + n - 7, tail, 5)) return 0;
    uint8_t cs = 0;
    for (int i = 0; i < n - 7; i++) cs ^= d[i];
    if (d[n - 2] != cs || d[n - 1] != 255 - cs) return 0;
    splash |= (d[5] & 1) ? 1 : 2;
    return 1;
}

/* DSP block: [0,CC,FF,3A,FE] + [blockNo,0,xor,0,ckHi,ckLo] + 32768 code bytes + [0,0,CC,F0,cs,255-cs]. */
static int dsp_block_ok(const uint8_t *d, int n)
{
    static const uint8_t head[5] = {0x00, 0xCC, 0xFF, 0x3A, 0xFE}, tail[4] = {0, 0, 0xCC, 0xF0};
    if (n != 5 + 6 + 32768 + 6 || memcmp(d, head, 5) || memcmp(d + n - 6, tail, 4) || d[5] > 31) return 0;
    uint8_t cs = 0, x = 0;
    for (int i = 0; i < n - 6; i++) cs ^= d[i];
    for (int i = 11; i < 11 + 32768; i++) x ^= d[i];
    if (d[n - 2] != cs || d[n - 1] != 255 - cs || d[7] != x) return 0;
    burnt |= 1u << d[5];
    if (burnt == 0xFFFFFFFFu) build[7] &= (uint8_t)~0x40;
    return 1;
}

static int valid_rtc(const uint8_t *d)
{
    return d[0] < 24 && d[1] < 60 && d[2] < 60 && d[3] >= 1 && d[3] <= 31 && d[4] >= 1 && d[4] <= 12 && d[5] < 100;
}

/* parameter count of each command; -1 for a command this camera does not know */
static int params(int cmd)
{
    switch (cmd) {
    case 1: case 2: case 6: case 8: case 9: case 11: case 15: case 21: case 22: case 23: case 25:
    case 28: case 29: case 43: case 46: case 47: case 48: case 50: case 51: case 52: case 55:
    case 56: case 57: case 58: case 59: case 60: case 63: case 64: case 66: case 80: case 81:
    case 85: case 86: case 88: case 90: return 0;
    case 3: case 4: case 18: case 26: case 30: case 31: case 37: case 65: case 69: case 71: case 79:
    case 83: case 91: case 93: case 94: case 95: return 1;
    case 7: case 13: case 27: case 32: case 33: case 34: case 36: case 40: case 42: case 53: case 54:
    case 67: return 2;
    case 44: case 87: return 3;
    case 17: case 45: case 89: return 4;
    case 12: case 24: return 5;
    case 20: case 35: return 6;
    case 70: case 72: case 73: case 82: return 8;
    case 19: case 41: return 9;
    case 68: case 92: return 11;
    case 5: return 17;
    case 14: return 26;
    case 10: case 84: return 0;      /* pass-through frames, checked separately */
    case 38: return -2;              /* two forms */
    default: return -1;
    }
}

static void status_reset(int i) { report[i] = 0; }

/* Runs one command; returns the reply length in r, or -1 to refuse it. */
static int command(int cmd, const uint8_t *d, int n, uint8_t *r)
{
    int p = params(cmd), m = build[9] & 3;
    if (p == -1 || (p >= 0 && n != p)) return -1;
    if (cmd == 38 && n != 1 && n != 2) return -1;
    switch (cmd) {
    case 1: memcpy(r, build, 14); return 14;
    case 2: case 8: case 15: case 47: case 48: return 0;
    case 9: build[7] = build[8] = 0; return 0;
    case 3: return d[0] > 3 ? -1 : 0;
    case 4: if (d[0] > 6) return -1; memcpy(r, page[d[0]], 17); return 17;
    case 5: if (d[0] > 6) return -1; memcpy(&page[d[0]][1], d + 1, 16); return 0;
    case 6: defaults(); return 0;
    case 11: memcpy(r, temps, 10); return 10;
    case 12:
        page[0][10] = (uint8_t)((page[0][10] & ~4) | (d[0] ? 4 : 0));
        page[1][1] = d[1]; page[1][2] = d[2]; page[6][7] = d[3]; page[6][8] = d[4]; return 0;
    case 13: if (getword(d) == 0 || cal_mode) return -1; passthrough = getword(d); return 0;  /* none while calibrating */
    case 14:
        memcpy(&page[3][11], d, 6); memcpy(&page[4][1], d + 6, 6); memcpy(&page[2][8], d + 12, 8);
        page[0][5] = d[20]; page[0][6] = d[21]; page[0][11] = d[22] & 0x3F;
        page[1][7] = d[23]; page[0][9] = d[24]; page[1][6] = d[25]; return 0;
    case 17: memcpy(&page[0][12], d, 4); return 0;
    case 18: if (d[0] < 1 || d[0] > 8) return -1; cal_busy = 2; return 0;
    case 19: case 41: memcpy(disp[cmd == 41], d, 9); return 0;
    case 20: memcpy(vfid_at(m), d, 2); memcpy(vskim_at(m), d + 2, 2); memcpy(&page[6][5], d + 4, 2); return 0;
    case 21: case 22: memcpy(disp[cmd == 22], DISPLAY_DEFAULT, 9); return 0;
    case 23:
        if (cal_busy > 0) { cal_busy--; r[0] = 2; }
        else r[0] = 0;
        r[1] = 0; word(r + 2, nkilled); r[4] = (uint8_t)nkilled; return 5;
    case 24: {
        int row = d[0], col = d[1] << 8 | d[2], i;
        /* a review off the sensor is heard and changes nothing; a kill or restore there is refused */
        if (d[3] > 2 || row >= H || col >= W) return d[3] ? -1 : 0;
        kill_mode = d[4];
        for (i = 0; i < nkilled; i++)
            if (killed[i][0] == row && (killed[i][1] << 8 | killed[i][2]) == col) break;
        if (d[3] == 1 && i < nkilled) memmove(killed[i], killed[i + 1], 3 * (size_t)(--nkilled - i));
        if (d[3] == 2 && i == nkilled) { if (nkilled == 16) return -1; memcpy(killed[nkilled++], d, 3); }
        return 0;
    }
    case 25:
        memset(r, 255, 64);
        for (int i = 0; i < nkilled; i++) { memcpy(r + 4 * i, killed[i], 3); r[4 * i + 3] = 0; }
        return 64;
    case 26: case 30: case 31: case 32: case 33: case 34: {
        static const int bit[] = {0, 0, 0, 0, 1, 2, 3, 4, 5};
        int b = bit[cmd - 26];
        page[0][11] = (uint8_t)((page[0][11] & ~(1 << b)) | (d[0] ? 1 << b : 0));
        if (cmd == 32) page[1][7] = d[1];
        if (cmd == 33) page[0][9] = d[1];
        if (cmd == 34) page[1][6] = d[1];
        return 0;
    }
    case 27: if (d[0] > 1 || d[1] < 1 || d[1] > 2) return -1; histogram_on = d[0]; histogram_gain = d[1]; return 0;
    case 28: cal_mode = 1; return 0;
    case 29: cal_mode = 0; return 0;
    case 35: {
        if (!valid_rtc(d)) return -1;
        struct tm t = {0};
        t.tm_hour = d[0]; t.tm_min = d[1]; t.tm_sec = d[2]; t.tm_mday = d[3]; t.tm_mon = d[4] - 1;
        t.tm_year = d[5] + 100;
        rtc_base = timegm(&t); rtc_set_at = time(NULL); return 0;
    }
    case 36: {
        int col = getword(d), k = 2;
        if (col >= W) return -1;
        memcpy(r, d, 2);
        for (int i = 0; i < nkilled; i++)
            if ((killed[i][1] << 8 | killed[i][2]) == col) r[k++] = killed[i][0];
        return k;
    }
    case 37: if (d[0] > 3) return -1; build[9] = d[0]; return 0;
    case 38:
        if (n == 1) page[0][7] = (uint8_t)((page[0][7] & ~(1 << m)) | (d[0] ? 1 << m : 0));
        else tint[m] = getword(d);
        return 0;
    case 40: if (d[0] > 1 || d[1] > 3) return -1;
        page[0][10] = (uint8_t)((page[0][10] & ~8) | (d[0] ? 8 : 0)); build[12] = d[1]; return 0;
    case 42: cal_cold = page[0][2] = d[0]; cal_hot = page[0][3] = d[1]; page[2][7] = (uint8_t)(cal_cold + 50); return 0;
    case 43: {
        if (npics == MAX_PICS) return -1;
        pics[npics] = (picture){next_id, rtc_now(), 30 + (int)(next_id % 40), 22, 100};
        next_id++; npics++; return 0;
    }
    case 44:                        /* [0, 0, x] video, [0, 1, n] picture n, [1 or 2, 1, 0] splash */
        if (d[0] == 0 && (d[1] > 1 || (d[1] == 1 && (d[2] < 1 || d[2] > npics)))) return -1;
        return d[0] > 2 ? -1 : 0;
    case 45:
        if (d[0] == 1 || d[0] == 2) { splash &= ~d[0]; return 0; }
        if (d[2] == 1) { npics = 0; splash = 0; return 0; }
        if (d[1] < 1 || d[1] > npics) return -1;
        memmove(&pics[d[1] - 1], &pics[d[1]], sizeof(picture) * (size_t)(npics - d[1]));
        npics--; return 0;
    case 46: r[0] = 1; r[1] = (uint8_t)npics; r[2] = (uint8_t)(MAX_PICS - npics); r[3] = (uint8_t)splash; return 4;
    case 50: case 51: memcpy(r, disp[cmd == 51], 9); return 9;
    case 52: bcd_time(r, rtc_now(), 1); return 6;
    case 53: memcpy(report + 12, d, 2); return 0;
    case 54: page[1][8] = d[0]; page[1][9] = d[1]; return 0;
    case 55: memcpy(r, report, 18); return 18;
    case 56: memset(report + 8, 0, 4); report[16] = report[17] = 0; return 0;
    case 57: case 58: case 59: case 60: status_reset(cmd - 56); return 0;
    case 63: case 64: status_reset(cmd - 58); return 0;
    case 80: status_reset(7); return 0;
    case 65: {
        uint8_t serial[2] = {report[12], report[13]};
        memset(report, 0, 18);
        if (!d[0]) memcpy(report + 12, serial, 2);
        return 0;
    }
    case 66: if (report[11] < 255) report[11]++; word(report + 16, report[11] * 64); return 0;
    case 67: if (getword(d) > 1000) return -1; dsp_reset_time = getword(d); return 0;
    case 68: memcpy(&page[1][13], d, 4); memcpy(&page[2][1], d + 4, 6); page[1][12] = d[10]; return 0;
    case 69: page[1][12] = d[0]; return 0;
    case 70: memcpy(&page[5][9], d, 8); return 0;
    case 71: page[0][7] = d[0] & 0x0F; return 0;
    case 72: case 73:
        for (int i = 0; i < 4; i++) memcpy(cmd == 72 ? vfid_at(i) : vskim_at(i), d + 2 * i, 2);
        return 0;
    case 79: lens_closed = d[0]; return 0;
    case 81: build[7] |= 0x40; burnt = 0; return 0;
    case 82: memcpy(&page[6][1], d, 4); memcpy(&page[6][9], d + 4, 4); return 0;
    case 83: test_modes = d[0] & 3; return 0;
    case 85: r[0] = 0x1B; r[1] = 0xEE; r[2] = 0x01; r[3] = 0x02; return 4;
    case 86: r[0] = DOWNLOAD_CODE; return 1;
    case 87: memcpy(sensor, d, 3); return 0;
    case 88: memcpy(r, sensor, 3); return 3;
    case 89: if (getword(d) > getword(d + 2)) return -1; memcpy(hist, d, 4); return 0;
    case 90: memcpy(r, hist, 4); return 4;
    case 91: {
        struct tm tm;
        time_t now = rtc_now();
        if (d[0] > 1) return -1;
        /* page 1: Humidity, Tamb, Tsens, Tshut (the lens), Tspot, then PixMin, PixMax, PixMean and
         * 8 x 8 samples of the live scene, the picture cmd 43 would take now */
        if (d[0] == 1) {
            int lo = 255, hi = 0, sum = 0;
            for (int y = 0; y < H; y++)
                for (int x = 0; x < W; x++) {
                    int v = scene(next_id, x, y);
                    lo = v < lo ? v : lo; hi = v > hi ? v : hi; sum += v;
                }
            int w[8] = {humidity, getword(temps + 8), temps[6] - 50, getword(temps + 4), getword(temps),
                        lo, hi, sum / (W * H)};
            for (int i = 0; i < 8; i++) word(r + 2 * i, w[i]);
            for (int i = 0; i < 64; i++) word(r + 16 + 2 * i, scene(next_id, 20 + 40 * (i % 8), 15 + 30 * (i / 8)));
            return 144;
        }
        gmtime_r(&now, &tm);            /* page 0: date, time, then the current mode's Vfid, Vskim, Tint, Vheat */
        r[0] = 0;
        r[1] = bcd(tm.tm_mday); r[2] = bcd(tm.tm_mon + 1); r[3] = bcd(tm.tm_year % 100);
        r[4] = bcd(tm.tm_hour); r[5] = bcd(tm.tm_min); r[6] = bcd(tm.tm_sec);
        memcpy(r + 7, vfid_at(m), 2); memcpy(r + 9, vskim_at(m), 2); word(r + 11, tint[m]); word(r + 13, vheat[m]);
        return 15;
    }
    case 92: {
        int md = d[0];
        if (md > 3) return -1;
        memcpy(vfid_at(md), d + 1, 2); memcpy(vskim_at(md), d + 3, 2);
        tint[md] = getword(d + 5); vheat[md] = getword(d + 7); vgain[md] = getword(d + 9);
        return 0;
    }
    case 93:
        if (d[0] > 3) return -1;
        r[0] = d[0]; memcpy(r + 1, vfid_at(d[0]), 2); memcpy(r + 3, vskim_at(d[0]), 2);
        word(r + 5, tint[d[0]]); word(r + 7, vheat[d[0]]); word(r + 9, vgain[d[0]]); return 11;
    case 94: {
        if (d[0] > 1) return -1;
        memset(r, 0, 30);
        for (int i = 0; i < 3 && 3 * d[0] + i < 4; i++) {
            int md = 3 * d[0] + i;
            uint8_t *q = r + 10 * i;
            memcpy(q, vfid_at(md), 2); word(q + 2, vheat[md]); memcpy(q + 4, vskim_at(md), 2);
            word(q + 6, tint[md]); word(q + 8, vgain[md] & 0xFF);
        }
        return 30;
    }
    case 95: if (d[0] != 0 && d[0] != 255) return -1; mode9hz = d[0] != 0; return 0;
    }
    return -1;
}

/* A whole frame from the host: answer it. */
static void dispatch(int id, int type, const uint8_t *d, int n)
{
    static uint8_t r[PACKET];
    if (type == 10 || type == 84) {
        int armed = passthrough;
        passthrough = 0;
        if (!armed) { frame(&out, id, NAK, NULL, 0); return; }
        if (type == 10) { frame(&out, id, splash_ok(d, n) ? ACK : NAK, NULL, 0); return; }
        frame(&out, id, ACK, NULL, 0);                          /* block received */
        frame(&out, id, dsp_block_ok(d, n) ? ACK : NAK, NULL, 0);  /* block burnt, or resend */
        return;
    }
    if (type == 7) {
        if (n != 2 || d[0] < 1 || d[0] > npics || d[1] > 7) { frame(&out, id, NAK, NULL, 0); return; }
        picture_packet(r, &pics[d[0] - 1], d[1] & 3);
        frame(&later, id, ACK, r, PACKET);
        return;
    }
    int k = command(type, d, n, r);
    frame(&out, id, k < 0 ? NAK : ACK, r, k < 0 ? 0 : k);
}

void cam_write(const uint8_t *p, int n, long host_rate)
{
    if (host_rate != LINK_RATE) return;          /* wrong rate: the camera hears only noise */
    add(&in, p, (size_t)n);
    for (;;) {
        size_t s = in.pos;
        while (s < in.len && in.d[s] != STX) s++;
        in.pos = s;
        if (in.len - s < 6) break;
        const uint8_t *f = in.d + s;
        int len = f[1] << 16 | f[2] << 8 | f[3];
        if (len > MAX_DATA) { frame(&out, f[4], NAK, NULL, 0); in.pos++; continue; }
        if (in.len - s < (size_t)len + 9) break;
        uint8_t cs = 0;
        for (int i = 0; i < len + 7; i++) cs ^= f[i];
        if (f[len + 6] != ETX || f[len + 7] != cs || f[len + 8] != 255 - cs)
            frame(&out, f[4], NAK, NULL, 0);
        else
            dispatch(f[4], f[5], f + 6, len);
        in.pos += (size_t)len + 9;
    }
    if (in.pos == in.len) clear(&in);
}

int cam_queue(long host_rate)
{
    if (out.pos == out.len && later.len) {
        clear(&out);
        add(&out, later.d, later.len);
        if (host_rate != DOWNLOAD_RATE && host_rate != LINK_RATE)
            for (size_t i = 0; i < out.len; i++) out.d[i] ^= 0x5A;   /* heard at the wrong rate */
        clear(&later);
    }
    return (int)(out.len - out.pos);
}

int cam_read(uint8_t *p, int n)
{
    int k = (int)(out.len - out.pos);
    if (n < k) k = n;
    memcpy(p, out.d + out.pos, (size_t)k);
    out.pos += (size_t)k;
    if (out.pos == out.len) clear(&out);
    return k;
}

void cam_flush_rx(void) { clear(&out); clear(&later); }

uint16_t cam_vid(void) { return vid; }
uint16_t cam_pid(void) { return pid; }
void cam_set_vid(uint16_t v) { vid = v; }
void cam_set_pid(uint16_t v) { pid = v; }
