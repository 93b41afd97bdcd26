/* Stands in for iphlpapi.dll (Windows) on Linux: GetTcpTable, the IPv4 TCP connection table that
   NetStat reads, made from /proc/net/tcp and, for IPv6 sockets that also take IPv4 (bound to ::
   or to an IPv4-mapped address), /proc/net/tcp6. Mono loads this library as libiphlpapi.so for
   "iphlpapi.dll". */
#include <arpa/inet.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define NO_ERROR 0
#define ERROR_NOT_SUPPORTED 50
#define ERROR_INVALID_PARAMETER 87
#define ERROR_INSUFFICIENT_BUFFER 122

/* MIB_TCPROW: addresses and ports (low 16 bits) in network byte order. */
typedef struct {
    unsigned int state, localAddr, localPort, remoteAddr, remotePort;
} row_t;

/* MIB_TCP_STATE for the kernel's TCP states 1 (ESTABLISHED) .. 11 (CLOSING). */
static const unsigned int states[12] = { 0, 5, 3, 4, 6, 7, 11, 1, 8, 10, 2, 9 };

/* The IPv4 address of a /proc/net/tcp6 address (four words as the kernel prints them): 0 for ::,
   the address for ::ffff:a.b.c.d. Returns 0 when it is neither. */
static int ipv4_of(const unsigned int w[4], unsigned int *addr)
{
    if (w[0] != 0 || w[1] != 0)
        return 0;
    if (w[2] == 0 && w[3] == 0) {
        *addr = 0;
        return 1;
    }
    if (w[2] != htonl(0xFFFF))
        return 0;
    *addr = w[3];
    return 1;
}

/* Adds the rows of one /proc/net file; 0 when it can't be read. */
static int read_table(const char *path, int v6, row_t **rows, size_t *n, size_t *cap)
{
    char line[512];
    FILE *f = fopen(path, "r");

    if (f == NULL)
        return 0;
    if (fgets(line, sizeof line, f) == NULL) {      /* the heading */
        fclose(f);
        return 1;
    }
    while (fgets(line, sizeof line, f) != NULL) {
        unsigned int l[4], r[4], lport, rport, st;
        row_t row;

        if (v6) {
            if (sscanf(line, " %*d: %8x%8x%8x%8x:%x %8x%8x%8x%8x:%x %x", &l[0], &l[1], &l[2], &l[3],
                       &lport, &r[0], &r[1], &r[2], &r[3], &rport, &st) != 11
                || !ipv4_of(l, &row.localAddr) || !ipv4_of(r, &row.remoteAddr))
                continue;
        } else if (sscanf(line, " %*d: %x:%x %x:%x %x", &row.localAddr, &lport, &row.remoteAddr,
                          &rport, &st) != 5)
            continue;
        if (st >= 12)
            continue;
        row.state = states[st];
        row.localPort = htons((unsigned short)lport);
        row.remotePort = htons((unsigned short)rport);
        if (*n == *cap) {
            row_t *more = realloc(*rows, (*cap = *cap ? *cap * 2 : 64) * sizeof(row_t));
            if (more == NULL)
                break;
            *rows = more;
        }
        (*rows)[(*n)++] = row;
    }
    fclose(f);
    return 1;
}

/* The order Windows sorts in: local address, local port, remote address, remote port. */
static int compare(const void *a, const void *b)
{
    const row_t *x = a, *y = b;
    unsigned int kx[4] = { ntohl(x->localAddr), ntohs(x->localPort), ntohl(x->remoteAddr), ntohs(x->remotePort) };
    unsigned int ky[4] = { ntohl(y->localAddr), ntohs(y->localPort), ntohl(y->remoteAddr), ntohs(y->remotePort) };
    int i;

    for (i = 0; i < 4; i++)
        if (kx[i] != ky[i])
            return kx[i] < ky[i] ? -1 : 1;
    return 0;
}

/* Fills table (a DWORD count, then the rows) when *size bytes hold it; otherwise writes the size
   needed, with room for 64 more rows that may open before the caller's next call, into *size and
   answers ERROR_INSUFFICIENT_BUFFER. */
unsigned int GetTcpTable(void *table, unsigned int *size, int order)
{
    row_t *rows = NULL;
    size_t n = 0, cap = 0, needed;
    unsigned int count;

    if (size == NULL)
        return ERROR_INVALID_PARAMETER;
    if (!read_table("/proc/net/tcp", 0, &rows, &n, &cap))
        return ERROR_NOT_SUPPORTED;
    read_table("/proc/net/tcp6", 1, &rows, &n, &cap);
    needed = sizeof(unsigned int) + n * sizeof(row_t);
    if (table == NULL || *size < needed) {
        *size = (unsigned int)(needed + 64 * sizeof(row_t));
        free(rows);
        return ERROR_INSUFFICIENT_BUFFER;
    }
    if (order)
        qsort(rows, n, sizeof(row_t), compare);
    count = (unsigned int)n;
    memcpy(table, &count, sizeof count);
    if (n > 0)
        memcpy((char *)table + sizeof count, rows, n * sizeof(row_t));
    *size = (unsigned int)needed;
    free(rows);
    return NO_ERROR;
}
