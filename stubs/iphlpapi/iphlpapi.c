/*
 * Stand-in for Windows' iphlpapi.dll on Linux: only SendARP, the one function the program calls
 * (NetworkUtils.GetRemoteMACAddress and ARPPing, used by Player Search). Built by CyreVio.vbproj
 * as libiphlpapi.so beside CyreVio.exe; CyreVio.exe.config maps "iphlpapi.dll" to it for Mono.
 *
 * SendARP(DestIP, SrcIP, pMacAddr, PhyAddrLen): both addresses in network byte order (SrcIP 0 =
 * any). It makes the kernel resolve DestIP by sending it one UDP datagram, then reads the kernel's
 * neighbour table (/proc/net/arp) until the entry is complete or three seconds have passed. On
 * success it fills 6 bytes, sets *PhyAddrLen to 6 and returns NO_ERROR (0).
 */
#include <arpa/inet.h>
#include <netinet/in.h>
#include <stdint.h>
#include <stdio.h>
#include <string.h>
#include <sys/socket.h>
#include <unistd.h>

#define NO_ERROR 0
#define ERROR_BAD_NET_NAME 67
#define ERROR_INVALID_PARAMETER 87
#define ERROR_GEN_FAILURE 31

/* Looks up ip in /proc/net/arp; 1 and mac filled when a complete entry is there. */
static int read_neighbour(struct in_addr ip, unsigned char mac[6])
{
    char line[256], addr[64], hw[64];
    unsigned int type, flags, m[6];
    int found = 0;
    FILE *f = fopen("/proc/net/arp", "r");
    if (!f)
        return 0;
    if (!fgets(line, sizeof line, f)) { /* header line */
        fclose(f);
        return 0;
    }
    while (!found && fgets(line, sizeof line, f)) {
        struct in_addr a;
        if (sscanf(line, "%63s 0x%x 0x%x %63s", addr, &type, &flags, hw) != 4)
            continue;
        if (inet_pton(AF_INET, addr, &a) != 1 || a.s_addr != ip.s_addr)
            continue;
        if (!(flags & 0x2)) /* ATF_COM: resolution complete */
            continue;
        if (sscanf(hw, "%x:%x:%x:%x:%x:%x", &m[0], &m[1], &m[2], &m[3], &m[4], &m[5]) != 6)
            continue;
        for (int i = 0; i < 6; i++)
            mac[i] = (unsigned char)m[i];
        found = 1;
    }
    fclose(f);
    return found;
}

uint32_t SendARP(uint32_t DestIP, uint32_t SrcIP, void *pMacAddr, uint32_t *PhyAddrLen)
{
    struct in_addr dest = { .s_addr = DestIP };
    unsigned char mac[6];
    if (!pMacAddr || !PhyAddrLen || *PhyAddrLen < 6 || DestIP == 0)
        return ERROR_INVALID_PARAMETER;

    if (!read_neighbour(dest, mac)) {
        int s = socket(AF_INET, SOCK_DGRAM, 0);
        if (s < 0)
            return ERROR_GEN_FAILURE;
        if (SrcIP != 0) {
            struct sockaddr_in src = { .sin_family = AF_INET, .sin_addr.s_addr = SrcIP };
            if (bind(s, (struct sockaddr *)&src, sizeof src) != 0) {
                close(s);
                return ERROR_INVALID_PARAMETER;
            }
        }
        /* The discard port; only the kernel's address resolution for it matters. */
        struct sockaddr_in to = { .sin_family = AF_INET, .sin_port = htons(9), .sin_addr = dest };
        int sent = sendto(s, "", 0, 0, (struct sockaddr *)&to, sizeof to) == 0;
        close(s);
        if (!sent) /* no route, or a broadcast address */
            return ERROR_BAD_NET_NAME;
        int found = 0;
        for (int waited = 0; !found && waited < 3000; waited += 50) {
            usleep(50 * 1000);
            found = read_neighbour(dest, mac);
        }
        if (!found)
            return ERROR_BAD_NET_NAME;
    }
    memcpy(pMacAddr, mac, 6);
    *PhyAddrLen = 6;
    return NO_ERROR;
}
