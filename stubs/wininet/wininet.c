/* Stand-in for Windows' wininet.dll under Mono: InternetGetConnectedState answers from this
 * machine's network interfaces: connected when one that is up, and not the loopback, has an
 * address. Built with the machine's C compiler; Estimate.exe.config maps wininet.dll to it. */
#include <ifaddrs.h>
#include <net/if.h>
#include <stddef.h>

int InternetGetConnectedState(int *flags, int reserved)
{
    struct ifaddrs *list, *a;
    int connected = 0;
    (void)reserved;
    if (getifaddrs(&list) != 0)
        return 0;
    for (a = list; a != NULL; a = a->ifa_next)
        if (a->ifa_addr != NULL && (a->ifa_flags & IFF_UP) && !(a->ifa_flags & IFF_LOOPBACK))
            connected = 1;
    freeifaddrs(list);
    if (flags != NULL)
        *flags = connected ? 0x02 /* LAN */ : 0;
    return connected;
}
