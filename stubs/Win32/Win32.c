/* Stand-in for the one Windows user32 function that PUCore imports, RegisterDeviceNotificationW.
 * Off Windows there is no device-notification service to register a window with, so it answers
 * as Windows does when registration fails: NULL. PUCore then polls for devices instead. */
#include <stddef.h>

void *RegisterDeviceNotificationW(void *recipient, void *filter, int flags)
{
	(void)recipient; (void)filter; (void)flags;
	return NULL;
}
