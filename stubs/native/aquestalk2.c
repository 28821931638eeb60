/* Stand-in for the AquesTalk2 engine DLL (dll\aqt2\AquesTalk2.dll), not the real engine: it
   makes a plain tone per kana from the phonetic text (see synth.h), at the pitch that the
   stand-in phont data gives. That data is text such as "stand-in phont: pitch=220;" and arrives
   without a length, so it is read only up to ';' (or a NUL, or 256 bytes). */
#include "synth.h"

static double phont_pitch(const void *phont)
{
    const char *p = phont;
    char buf[257], *q;
    long hz;
    int i;

    if (p == NULL) return 200; /* no phont: default voice */
    for (i = 0; i < 256 && p[i] && p[i] != ';'; i++) buf[i] = p[i];
    buf[i] = 0;
    q = strstr(buf, "pitch=");
    if (q == NULL) return 200;
    hz = strtol(q + 6, NULL, 10); /* whole Hz */
    if (hz < 50 || hz > 1000) return 200;
    return hz;
}

unsigned char *AquesTalk2_Synthe(const char *koe, int iSpeed, int *size, const void *phontDat)
{
    return synth(koe, iSpeed, size, phont_pitch(phontDat));
}

void AquesTalk2_FreeWave(unsigned char *wav)
{
    free(wav);
}
