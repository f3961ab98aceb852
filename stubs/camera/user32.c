/* Stand-in for Windows' user32.dll (not on this machine): only RegisterDeviceNotificationA, which
 * UsbRegistration.SilabsReg calls. No device-change messages exist here, so the window is only
 * recorded and a notification handle returned. */
#include <stdint.h>
#include <stddef.h>

static void *recipient;
static intptr_t registrations;

void *RegisterDeviceNotificationA(void *window, const int32_t *filter, int32_t flags)
{
    (void)flags;
    if (!window || !filter || filter[0] < 12) return NULL;     /* filter[0] is its size */
    recipient = window;
    return (void *)++registrations;
}
