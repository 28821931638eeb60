/* Stand-in for winmm.dll (waveOut*), not the real sound device: one output device that makes no
   sound. A written buffer "plays" for dwBufferLength / nAvgBytesPerSec seconds on a thread of
   its own, which then calls the CALLBACK_FUNCTION with MM_WOM_DONE. Pause and restart stop and
   resume that clock; reset abandons it without a callback. Layouts follow clsSAQT (WAVEHDR has
   32-bit fields; lpData is a cut pointer and is never read) and clsSTKWAV (WAVEOUTCAPS). */
#include <pthread.h>
#include <stdint.h>
#include <string.h>
#include <time.h>

#define MMSYSERR_BADDEVICEID 2
#define MMSYSERR_INVALHANDLE 5
#define MMSYSERR_NOMEM 7
#define MMSYSERR_INVALPARAM 11
#define WAVERR_BADFORMAT 32
#define WAVERR_STILLPLAYING 33
#define WAVERR_UNPREPARED 34
#define CALLBACK_TYPEMASK 0x70000
#define CALLBACK_FUNCTION 0x30000
#define MM_WOM_DONE 0x3BD
#define WHDR_DONE 1
#define WHDR_PREPARED 2
#define WHDR_INQUEUE 0x10
#define MAXOPEN 16

typedef struct {
    int16_t wFormatTag, nChannels;
    int32_t nSamplesPerSec, nAvgBytesPerSec;
    int16_t nBlockAlign, wBitsPerSample, cbSize;
} WAVEFORMATEX;

typedef struct {
    int32_t lpData, dwBufferLength, dwBytesRecorded, dwUser, dwFlags, dwLoops, lpNext, Reserved;
} WAVEHDR;

typedef void (*WAVECALLBACK)(intptr_t hwo, int uMsg, int dwInstance, WAVEHDR *hdr, int dwParam2);

static struct wave {
    int used, playing, paused, cancel, has_thread;
    WAVECALLBACK cb;
    int instance, bytes_per_sec;
    WAVEHDR hdr;          /* our own copy, handed to the callback */
    long long left_ns;    /* time still to play while paused */
    struct timespec end;  /* when playing ends while not paused */
    pthread_t thread;
} waves[MAXOPEN];

static pthread_mutex_t mu = PTHREAD_MUTEX_INITIALIZER;
static pthread_cond_t cv;
static pthread_once_t once = PTHREAD_ONCE_INIT;

static void init_cv(void)
{
    pthread_condattr_t a;
    pthread_condattr_init(&a);
    pthread_condattr_setclock(&a, CLOCK_MONOTONIC);
    pthread_cond_init(&cv, &a);
}

static long long now_ns(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return t.tv_sec * 1000000000LL + t.tv_nsec;
}

static void set_end(struct wave *w, long long ns)
{
    ns += now_ns();
    w->end.tv_sec = ns / 1000000000LL;
    w->end.tv_nsec = ns % 1000000000LL;
}

static long long end_ns(struct wave *w)
{
    return w->end.tv_sec * 1000000000LL + w->end.tv_nsec;
}

static struct wave *get(int h)
{
    return (h >= 1 && h <= MAXOPEN && waves[h - 1].used) ? &waves[h - 1] : NULL;
}

static void *player(void *arg)
{
    struct wave *w = arg;
    WAVECALLBACK cb;

    pthread_mutex_lock(&mu);
    for (;;) {
        if (w->cancel) { pthread_mutex_unlock(&mu); return NULL; }
        if (w->paused) pthread_cond_wait(&cv, &mu);
        else if (now_ns() >= end_ns(w)) break;
        else pthread_cond_timedwait(&cv, &mu, &w->end);
    }
    w->playing = 0;
    w->hdr.dwFlags = (w->hdr.dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
    cb = w->cb;
    pthread_mutex_unlock(&mu);
    if (cb) cb(w - waves + 1, MM_WOM_DONE, w->instance, &w->hdr, 0);
    return NULL;
}

/* Ends the player thread without its callback (or waits for a callback already under way).
   Called with mu held. */
static void stop(struct wave *w)
{
    if (!w->has_thread) return;
    w->cancel = 1;
    pthread_cond_broadcast(&cv);
    pthread_mutex_unlock(&mu);
    if (pthread_equal(w->thread, pthread_self())) pthread_detach(w->thread);
    else pthread_join(w->thread, NULL);
    pthread_mutex_lock(&mu);
    w->has_thread = 0;
    w->cancel = 0;
    w->playing = 0;
}

int waveOutGetNumDevs(void)
{
    return 1;
}

/* Fills one device. With CharSet.Auto Mono marshals szPname as 32 bytes (52 in all); a
   caller that marshals it as UTF-16 passes 84, and gets the name in UTF-16. */
int waveOutGetDevCaps(int uDeviceID, unsigned char *caps, int size)
{
    static const char name[] = "Stand-in wave out";
    int wide = size >= 84, i;
    int32_t formats = 0xFFF; /* WAVE_FORMAT_1M08 .. 4S16 */
    int16_t channels = 2;

    if (uDeviceID != 0 && uDeviceID != -1) return MMSYSERR_BADDEVICEID;
    if (caps == NULL || size < 52) return MMSYSERR_INVALPARAM;
    memset(caps, 0, wide ? 84 : 52);
    caps[0] = 1;    /* wMid */
    caps[5] = 1;    /* vDriverVersion 1.0 */
    for (i = 0; name[i]; i++) {
        if (wide) caps[8 + 2 * i] = name[i];
        else caps[8 + i] = name[i];
    }
    i = wide ? 72 : 40;
    memcpy(caps + i, &formats, 4);
    memcpy(caps + i + 4, &channels, 2);
    return 0;
}

int waveOutOpen(int *phwo, int uDeviceID, WAVEFORMATEX *fmt, WAVECALLBACK callback,
                int dwInstance, int dwFlags)
{
    int i;

    pthread_once(&once, init_cv);
    if (uDeviceID != 0 && uDeviceID != -1) return MMSYSERR_BADDEVICEID;
    if (phwo == NULL || fmt == NULL) return MMSYSERR_INVALPARAM;
    if (fmt->wFormatTag != 1 || fmt->nAvgBytesPerSec <= 0) return WAVERR_BADFORMAT;
    pthread_mutex_lock(&mu);
    for (i = 0; i < MAXOPEN && waves[i].used; i++) {}
    if (i == MAXOPEN) { pthread_mutex_unlock(&mu); return MMSYSERR_NOMEM; }
    memset(&waves[i], 0, sizeof waves[i]);
    waves[i].used = 1;
    if ((dwFlags & CALLBACK_TYPEMASK) == CALLBACK_FUNCTION) waves[i].cb = callback;
    waves[i].instance = dwInstance;
    waves[i].bytes_per_sec = fmt->nAvgBytesPerSec;
    *phwo = i + 1;
    pthread_mutex_unlock(&mu);
    return 0;
}

int waveOutPrepareHeader(int hwo, WAVEHDR *hdr, int size)
{
    (void)size;
    if (get(hwo) == NULL) return MMSYSERR_INVALHANDLE;
    if (hdr == NULL) return MMSYSERR_INVALPARAM;
    hdr->dwFlags |= WHDR_PREPARED;
    return 0;
}

int waveOutUnprepareHeader(int hwo, WAVEHDR *hdr, int size)
{
    struct wave *w;
    int r = 0;
    (void)size;
    pthread_mutex_lock(&mu);
    if ((w = get(hwo)) == NULL) r = MMSYSERR_INVALHANDLE;
    else if (hdr == NULL) r = MMSYSERR_INVALPARAM;
    else if (w->playing) r = WAVERR_STILLPLAYING;
    else hdr->dwFlags &= ~(WHDR_PREPARED | WHDR_INQUEUE);
    pthread_mutex_unlock(&mu);
    return r;
}

/* One buffer at a time: a second write while one plays is refused. */
int waveOutWrite(int hwo, WAVEHDR *hdr, int size)
{
    struct wave *w;
    int r = 0;
    (void)size;
    pthread_mutex_lock(&mu);
    if ((w = get(hwo)) == NULL) r = MMSYSERR_INVALHANDLE;
    else if (hdr == NULL || hdr->dwBufferLength < 0) r = MMSYSERR_INVALPARAM;
    else if (!(hdr->dwFlags & WHDR_PREPARED)) r = WAVERR_UNPREPARED;
    else if (w->playing) r = WAVERR_STILLPLAYING;
    if (r) { pthread_mutex_unlock(&mu); return r; }
    stop(w); /* joins the thread of the previous buffer */
    hdr->dwFlags = (hdr->dwFlags & ~WHDR_DONE) | WHDR_INQUEUE;
    w->hdr = *hdr;
    w->left_ns = hdr->dwBufferLength * 1000000000LL / w->bytes_per_sec;
    if (!w->paused) set_end(w, w->left_ns);
    w->playing = 1;
    if (pthread_create(&w->thread, NULL, player, w) != 0) { w->playing = 0; r = MMSYSERR_NOMEM; }
    else w->has_thread = 1;
    pthread_mutex_unlock(&mu);
    return r;
}

int waveOutPause(int hwo)
{
    struct wave *w;
    long long left;
    pthread_mutex_lock(&mu);
    if ((w = get(hwo)) == NULL) { pthread_mutex_unlock(&mu); return MMSYSERR_INVALHANDLE; }
    if (!w->paused) {
        left = end_ns(w) - now_ns();
        if (w->playing) w->left_ns = left > 0 ? left : 0;
        w->paused = 1;
    }
    pthread_mutex_unlock(&mu);
    return 0;
}

int waveOutRestart(int hwo)
{
    struct wave *w;
    pthread_mutex_lock(&mu);
    if ((w = get(hwo)) == NULL) { pthread_mutex_unlock(&mu); return MMSYSERR_INVALHANDLE; }
    if (w->paused) {
        w->paused = 0;
        if (w->playing) set_end(w, w->left_ns);
        pthread_cond_broadcast(&cv);
    }
    pthread_mutex_unlock(&mu);
    return 0;
}

int waveOutReset(int hwo)
{
    struct wave *w;
    pthread_mutex_lock(&mu);
    if ((w = get(hwo)) == NULL) { pthread_mutex_unlock(&mu); return MMSYSERR_INVALHANDLE; }
    stop(w);
    w->paused = 0;
    w->hdr.dwFlags = (w->hdr.dwFlags & ~WHDR_INQUEUE) | WHDR_DONE;
    pthread_mutex_unlock(&mu);
    return 0;
}

int waveOutClose(int hwo)
{
    struct wave *w;
    pthread_mutex_lock(&mu);
    if ((w = get(hwo)) == NULL) { pthread_mutex_unlock(&mu); return MMSYSERR_INVALHANDLE; }
    if (w->playing) { pthread_mutex_unlock(&mu); return WAVERR_STILLPLAYING; }
    stop(w);
    w->used = 0;
    pthread_mutex_unlock(&mu);
    return 0;
}
