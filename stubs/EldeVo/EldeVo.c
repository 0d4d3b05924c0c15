/* STAND-IN for the native EldeVo.dll (the 5012 sensors' USB driver, not available here). It exports the
 * comm_* functions that TaldaRia's EldeVoWrapper declares and acts as simulated 5012-family sensors that
 * answer the CRLF-ended ASCII commands GalvoRo writes:
 *   I -> "<model>,01JAN2020,V1.00" (none while a zero calibration runs)   S -> "S,<serial>"   F -> "F,ACK"
 *   G,m,offset,filter,units,ccdf -> "G,m,ACK" ("NAK" if malformed)   U -> "U" (stream stops at once)
 *   T -> one data line, D -> one data line and then one more line per read, at most 10 per second:
 *        "T|D,burst,temperature,forward,reflected,peak,filter,measurement(hex),units(hex),ccdf,crest,dutycycle"
 *   Z -> starts a zero calibration; "Z,0" (pass) comes when it ends.   Anything else -> "E,<line>".
 * Settings (environment variables, read by comm_buildWBS5012USBDevList and for every data line):
 *   ELDEVO_SIM_SENSORS  which sensors exist: comma-separated, one entry per sensor, "model[:forward[:reflected]]",
 *                       model 5012, 5016..5019, power in watts (default 0), e.g. "5012:100:2.5,5016:10:0.5".
 *                       Unset or empty: there is no device. Sensor i (1-based) is "5012USB<i>" with serial
 *                       <model><i, 5 digits>.
 *   ELDEVO_SIM_ZERO_MS  how long a zero calibration takes, in ms (default 3000).
 * Built by the Makefile into libEldeVo.so; TaldaRia.dll.config maps EldeVo.dll to it for Mono. */
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define LINE_MAX_LEN 256
#define OUT_MAX 4096

typedef struct {
    int index, open, streaming, zeroing, err;
    pthread_mutex_t lock;
    pthread_cond_t cond;
    char in[LINE_MAX_LEN];       /* command line being written */
    int inLen;
    char out[OUT_MAX];           /* reply bytes waiting to be read, CRLF-ended lines */
    int outLen;
    double lastData, zeroEnd;
    int measurement, units;
    double offset, filter, ccdf;
} Device;

static double now(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec / 1e9;
}

/* Entry 'index' (0-based) of ELDEVO_SIM_SENSORS: model and power; returns the number of entries. */
static int sensor(int index, char *model, double *forward, double *reflected)
{
    const char *list = getenv("ELDEVO_SIM_SENSORS");
    int count = 0;
    if (!list || !*list)
        return 0;
    for (const char *p = list; p; p = strchr(p, ','), p = p ? p + 1 : p, count++) {
        if (count == index) {
            char m[16] = "";
            double f = 0, r = 0;
            sscanf(p, " %15[^:,]:%lf:%lf", m, &f, &r);
            if (model) strcpy(model, m);
            if (forward) *forward = f;
            if (reflected) *reflected = r;
        }
    }
    return count;
}

static void reply(Device *d, const char *line)
{
    int n = (int)strlen(line);
    if (d->outLen + n + 2 > OUT_MAX)
        return;
    memcpy(d->out + d->outLen, line, n);
    memcpy(d->out + d->outLen + n, "\r\n", 2);
    d->outLen += n + 2;
    pthread_cond_broadcast(&d->cond);
}

/* Numbers as "%.5e" with '.' whatever the C locale says. */
static char *number(char *p, double value)
{
    int n = sprintf(p, ",%.5e", value);
    for (char *c = p + 1; c < p + n; c++)
        if (*c == ',') *c = '.';
    return p + n;
}

static void dataLine(Device *d, char type)
{
    double f = 0, r = 0;
    char line[LINE_MAX_LEN], *p = line;
    sensor(d->index, NULL, &f, &r);
    p += sprintf(p, "%c", type);
    p = number(p, f);             /* burst */
    p = number(p, 25.0);          /* temperature */
    p = number(p, f);
    p = number(p, r);
    p = number(p, f);             /* peak */
    p = number(p, d->filter);
    p += sprintf(p, ",%X,%X", d->measurement, d->units);
    p = number(p, 0.0);           /* ccdf */
    p = number(p, 0.0);           /* crest */
    number(p, 100.0);             /* duty cycle */
    reply(d, line);
}

/* Lines the device sends by itself: the end of a zero calibration, and stream data when due. */
static void pump(Device *d)
{
    if (d->zeroing && now() >= d->zeroEnd) {
        d->zeroing = 0;
        reply(d, "Z,0");
    }
    if (d->streaming && d->outLen == 0 && now() - d->lastData >= 0.1) {
        d->lastData = now();
        dataLine(d, 'D');
    }
}

static void command(Device *d, char *line)
{
    char text[LINE_MAX_LEN], model[16];
    int m, u;
    double o, f, c;
    while (*line == ' ') line++;
    for (int n = (int)strlen(line); n > 0 && (line[n - 1] == ' ' || line[n - 1] == '\r'); n--)
        line[n - 1] = 0;
    sensor(d->index, model, NULL, NULL);
    if (!strcmp(line, "I")) {
        if (d->zeroing)
            return;
        snprintf(text, sizeof text, "%s,01JAN2020,V1.00", model);
    } else if (!strcmp(line, "S"))
        snprintf(text, sizeof text, "S,%s%05d", model, d->index + 1);
    else if (!strcmp(line, "F"))
        strcpy(text, "F,ACK");
    else if (line[0] == 'G') {
        if (sscanf(line, "G,%d,%lf,%lf,%d,%lf", &m, &o, &f, &u, &c) == 5 && m >= 0 && m <= 11 && u >= 0 && u <= 14) {
            d->measurement = m; d->offset = o; d->filter = f; d->units = u; d->ccdf = c;
            snprintf(text, sizeof text, "G,%d,ACK", m);
        } else
            strcpy(text, "G,?,NAK");
    } else if (!strcmp(line, "T")) {
        dataLine(d, 'T');
        return;
    } else if (!strcmp(line, "D")) {
        d->streaming = 1;
        d->lastData = now();
        dataLine(d, 'D');
        return;
    } else if (!strcmp(line, "U")) {
        d->streaming = 0;
        strcpy(text, "U");
    } else if (!strcmp(line, "Z")) {
        const char *ms = getenv("ELDEVO_SIM_ZERO_MS");
        d->zeroing = 1;
        d->zeroEnd = now() + (ms && *ms ? atof(ms) : 3000.0) / 1000.0;
        return;
    } else
        snprintf(text, sizeof text, "E,%.200s", line);
    reply(d, text);
}

int comm_createWBS5012USBDevMngr(void **p_handle)
{
    static int manager;
    *p_handle = &manager;
    return 1;
}

int comm_buildWBS5012USBDevList(void *h, int *p_numDevsFound)
{
    *p_numDevsFound = sensor(-1, NULL, NULL, NULL);
    return h != NULL;
}

/* Each call makes a fresh device handle; handles are never freed, so a closed one stays safe to use. */
int comm_createWBS5012USB(void *h, int index, void **p_handle, int rcvBufSz)
{
    Device *d;
    *p_handle = NULL;
    if (!h || index < 0 || index >= sensor(-1, NULL, NULL, NULL) || !(d = calloc(1, sizeof *d)))
        return 0;
    d->index = index;
    d->measurement = 1;          /* average */
    d->units = 9;                /* W */
    d->filter = 4500;
    pthread_mutex_init(&d->lock, NULL);
    pthread_cond_init(&d->cond, NULL);
    *p_handle = d;
    (void)rcvBufSz;
    return 1;
}

int comm_openWBS5012USB(void *h)
{
    Device *d = h;
    if (!d) return 0;
    pthread_mutex_lock(&d->lock);
    d->open = 1;
    pthread_mutex_unlock(&d->lock);
    return 1;
}

int comm_close(void *h)
{
    Device *d = h;
    if (!d) return 0;
    pthread_mutex_lock(&d->lock);
    d->open = d->streaming = d->zeroing = d->outLen = d->inLen = 0;
    pthread_cond_broadcast(&d->cond);
    pthread_mutex_unlock(&d->lock);
    return 1;
}

int comm_write(void *h, const char *buf, int bytesToWrite, int *bytesWritten, int timeoutMS)
{
    Device *d = h;
    *bytesWritten = 0;
    if (!d) return 0;
    pthread_mutex_lock(&d->lock);
    if (!d->open) {
        d->err = 1;
        pthread_mutex_unlock(&d->lock);
        return 0;
    }
    for (int i = 0; i < bytesToWrite; i++) {
        if (buf[i] == '\n') {
            d->in[d->inLen] = 0;
            command(d, d->in);
            d->inLen = 0;
        } else if (d->inLen < LINE_MAX_LEN - 1)
            d->in[d->inLen++] = buf[i];
    }
    *bytesWritten = bytesToWrite;
    pthread_mutex_unlock(&d->lock);
    (void)timeoutMS;
    return 1;
}

/* Waits (in short slices, so that stream and zero lines come on time) until 'ready' holds, the device
 * closes, or timeoutMS passes. Called with the lock held. */
static int waitFor(Device *d, int (*ready)(Device *), int timeoutMS)
{
    double end = now() + timeoutMS / 1000.0;
    for (;;) {
        pump(d);
        if (!d->open) {
            d->err = 1;
            return 0;
        }
        if (ready(d))
            return 1;
        if (now() >= end) {
            d->err = 2;
            return 0;
        }
        struct timespec ts;
        clock_gettime(CLOCK_REALTIME, &ts);
        ts.tv_nsec += 20000000;
        if (ts.tv_nsec >= 1000000000) { ts.tv_sec++; ts.tv_nsec -= 1000000000; }
        pthread_cond_timedwait(&d->cond, &d->lock, &ts);
    }
}

static int hasBytes(Device *d) { return d->outLen > 0; }
static int hasLine(Device *d) { return memchr(d->out, '\n', d->outLen) != NULL; }

static int take(Device *d, char *buf, int n)
{
    if (n > d->outLen) n = d->outLen;
    memcpy(buf, d->out, n);
    memmove(d->out, d->out + n, d->outLen - n);
    d->outLen -= n;
    return n;
}

int comm_read(void *h, char *p_buf, int bytesToRead, int *bytesRead, int timeoutMS)
{
    Device *d = h;
    int ok;
    *bytesRead = 0;
    if (!d) return 0;
    pthread_mutex_lock(&d->lock);
    if ((ok = waitFor(d, hasBytes, timeoutMS)))
        *bytesRead = take(d, p_buf, bytesToRead);
    pthread_mutex_unlock(&d->lock);
    return ok;
}

int comm_readInBuff(void *h, char *buf, int bytesToRead, int *bytesRead)
{
    return comm_read(h, buf, bytesToRead, bytesRead, 0);
}

/* purgeMask bit 0: the bytes waiting to be read; bit 1: a command line not yet ended. */
int comm_purge(void *h, int purgeMask)
{
    Device *d = h;
    if (!d) return 0;
    pthread_mutex_lock(&d->lock);
    if (purgeMask & 1) d->outLen = 0;
    if (purgeMask & 2) d->inLen = 0;
    pthread_mutex_unlock(&d->lock);
    return 1;
}

/* One line without its CR LF; false when none comes within timeoutMS or the device is closed. */
int comm_readLine(void *h, char *p_buf, int bufSz, int *lineLen, int timeoutMS)
{
    Device *d = h;
    int ok;
    *lineLen = 0;
    if (!d || bufSz < 1) return 0;
    pthread_mutex_lock(&d->lock);
    if ((ok = waitFor(d, hasLine, timeoutMS))) {
        char line[OUT_MAX];
        int n = (int)((char *)memchr(d->out, '\n', d->outLen) - d->out) + 1;
        take(d, line, n);
        while (n > 0 && (line[n - 1] == '\n' || line[n - 1] == '\r')) n--;
        if (n > bufSz - 1) n = bufSz - 1;
        memcpy(p_buf, line, n);
        p_buf[n] = 0;
        *lineLen = n;
    }
    pthread_mutex_unlock(&d->lock);
    return ok;
}

int comm_getLastErr(void *h)
{
    return h ? ((Device *)h)->err : 1;
}

int comm_translateLastErr(void *h, int errCode, char *buf, int numChars, int includeDebugInfo)
{
    static const char *texts[] = { "No error", "Device not open", "Timed out" };
    (void)h; (void)includeDebugInfo;
    if (!buf || numChars < 1) return 0;
    snprintf(buf, numChars, "%s", errCode >= 0 && errCode <= 2 ? texts[errCode] : "Unknown error");
    return 1;
}
