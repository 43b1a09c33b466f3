/* Stand-in for coredll, the Windows CE system library of the device: named events with
 * CE-like waits (a pulse with no waiter stays set for the next wait), timed notifications that
 * set the named event, file-time conversion, power calls that only trace, and TAPI line calls
 * that answer with one fixed device record. Signatures follow the DllImport lines of SchedLib. */
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/utsname.h>
#include <time.h>
#include <unistd.h>

#define MAXHANDLES 65536
#define WAIT_TIMEOUT 0x102
#define WAIT_FAILED (-1)

typedef struct Event {
    char *name;
    int manual, signaled;
    unsigned gen, notify_seq;
    struct Event *next;
} Event;

typedef struct {
    uint16_t wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
} SYSTEMTIME;

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t changed = PTHREAD_COND_INITIALIZER;
static Event *events, *handles[MAXHANDLES];
static unsigned next_handle = 1;

static void trace(const char *what, const char *detail)
{
    fprintf(stderr, "coredll stand-in: %s %s\n", what, detail ? detail : "");
}

static Event *named(const char *name)
{
    Event *e;
    for (e = events; e && name; e = e->next)
        if (e->name && strcmp(e->name, name) == 0)
            return e;
    e = calloc(1, sizeof *e);
    e->name = name ? strdup(name) : NULL;
    e->next = events;
    events = e;
    return e;
}

static Event *of(void *h)
{
    uintptr_t i = (uintptr_t)h;
    return i > 0 && i < MAXHANDLES ? handles[i] : NULL;
}

void *CreateEvent(int zero, int manual, int initial, const char *name)
{
    Event *e;
    uintptr_t h;
    pthread_mutex_lock(&lock);
    e = named(name);
    if (!e->name || e->gen == 0) {
        e->manual = manual;
        e->signaled |= initial;
    }
    e->gen |= 1;
    while (handles[next_handle] || next_handle == 0)
        next_handle = (next_handle + 1) % MAXHANDLES;
    h = next_handle;
    handles[h] = e;
    pthread_mutex_unlock(&lock);
    return (void *)h;
}

int CloseHandle(void *h)
{
    uintptr_t i = (uintptr_t)h;
    int ok = 0;
    pthread_mutex_lock(&lock);
    if (of(h)) {
        handles[i] = NULL;
        ok = 1;
    }
    pthread_mutex_unlock(&lock);
    return ok;
}

/* 1 pulse, 2 reset, 3 set. */
int EventModify(void *h, int op)
{
    Event *e;
    pthread_mutex_lock(&lock);
    e = of(h);
    if (e) {
        if (op == 2)
            e->signaled = 0;
        else
            e->signaled = 1;
        if (op == 1)
            e->gen += 2; /* wakes the manual-reset waiters present now */
        pthread_cond_broadcast(&changed);
    }
    pthread_mutex_unlock(&lock);
    return e != NULL;
}

static int deadline_wait(struct timespec *until, int32_t ms)
{
    if (ms < 0)
        return pthread_cond_wait(&changed, &lock);
    return pthread_cond_timedwait(&changed, &lock, until);
}

int WaitForMultipleObjects(int n, void **hs, int all, int32_t ms)
{
    struct timespec until;
    unsigned gens[64];
    int i, rc = WAIT_TIMEOUT, ready;
    clock_gettime(CLOCK_REALTIME, &until);
    until.tv_sec += ms / 1000;
    until.tv_nsec += (ms % 1000) * 1000000;
    if (until.tv_nsec >= 1000000000) {
        until.tv_sec++;
        until.tv_nsec -= 1000000000;
    }
    pthread_mutex_lock(&lock);
    for (i = 0; i < n && i < 64; i++) {
        if (!of(hs[i])) {
            pthread_mutex_unlock(&lock);
            return WAIT_FAILED;
        }
        gens[i] = of(hs[i])->gen;
    }
    for (;;) {
        ready = 0;
        for (i = 0; i < n; i++) {
            Event *e = of(hs[i]);
            if (e && (e->signaled || (e->manual && e->gen != gens[i]))) {
                ready++;
                if (!all)
                    break;
            }
        }
        if (all ? ready == n : ready > 0) {
            rc = all ? 0 : i;
            for (i = 0; i < n; i++)
                if ((all || i == rc) && !of(hs[i])->manual)
                    of(hs[i])->signaled = 0;
            break;
        }
        if (deadline_wait(&until, ms) != 0 && ms >= 0)
            break;
    }
    pthread_mutex_unlock(&lock);
    return rc;
}

int WaitForSingleObject(void *h, int32_t ms)
{
    return WaitForMultipleObjects(1, &h, 0, ms);
}

/* Timed notifications: "POSTMSG_" + name sets the event name at the given local time. A later
 * notification for the same name replaces the earlier one. */
typedef struct {
    char *name;
    unsigned seq;
    time_t at;
} Notify;

static void *notify_thread(void *arg)
{
    Notify *n = arg;
    Event *e;
    while (time(NULL) < n->at)
        sleep(1);
    pthread_mutex_lock(&lock);
    e = named(n->name);
    if (e->notify_seq == n->seq) {
        e->signaled = 1;
        pthread_cond_broadcast(&changed);
    }
    pthread_mutex_unlock(&lock);
    free(n->name);
    free(n);
    return NULL;
}

int CeRunAppAtTime(const char *app, const SYSTEMTIME *st)
{
    struct tm tm = {0};
    pthread_t t;
    Notify *n;
    const char *name = strncmp(app, "POSTMSG_", 8) == 0 ? app + 8 : app;
    if (!st)
        return 1;
    tm.tm_year = st->wYear - 1900;
    tm.tm_mon = st->wMonth - 1;
    tm.tm_mday = st->wDay;
    tm.tm_hour = st->wHour;
    tm.tm_min = st->wMinute;
    tm.tm_sec = st->wSecond;
    tm.tm_isdst = -1;
    n = malloc(sizeof *n);
    n->name = strdup(name);
    n->at = mktime(&tm);
    pthread_mutex_lock(&lock);
    n->seq = ++named(name)->notify_seq;
    pthread_mutex_unlock(&lock);
    pthread_create(&t, NULL, notify_thread, n);
    pthread_detach(t);
    return 1;
}

int CeRunAppAtEvent(const char *app, int event)
{
    trace("CeRunAppAtEvent", app);
    return 1;
}

int CeClearUserNotification(void *h) { return 1; }

int CeGetUserNotificationHandles(void **list, int n, int *needed)
{
    *needed = 0;
    return 1;
}

int CeGetUserNotification(void *h, int size, int *needed, void *buf)
{
    *needed = 0;
    return 0;
}

/* File times count 100 ns steps since 1601 (UTC). */
int FileTimeToLocalFileTime(const int64_t *ft, int64_t *local)
{
    time_t now = (time_t)(*ft / 10000000 - 11644473600LL);
    struct tm tm;
    localtime_r(&now, &tm);
    *local = *ft + (int64_t)tm.tm_gmtoff * 10000000;
    return 1;
}

int FileTimeToSystemTime(const int64_t *ft, SYSTEMTIME *st)
{
    time_t secs = (time_t)(*ft / 10000000 - 11644473600LL);
    struct tm tm;
    gmtime_r(&secs, &tm);
    st->wYear = tm.tm_year + 1900;
    st->wMonth = tm.tm_mon + 1;
    st->wDayOfWeek = tm.tm_wday;
    st->wDay = tm.tm_mday;
    st->wHour = tm.tm_hour;
    st->wMinute = tm.tm_min;
    st->wSecond = tm.tm_sec;
    st->wMilliseconds = (*ft / 10000) % 1000;
    return 1;
}

int PowerPolicyNotify(int message, int on)
{
    char d[32];
    snprintf(d, sizeof d, "%d %d", message, on);
    trace("PowerPolicyNotify", d);
    return 1;
}

int SetSystemPowerState(const char *state, int flags, int options)
{
    char d[32];
    snprintf(d, sizeof d, "0x%x", flags);
    trace("SetSystemPowerState", d);
    return 0;
}

void GwesPowerOffSystem(void) { trace("GwesPowerOffSystem", NULL); }

int GetSystemPowerState(char *buf, int len, int *flags)
{
    snprintf(buf, len, "on");
    *flags = 0x10000;
    return 0;
}

int GetSystemPowerStatusEx(void *status, int update) { return 0; }
int GetSystemPowerStatusEx2(void *status, int len, int update) { return 0; }

int SystemParametersInfo(int action, int len, char *buf, int ini)
{
    struct utsname u;
    uname(&u);
    snprintf(buf, len, "%s", u.sysname);
    return 1;
}

/* TAPI: one line device with a fixed record. */
int lineInitializeEx(void **app, void *inst, void *cb, const char *name, int *devs, int *version, void *params)
{
    *app = (void *)1;
    *devs = 1;
    return 0;
}

int lineNegotiateAPIVersion(void *app, int dev, int low, int high, int *version, void *ext)
{
    *version = high;
    return 0;
}

int lineOpen(void *app, int dev, void **line, int version, int ext, void *inst, int priv, int media, void *params)
{
    *line = (void *)1;
    return 0;
}

int lineClose(void *line) { return 0; }
int lineShutdown(void *app) { return 0; }
