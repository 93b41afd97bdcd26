/* Stands in for kernel32.dll (Windows) on Linux: GetComputerNameA, which systeminfo.dok calls for
   the machine's name, and GetProcessHeap, which NetStat's extended TCP table read calls.
   Mono loads this library as libkernel32.so for "kernel32.dll". */
#include <errno.h>
#include <string.h>
#include <unistd.h>

#define ERROR_BUFFER_OVERFLOW 111

/* Writes this machine's name (the host name up to its first dot) into buf, which holds *size
   characters. On success *size is the name's length and the answer is nonzero; when buf is too
   small, *size is the length needed with the terminating zero and the answer is 0. */
int GetComputerNameA(char *buf, unsigned int *size)
{
    char name[256];
    size_t len;

    if (gethostname(name, sizeof name) != 0)
        return 0;
    name[sizeof name - 1] = '\0';
    len = strcspn(name, ".");
    name[len] = '\0';
    if (buf == NULL || *size < len + 1) {
        *size = (unsigned int)(len + 1);
        errno = ERROR_BUFFER_OVERFLOW;
        return 0;
    }
    memcpy(buf, name, len + 1);
    *size = (unsigned int)len;
    return 1;
}

/* The process's default heap. Here the C library's heap serves the process; its handle is the
   address of this marker, which callers only hand back to the heap functions. */
static char process_heap;

void *GetProcessHeap(void)
{
    return &process_heap;
}
