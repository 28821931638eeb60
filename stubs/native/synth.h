/* Shared by the AquesTalk stand-ins (aquestalk.c, aquestalk2.c), not the real engine: turns a
   phonetic text (UTF-8) into a whole RIFF WAVE image, 8000 Hz, 16 bit, mono. Each kana is a short
   tone, 、。？ / , are pauses, ' lowers the pitch after it until the next pause, ー holds the
   previous tone, っ is a short silence, ; and + are accepted and make no sound. */
#include <math.h>
#include <stdlib.h>
#include <string.h>

#ifndef M_PI
#define M_PI 3.14159265358979323846
#endif
#define RATE 8000
#define ERR_UNDEFINED 105 /* a character that is no reading symbol */
#define ERR_EMPTY 111     /* nothing to say */

enum { S_KANA, S_SMALL, S_LONG, S_SOKUON, S_PAUSE, S_ACCENT, S_MARK, S_BAD };

/* Decodes one UTF-8 character; returns its byte count, or 0 for a malformed sequence. */
static int utf8_next(const unsigned char *s, unsigned *c)
{
    int n, i;
    if (s[0] < 0x80) { *c = s[0]; return 1; }
    if ((s[0] & 0xE0) == 0xC0) { *c = s[0] & 0x1F; n = 2; }
    else if ((s[0] & 0xF0) == 0xE0) { *c = s[0] & 0x0F; n = 3; }
    else if ((s[0] & 0xF8) == 0xF0) { *c = s[0] & 0x07; n = 4; }
    else return 0;
    for (i = 1; i < n; i++) {
        if ((s[i] & 0xC0) != 0x80) return 0;
        *c = (*c << 6) | (s[i] & 0x3F);
    }
    return n;
}

/* Sorts a character into a symbol class; *ms gets its length in ms at speed 100. */
static int classify(unsigned c, int *ms)
{
    unsigned h = (c >= 0x30A1 && c <= 0x30F6) ? c - 0x60 : c; /* katakana -> hiragana */
    *ms = 0;
    if (c == 0x3063 || c == 0x30C3) { *ms = 80; return S_SOKUON; }          /* っ ッ */
    if (c == 0x30FC) { *ms = 100; return S_LONG; }                           /* ー */
    if (h == 0x3041 || h == 0x3043 || h == 0x3045 || h == 0x3047 || h == 0x3049 ||
        h == 0x3083 || h == 0x3085 || h == 0x3087 || h == 0x308E || h == 0x3095 ||
        h == 0x3096) { *ms = 60; return S_SMALL; }                           /* ぁ..ゖ ァ..ヶ */
    if ((c >= 0x3041 && c <= 0x3096) || (c >= 0x30A1 && c <= 0x30FA)) { *ms = 100; return S_KANA; }
    if (c == 0x3002 || c == 0xFF1F) { *ms = 400; return S_PAUSE; }         /* 。？ */
    if (c == 0x3001 || c == '/') { *ms = 300; return S_PAUSE; }             /* 、/ */
    if (c == ',') { *ms = 200; return S_PAUSE; }
    if (c == '\'') return S_ACCENT;
    if (c == ';' || c == '+') return S_MARK;
    return S_BAD;
}

static void put32(unsigned char *p, unsigned v)
{
    p[0] = v & 0xFF; p[1] = (v >> 8) & 0xFF; p[2] = (v >> 16) & 0xFF; p[3] = v >> 24;
}

/* Walks koe; with out == NULL only counts samples. Returns the sample count or -error. */
static long walk(const unsigned char *koe, int speed, double pitch, short *out)
{
    long n = 0, i, len;
    int k, ms, kind;
    unsigned c;
    double f = 0, harm = 0, fall = 1.0, phase = 0;

    while (*koe) {
        k = utf8_next(koe, &c);
        if (k == 0) return -ERR_UNDEFINED;
        koe += k;
        kind = classify(c, &ms);
        if (kind == S_BAD) return -ERR_UNDEFINED;
        if (kind == S_ACCENT) { fall = 0.8; continue; }
        if (kind == S_PAUSE) { fall = 1.0; f = 0; }
        if (kind == S_KANA || kind == S_SMALL) {
            f = pitch * fall;
            harm = (c % 5) * 0.1; /* timbre differs by kana */
        }
        len = (long)ms * (RATE / 10) / speed; /* ms * RATE/1000 * 100/speed */
        if (out && f > 0 && (kind == S_KANA || kind == S_SMALL || kind == S_LONG)) {
            long ramp = len < 80 ? len / 2 : 40; /* 5 ms fade in and out */
            for (i = 0; i < len; i++) {
                double env = 1.0;
                if (i < ramp) env = (double)i / ramp;
                if (len - 1 - i < ramp) env = (double)(len - 1 - i) / ramp;
                phase += 2 * M_PI * f / RATE;
                out[n + i] = (short)(8000 * env * (sin(phase) + harm * sin(2 * phase)));
            }
        }
        if (kind == S_SOKUON) f = 0;
        n += len; /* pauses and っ stay zero: calloc */
    }
    return n;
}

/* The whole RIFF image for koe, or NULL with the error code in *size. */
static unsigned char *synth(const char *koe, int iSpeed, int *size, double pitch)
{
    int speed = iSpeed & 0xFFFF; /* the caller passes a UShort */
    long n;
    unsigned char *w;

    if (speed < 50) speed = 50; /* clsSAQT never passes less; avoids huge or zero lengths */
    if (koe == NULL || *koe == 0) { if (size) *size = ERR_EMPTY; return NULL; }
    n = walk((const unsigned char *)koe, speed, pitch, NULL);
    if (n < 0) { if (size) *size = (int)-n; return NULL; }
    w = calloc(1, 44 + 2 * (size_t)n);
    if (w == NULL) { if (size) *size = 101; return NULL; } /* 101: out of memory */
    walk((const unsigned char *)koe, speed, pitch, (short *)(w + 44));
    memcpy(w, "RIFF", 4);
    put32(w + 4, 36 + 2 * n);
    memcpy(w + 8, "WAVEfmt ", 8);
    put32(w + 16, 16);
    put32(w + 20, 1 | (1 << 16));   /* PCM, mono */
    put32(w + 24, RATE);
    put32(w + 28, RATE * 2);
    put32(w + 32, 2 | (16 << 16)); /* block 2, 16 bit */
    memcpy(w + 36, "data", 4);
    put32(w + 40, 2 * n);
    if (size) *size = 44 + 2 * n;
    return w;
}
