/* Stand-in for the two wininet.dll calls that 022's InternetService makes (Windows only, absent under Mono).
   Built as libwininet.so beside each program by Win32.targets. InternetGetConnectedState reports a connection
   when a network interface other than loopback is up; InternetCheckConnection opens a TCP connection to the
   URL's host and port (80 for http, 443 for https), waiting at most three seconds. */
#include <ifaddrs.h>
#include <net/if.h>
#include <netdb.h>
#include <stdio.h>
#include <string.h>
#include <sys/socket.h>
#include <sys/time.h>
#include <unistd.h>

int InternetGetConnectedState(int *state, int reserved)
{
    struct ifaddrs *list, *a;
    int up = 0;
    (void)reserved;
    if (getifaddrs(&list) != 0) return 0;
    for (a = list; a; a = a->ifa_next)
        if (a->ifa_addr && (a->ifa_flags & IFF_UP) && !(a->ifa_flags & IFF_LOOPBACK)) up = 1;
    freeifaddrs(list);
    if (state) *state = up ? 0x02 : 0; /* INTERNET_CONNECTION_LAN */
    return up;
}

int InternetCheckConnection(const char *url, int flags, int reserved)
{
    char host[256] = "", port[8] = "80";
    const char *p = url ? strstr(url, "://") : NULL;
    struct addrinfo hints, *res, *r;
    int ok = 0;
    (void)flags; (void)reserved;
    if (!p) return 0;
    if (strncmp(url, "https", 5) == 0) strcpy(port, "443");
    p += 3;
    size_t n = strcspn(p, ":/");
    if (n == 0 || n >= sizeof host) return 0;
    memcpy(host, p, n);
    if (p[n] == ':') snprintf(port, sizeof port, "%.*s", (int)strcspn(p + n + 1, "/"), p + n + 1);
    memset(&hints, 0, sizeof hints);
    hints.ai_socktype = SOCK_STREAM;
    if (getaddrinfo(host, port, &hints, &res) != 0) return 0;
    for (r = res; r && !ok; r = r->ai_next) {
        int s = socket(r->ai_family, r->ai_socktype, r->ai_protocol);
        struct timeval tv = { 3, 0 };
        if (s < 0) continue;
        setsockopt(s, SOL_SOCKET, SO_SNDTIMEO, &tv, sizeof tv);
        ok = connect(s, r->ai_addr, r->ai_addrlen) == 0;
        close(s);
    }
    freeaddrinfo(res);
    return ok;
}
