/* Stand-in for the AquesTalk engine DLL (dll\<voice>\AquesTalk.dll), not the real engine: it
   makes a plain tone per kana from the phonetic text (see synth.h). Built once per voice with
   -DVOICE='"f1"' etc.; the voice only sets the base pitch. */
#include "synth.h"

#ifndef VOICE
#define VOICE "f1"
#endif

static double voice_pitch(void)
{
    static const struct { const char *name; double hz; } v[] = {
        {"f1", 220}, {"f2", 250}, {"m1", 120}, {"m2", 100},
        {"r1", 150}, {"imd1", 170}, {"dvd", 135}, {"jgr", 300}};
    size_t i;
    for (i = 0; i < sizeof v / sizeof v[0]; i++)
        if (strcmp(v[i].name, VOICE) == 0) return v[i].hz;
    return 200;
}

unsigned char *AquesTalk_Synthe(const char *koe, int iSpeed, int *size)
{
    return synth(koe, iSpeed, size, voice_pitch());
}

void AquesTalk_FreeWave(unsigned char *wav)
{
    free(wav);
}
