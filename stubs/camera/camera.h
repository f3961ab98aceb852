/* Stand-in for the thermal camera and its SiLabs USB bridge (no such device on this machine).
 * Interface between the driver stand-in (siusbxp.c) and the camera stand-in (camera.c). */
#ifndef CAMERA_H
#define CAMERA_H
#include <stdint.h>

#define LINK_RATE 115200        /* the camera's UART rate for commands */

int  cam_present(void);         /* 0 when TIC_STUB_NO_CAMERA=1 */
void cam_open(void);            /* link opened: line cleared */
void cam_write(const uint8_t *p, int n, long host_rate);   /* bytes from the host */
int  cam_queue(long host_rate); /* bytes waiting for the host */
int  cam_read(uint8_t *p, int n);
void cam_flush_rx(void);
uint16_t cam_vid(void);
uint16_t cam_pid(void);
void cam_set_vid(uint16_t v);
void cam_set_pid(uint16_t v);

#endif
