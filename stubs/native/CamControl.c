/*
 * Stand-in for CamControl.dll, the native Windows driver DLL for pan/tilt heads (Logitech
 * QuickCam Orbit/Sphere and PTZ cameras, Creative Live! Motion, TrackerPod), which can't be had
 * here. Built into libCamControl.so, which Mono loads for "CamControl.dll" (CamControl.vb).
 *
 * The heads are named by two environment variables, read again at each scan:
 *   CAMCONTROL_DEVICES     device paths as GetDevPath returns them, separated by ';', e.g.
 *                          "\\?\usb#vid_046d&pid_08cc&mi_00#1#{head}"
 *   CAMCONTROL_TRACKERPODS the number of TrackerPods (TPIndex/TPGetPath/TPOpen), e.g. "1"
 * A path with vid_041e&pid_4041 is a Creative Live! Motion (LM calls: pan -70..70, tilt -30..30,
 * zoom 0..100); any other is driven by the LS calls (pan and tilt -100..100, zoom 0..200);
 * a TrackerPod takes the TP calls (pan and tilt -100..100, no zoom). Every head keeps its pan,
 * tilt and zoom, clamps each move to its range and is busy (LSBusy) for MS_PER_STEP ms for each
 * step of its longest move. Handles are the table index + 1 and stay valid for the process.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <pthread.h>

#define MAXDEV 64
#define MS_PER_STEP 4

enum kind { LM, LS, TP };

struct head {
    char path[256];
    enum kind kind;
    int pan, tilt, zoom;
    int pmin, pmax, tmin, tmax, zmin, zmax;
    int open;
    unsigned char ledsa, ledsb;
    long long busy_until;
};

static struct head heads[MAXDEV];
static int nheads;
static int listed[MAXDEV], nlisted;   /* CAMCONTROL_DEVICES, in order */
static int tplisted[MAXDEV], ntp;     /* TrackerPods, in order */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static long long now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (long long)ts.tv_sec * 1000 + ts.tv_nsec / 1000000;
}

static int clamp(int v, int lo, int hi)
{
    return v < lo ? lo : v > hi ? hi : v;
}

/* Finds the head with this path, or adds it. */
static int find_or_add(const char *path, enum kind kind)
{
    int i;
    for (i = 0; i < nheads; i++)
        if (strcmp(heads[i].path, path) == 0)
            return i;
    if (nheads == MAXDEV)
        return -1;
    struct head *h = &heads[nheads];
    memset(h, 0, sizeof *h);
    strncpy(h->path, path, sizeof h->path - 1);
    h->kind = kind;
    if (kind == LM) {
        h->pmin = -70; h->pmax = 70; h->tmin = -30; h->tmax = 30;
        h->zmin = 0; h->zmax = 100; h->zoom = 50;
    } else {
        h->pmin = -100; h->pmax = 100; h->tmin = -100; h->tmax = 100;
        h->zmin = 0; h->zmax = kind == LS ? 200 : 0; h->zoom = kind == LS ? 50 : 0;
    }
    return nheads++;
}

/* Reads the two variables into the lists of heads; caller holds the lock. */
static void scan(void)
{
    const char *env = getenv("CAMCONTROL_DEVICES");
    char path[256];
    int i, n;
    nlisted = 0;
    while (env && *env) {
        const char *end = strchr(env, ';');
        size_t len = end ? (size_t)(end - env) : strlen(env);
        if (len > 0 && len < sizeof path) {
            memcpy(path, env, len);
            path[len] = 0;
            i = find_or_add(path, strstr(path, "vid_041e&pid_4041") ? LM : LS);
            if (i >= 0)
                listed[nlisted++] = i;
        }
        env = end ? end + 1 : NULL;
    }
    env = getenv("CAMCONTROL_TRACKERPODS");
    n = env ? atoi(env) : 0;
    ntp = 0;
    for (int k = 1; k <= n && ntp < MAXDEV; k++) {
        snprintf(path, sizeof path, "\\\\?\\hid#trackerpod#%d#", k);
        i = find_or_add(path, TP);
        if (i >= 0)
            tplisted[ntp++] = i;
    }
}

/* The head for a handle, or NULL when the handle names no open head. */
static struct head *get(int h)
{
    if (h < 1 || h > nheads || !heads[h - 1].open)
        return NULL;
    return &heads[h - 1];
}

/* Moves to the target within the range; busy for the longer of the two distances. */
static void move_to(struct head *h, int pan, int tilt, int zoom)
{
    pan = clamp(pan, h->pmin, h->pmax);
    tilt = clamp(tilt, h->tmin, h->tmax);
    zoom = clamp(zoom, h->zmin, h->zmax);
    int d = abs(pan - h->pan);
    if (abs(tilt - h->tilt) > d) d = abs(tilt - h->tilt);
    if (abs(zoom - h->zoom) > d) d = abs(zoom - h->zoom);
    long long start = now_ms();
    if (h->busy_until > start) start = h->busy_until;
    h->busy_until = start + (long long)d * MS_PER_STEP;
    h->pan = pan;
    h->tilt = tilt;
    h->zoom = zoom;
}

/* Writes path into the caller's string (ByRef String: a pointer to a string pointer). */
static void put_path(char **out, const char *path)
{
    size_t len = strlen(path);
    if (*out != NULL && strlen(*out) >= len) {
        memcpy(*out, path, len + 1);
    } else {
        char *s = malloc(len + 1);   /* the marshaller frees what it gets back */
        memcpy(s, path, len + 1);
        *out = s;
    }
}

static int open_path(const char *path, int tp)
{
    int i, k, n, h = 0;
    pthread_mutex_lock(&lock);
    scan();
    n = tp ? ntp : nlisted;
    for (k = 0; k < n; k++) {
        i = tp ? tplisted[k] : listed[k];
        if (path && strcmp(heads[i].path, path) == 0) {
            heads[i].open = 1;
            h = i + 1;
            break;
        }
    }
    pthread_mutex_unlock(&lock);
    return h;
}

/* LM devices */

int GetDevCount(void)
{
    pthread_mutex_lock(&lock);
    scan();
    int n = nlisted;
    pthread_mutex_unlock(&lock);
    return n;
}

int GetDevPath(int *index, char **path)
{
    int r = 0;
    pthread_mutex_lock(&lock);
    scan();
    if (*index >= 0 && *index < nlisted) {
        put_path(path, heads[listed[*index]].path);
        r = (int)strlen(heads[listed[*index]].path);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

int OpenDevice(const char *path)
{
    return open_path(path, 0);
}

int CloseDevice(int h)
{
    int r = -1;
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    if (d) { d->open = 0; r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int LMMovePan(int h, int v)
{
    int r = -1;
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    if (d) { move_to(d, v, d->tilt, d->zoom); r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int LMMoveTilt(int h, int v)
{
    int r = -1;
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    if (d) { move_to(d, d->pan, v, d->zoom); r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int LMMoveZoom(int h, int v)
{
    int r = -1;
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    if (d) { move_to(d, d->pan, d->tilt, v); r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int LMMoveHome(int h)
{
    int r = -1;
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    if (d) { move_to(d, 0, 0, d->zoom); r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int LMReadPan(int h)
{
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    int r = d ? d->pan : 0;
    pthread_mutex_unlock(&lock);
    return r;
}

int LMReadTilt(int h)
{
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    int r = d ? d->tilt : 0;
    pthread_mutex_unlock(&lock);
    return r;
}

int LMReadZoom(int h)
{
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    int r = d ? d->zoom : 0;
    pthread_mutex_unlock(&lock);
    return r;
}

/* LS devices */

/* A relative move: direction "L", "R", "U" or "D", distance in steps. */
int LSMove(int h, char **direction, int distance)
{
    int r = -1;
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    if (d && direction && *direction) {
        r = 0;
        switch ((*direction)[0]) {
        case 'L': case 'l': move_to(d, d->pan - distance, d->tilt, d->zoom); break;
        case 'R': case 'r': move_to(d, d->pan + distance, d->tilt, d->zoom); break;
        case 'U': case 'u': move_to(d, d->pan, d->tilt + distance, d->zoom); break;
        case 'D': case 'd': move_to(d, d->pan, d->tilt - distance, d->zoom); break;
        default: r = -1;
        }
    }
    pthread_mutex_unlock(&lock);
    return r;
}

void LSHome(int h)
{
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    if (d) move_to(d, 0, 0, d->zoom);
    pthread_mutex_unlock(&lock);
}

void LSZoom(int h, int v)
{
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    if (d) move_to(d, d->pan, d->tilt, v);
    pthread_mutex_unlock(&lock);
}

int LSBusy(int h)
{
    pthread_mutex_lock(&lock);
    struct head *d = get(h);
    int r = d && d->busy_until > now_ms() ? 1 : 0;
    pthread_mutex_unlock(&lock);
    return r;
}

/* TP devices: moves and reads return 0, or -999 for a handle that names no open TrackerPod. */

int TPIndex(int lastindex)
{
    pthread_mutex_lock(&lock);
    scan();
    int next = lastindex < -1 ? 0 : lastindex + 1;
    int r = next < ntp ? next : -1;
    pthread_mutex_unlock(&lock);
    return r;
}

int TPGetPath(int *index, char **path)
{
    int r = 0;
    pthread_mutex_lock(&lock);
    scan();
    if (*index >= 0 && *index < ntp) {
        put_path(path, heads[tplisted[*index]].path);
        r = (int)strlen(heads[tplisted[*index]].path);
    }
    pthread_mutex_unlock(&lock);
    return r;
}

int TPOpen(const char *path)
{
    return open_path(path, 1);
}

static struct head *gettp(int h)
{
    struct head *d = get(h);
    return d && d->kind == TP ? d : NULL;
}

int TPClose(int h)
{
    int r = -999;
    pthread_mutex_lock(&lock);
    struct head *d = gettp(h);
    if (d) { d->open = 0; r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int TPMovePan(int h, int v)
{
    int r = -999;
    pthread_mutex_lock(&lock);
    struct head *d = gettp(h);
    if (d) { move_to(d, v, d->tilt, 0); r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int TPMoveTilt(int h, int v)
{
    int r = -999;
    pthread_mutex_lock(&lock);
    struct head *d = gettp(h);
    if (d) { move_to(d, d->pan, v, 0); r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int TPMoveHome(int h)
{
    int r = -999;
    pthread_mutex_lock(&lock);
    struct head *d = gettp(h);
    if (d) { move_to(d, 0, 0, 0); r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int TPReadPan(int h, int *v)
{
    int r = -999;
    pthread_mutex_lock(&lock);
    struct head *d = gettp(h);
    if (d) { *v = d->pan; r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int TPReadTilt(int h, int *v)
{
    int r = -999;
    pthread_mutex_lock(&lock);
    struct head *d = gettp(h);
    if (d) { *v = d->tilt; r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int TPSetLEDsA(int h, unsigned char v)
{
    int r = -999;
    pthread_mutex_lock(&lock);
    struct head *d = gettp(h);
    if (d) { d->ledsa = v; r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

int TPSetLEDsB(int h, unsigned char v)
{
    int r = -999;
    pthread_mutex_lock(&lock);
    struct head *d = gettp(h);
    if (d) { d->ledsb = v; r = 0; }
    pthread_mutex_unlock(&lock);
    return r;
}

/* Lets the motors go limp; the head keeps its position. */
int TPRelax(int h)
{
    pthread_mutex_lock(&lock);
    int r = gettp(h) ? 0 : -999;
    pthread_mutex_unlock(&lock);
    return r;
}
