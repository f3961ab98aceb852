/* Stand-in for Windows' user32.dll (not on this machine): RegisterDeviceNotificationA, which
 * UsbRegistration.SilabsReg calls, and DestroyIcon. No device-change messages exist here, so the
 * window is only recorded and a notification handle returned. Under Mono an icon handle is a
 * libgdiplus image (see shell32.c), so DestroyIcon disposes of it. */
#include <stdint.h>
#include <stddef.h>

int GdipDisposeImage(void *image);

static void *recipient;
static intptr_t registrations;

void *RegisterDeviceNotificationA(void *window, const int32_t *filter, int32_t flags)
{
    (void)flags;
    if (!window || !filter || filter[0] < 12) return NULL;     /* filter[0] is its size */
    recipient = window;
    return (void *)++registrations;
}

int DestroyIcon(void *icon)
{
    return icon && GdipDisposeImage(icon) == 0;
}
