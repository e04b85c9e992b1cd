/*
 * Stand-in for the Windows DLL winmm.dll (built as libwinmm.so; Mono loads it beside the exe for
 * DllImport("winmm.dll")). It holds the waveOut calls NAudio's WaveOut makes, for one output
 * device with no sound card behind it (waveOutGetNumDevs reports 1).
 *
 * Each open device has a player thread that "plays" the queued buffers in real time: a buffer
 * takes its byte length divided by the format's bytes per second, then it is marked done
 * (WHDR_DONE set, WHDR_INQUEUE cleared) like a device would.
 * - CALLBACK_FUNCTION: the callback then gets WOM_DONE for the buffer, so the player keeps
 *   feeding new buffers. waveOutReset returns the queued buffers at once, with WOM_DONE on the
 *   calling thread.
 * - CALLBACK_WINDOW: from here there is no way to post a message into Mono's window queue, so
 *   buffers are only marked done and no MM_WOM_DONE is sent. NAudio picks this mode when
 *   WaveOut is created on a thread that has a SynchronizationContext (a WinForms UI thread):
 *   the first buffers are played out and then the output waits for the next Play.
 * waveOutUnprepareHeader and waveOutClose drop buffers still queued, so no header is touched
 * after the caller has let it go.
 */
#include <errno.h>
#include <pthread.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>

#define MMSYSERR_NOERROR 0
#define MMSYSERR_BADDEVICEID 2
#define MMSYSERR_INVALHANDLE 5
#define MMSYSERR_NOMEM 7
#define MMSYSERR_INVALPARAM 11
#define WAVERR_UNPREPARED 34

#define WHDR_DONE 0x01
#define WHDR_PREPARED 0x02
#define WHDR_INQUEUE 0x10

#define CALLBACK_TYPEMASK 0x00070000
#define CALLBACK_FUNCTION 0x00030000
#define WOM_DONE 0x3BD

#define TIME_MS 1
#define TIME_SAMPLES 2
#define TIME_BYTES 4

typedef struct wavehdr {
    char *lpData;
    uint32_t dwBufferLength;
    uint32_t dwBytesRecorded;
    uintptr_t dwUser;
    uint32_t dwFlags;
    uint32_t dwLoops;
    struct wavehdr *lpNext;     /* links the queue, as the field is meant for the driver */
    uintptr_t reserved;
} WAVEHDR;

#pragma pack(push, 1)
typedef struct {
    uint16_t wFormatTag;
    uint16_t nChannels;
    uint32_t nSamplesPerSec;
    uint32_t nAvgBytesPerSec;
    uint16_t nBlockAlign;
    uint16_t wBitsPerSample;
    uint16_t cbSize;
} WAVEFORMATEX;
#pragma pack(pop)

typedef struct {
    uint32_t wType;
    uint32_t value;             /* first member of the union: ms, sample or cb */
} MMTIME;

typedef struct {
    uint16_t wMid, wPid;
    uint32_t vDriverVersion;
    char szPname[32];
    uint32_t dwFormats;
    uint16_t wChannels, wReserved1;
    uint32_t dwSupport;
} WAVEOUTCAPS;

typedef void (*WAVECALLBACK)(void *hwo, uint32_t msg, uintptr_t instance, WAVEHDR *hdr, uintptr_t reserved);

typedef struct {
    pthread_mutex_t lock;
    pthread_cond_t wake;
    WAVEHDR *head, *tail;
    uint32_t open_flags;
    uintptr_t callback, instance;
    uint32_t bytes_per_sec, block_align;
    uint64_t played;            /* bytes played since open or reset */
    int paused, closed;
} WAVEOUT;

static const char product_name[] = "Stand-in output";
static uint32_t device_volume = 0xFFFFFFFFu;

static int valid_device(intptr_t id)
{
    return id == 0 || id == -1;   /* device 0 or WAVE_MAPPER */
}

static void add_ns(struct timespec *t, uint64_t ns)
{
    ns += (uint64_t)t->tv_nsec;
    t->tv_sec += (time_t)(ns / 1000000000u);
    t->tv_nsec = (long)(ns % 1000000000u);
}

static int before(const struct timespec *a, const struct timespec *b)
{
    return a->tv_sec < b->tv_sec || (a->tv_sec == b->tv_sec && a->tv_nsec < b->tv_nsec);
}

static uint64_t duration_ns(WAVEOUT *w, WAVEHDR *h)
{
    return (uint64_t)h->dwBufferLength * 1000000000u / (w->bytes_per_sec ? w->bytes_per_sec : 1);
}

/* Takes h out of the queue if it is there; the lock is held. */
static void unlink_header(WAVEOUT *w, WAVEHDR *h)
{
    WAVEHDR *prev = NULL, *p;
    for (p = w->head; p; prev = p, p = p->lpNext) {
        if (p != h)
            continue;
        if (prev) prev->lpNext = p->lpNext; else w->head = p->lpNext;
        if (w->tail == p) w->tail = prev;
        p->lpNext = NULL;
        p->dwFlags = (p->dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
        return;
    }
}

static void *player(void *arg)
{
    WAVEOUT *w = arg;
    WAVEHDR *current = NULL;      /* the buffer being played out, due at 'due' */
    struct timespec due = {0, 0}, last_end = {0, 0}, now;

    pthread_mutex_lock(&w->lock);
    while (!w->closed) {
        if (w->paused || !w->head) {
            current = NULL;
            pthread_cond_wait(&w->wake, &w->lock);
            continue;
        }
        if (current != w->head) {
            /* Start the head buffer where the last one ended, or now after a gap. */
            current = w->head;
            clock_gettime(CLOCK_MONOTONIC, &now);
            due = before(&now, &last_end) ? last_end : now;
            add_ns(&due, duration_ns(w, current));
        }
        if (pthread_cond_timedwait(&w->wake, &w->lock, &due) != ETIMEDOUT || current != w->head
            || w->paused || w->closed)
            continue;

        /* The head buffer has been played. */
        w->head = current->lpNext;
        if (!w->head) w->tail = NULL;
        current->lpNext = NULL;
        current->dwFlags = (current->dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
        w->played += current->dwBufferLength;
        last_end = due;
        if ((w->open_flags & CALLBACK_TYPEMASK) == CALLBACK_FUNCTION && w->callback) {
            WAVEHDR *done = current;
            pthread_mutex_unlock(&w->lock);
            ((WAVECALLBACK)w->callback)(w, WOM_DONE, w->instance, done, 0);
            pthread_mutex_lock(&w->lock);
        }
        current = NULL;
    }
    pthread_mutex_unlock(&w->lock);

    pthread_cond_destroy(&w->wake);
    pthread_mutex_destroy(&w->lock);
    free(w);
    return NULL;
}

int waveOutGetNumDevs(void)
{
    return 1;
}

/* Mono marshals NAudio's capabilities struct with 8-bit names on Linux (100 bytes: the 52-byte
   WAVEOUTCAPS followed by three GUIDs, left zero). */
int waveOutGetDevCaps(intptr_t device, WAVEOUTCAPS *caps, int size)
{
    if (!valid_device(device))
        return MMSYSERR_BADDEVICEID;
    if (!caps || size < (int)sizeof(WAVEOUTCAPS))
        return MMSYSERR_INVALPARAM;
    memset(caps, 0, (size_t)size);
    strcpy(caps->szPname, product_name);
    caps->vDriverVersion = 0x0100;
    caps->dwFormats = 0x000FFFFF;    /* every standard format */
    caps->wChannels = 2;
    caps->dwSupport = 0x0004 | 0x0008;   /* WAVECAPS_VOLUME | WAVECAPS_LRVOLUME */
    return MMSYSERR_NOERROR;
}

int waveOutOpen(void **phwo, intptr_t device, const WAVEFORMATEX *format, uintptr_t callback,
                uintptr_t instance, uint32_t flags)
{
    WAVEOUT *w;
    pthread_condattr_t attr;
    pthread_t thread;

    if (!valid_device(device))
        return MMSYSERR_BADDEVICEID;
    if (!phwo || !format || format->nAvgBytesPerSec == 0)
        return MMSYSERR_INVALPARAM;
    w = calloc(1, sizeof *w);
    if (!w)
        return MMSYSERR_NOMEM;
    pthread_mutex_init(&w->lock, NULL);
    pthread_condattr_init(&attr);
    pthread_condattr_setclock(&attr, CLOCK_MONOTONIC);
    pthread_cond_init(&w->wake, &attr);
    pthread_condattr_destroy(&attr);
    w->open_flags = flags;
    w->callback = callback;
    w->instance = instance;
    w->bytes_per_sec = format->nAvgBytesPerSec;
    w->block_align = format->nBlockAlign ? format->nBlockAlign : 1;
    if (pthread_create(&thread, NULL, player, w) != 0) {
        pthread_cond_destroy(&w->wake);
        pthread_mutex_destroy(&w->lock);
        free(w);
        return MMSYSERR_NOMEM;
    }
    pthread_detach(thread);
    *phwo = w;
    return MMSYSERR_NOERROR;
}

int waveOutClose(void *hwo)
{
    WAVEOUT *w = hwo;
    if (!w)
        return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&w->lock);
    while (w->head)
        unlink_header(w, w->head);
    w->closed = 1;                /* the player thread frees the device */
    pthread_cond_signal(&w->wake);
    pthread_mutex_unlock(&w->lock);
    return MMSYSERR_NOERROR;
}

int waveOutPrepareHeader(void *hwo, WAVEHDR *h, int size)
{
    (void)size;
    if (!hwo)
        return MMSYSERR_INVALHANDLE;
    if (!h)
        return MMSYSERR_INVALPARAM;
    h->dwFlags |= WHDR_PREPARED;
    return MMSYSERR_NOERROR;
}

int waveOutUnprepareHeader(void *hwo, WAVEHDR *h, int size)
{
    WAVEOUT *w = hwo;
    (void)size;
    if (!w)
        return MMSYSERR_INVALHANDLE;
    if (!h)
        return MMSYSERR_INVALPARAM;
    pthread_mutex_lock(&w->lock);
    unlink_header(w, h);
    h->dwFlags &= ~WHDR_PREPARED;
    pthread_cond_signal(&w->wake);
    pthread_mutex_unlock(&w->lock);
    return MMSYSERR_NOERROR;
}

int waveOutWrite(void *hwo, WAVEHDR *h, int size)
{
    WAVEOUT *w = hwo;
    (void)size;
    if (!w)
        return MMSYSERR_INVALHANDLE;
    if (!h)
        return MMSYSERR_INVALPARAM;
    if (!(h->dwFlags & WHDR_PREPARED))
        return WAVERR_UNPREPARED;
    pthread_mutex_lock(&w->lock);
    h->dwFlags = (h->dwFlags & ~WHDR_DONE) | WHDR_INQUEUE;
    h->lpNext = NULL;
    if (w->tail) w->tail->lpNext = h; else w->head = h;
    w->tail = h;
    pthread_cond_signal(&w->wake);
    pthread_mutex_unlock(&w->lock);
    return MMSYSERR_NOERROR;
}

int waveOutPause(void *hwo)
{
    WAVEOUT *w = hwo;
    if (!w)
        return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&w->lock);
    w->paused = 1;
    pthread_cond_signal(&w->wake);
    pthread_mutex_unlock(&w->lock);
    return MMSYSERR_NOERROR;
}

int waveOutRestart(void *hwo)
{
    WAVEOUT *w = hwo;
    if (!w)
        return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&w->lock);
    w->paused = 0;
    pthread_cond_signal(&w->wake);
    pthread_mutex_unlock(&w->lock);
    return MMSYSERR_NOERROR;
}

int waveOutReset(void *hwo)
{
    WAVEOUT *w = hwo;
    WAVEHDR *returned, *h;
    WAVECALLBACK callback = NULL;
    uintptr_t instance;
    if (!w)
        return MMSYSERR_INVALHANDLE;
    pthread_mutex_lock(&w->lock);
    if ((w->open_flags & CALLBACK_TYPEMASK) == CALLBACK_FUNCTION)
        callback = (WAVECALLBACK)w->callback;
    instance = w->instance;
    returned = w->head;
    for (h = w->head; h; h = h->lpNext)
        h->dwFlags = (h->dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
    w->head = w->tail = NULL;
    w->played = 0;
    w->paused = 0;
    pthread_cond_signal(&w->wake);
    pthread_mutex_unlock(&w->lock);
    while (returned) {
        h = returned;
        returned = h->lpNext;
        h->lpNext = NULL;
        if (callback)
            callback(w, WOM_DONE, instance, h, 0);
    }
    return MMSYSERR_NOERROR;
}

int waveOutGetPosition(void *hwo, MMTIME *t, int size)
{
    WAVEOUT *w = hwo;
    uint64_t bytes;
    if (!w)
        return MMSYSERR_INVALHANDLE;
    if (!t || size < (int)sizeof(MMTIME))
        return MMSYSERR_INVALPARAM;
    pthread_mutex_lock(&w->lock);
    bytes = w->played;
    pthread_mutex_unlock(&w->lock);
    if (t->wType == TIME_MS)
        t->value = (uint32_t)(bytes * 1000u / w->bytes_per_sec);
    else if (t->wType == TIME_SAMPLES)
        t->value = (uint32_t)(bytes / w->block_align);
    else {
        t->wType = TIME_BYTES;
        t->value = (uint32_t)bytes;
    }
    return MMSYSERR_NOERROR;
}

int waveOutSetVolume(void *hwo, uint32_t volume)
{
    (void)hwo;
    device_volume = volume;
    return MMSYSERR_NOERROR;
}

int waveOutGetVolume(void *hwo, uint32_t *volume)
{
    (void)hwo;
    if (!volume)
        return MMSYSERR_INVALPARAM;
    *volume = device_volume;
    return MMSYSERR_NOERROR;
}
