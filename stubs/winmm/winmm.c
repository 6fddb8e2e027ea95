/*
 * Stand-in for Windows' multimedia library winmm.dll (PlaySound, sndPlaySound), which Mono's
 * dllmap in GalreZa.dll.config maps to this libwinmm.so. There is no sound device to play on:
 * each call is recorded, with the sound (a file name, or the size of a wave held in memory for
 * SND_MEMORY) and the flags, in <app data>/winmm/played.log (<app data> is $XDG_CONFIG_HOME,
 * else ~/.config, as for Mono), and answers success.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define SND_MEMORY 0x0004

static void record(const char *call, const char *sound, int flags)
{
    char path[4096];
    const char *config = getenv("XDG_CONFIG_HOME");
    const char *home = getenv("HOME");
    if (config && *config)
        snprintf(path, sizeof path, "%s/winmm", config);
    else
        snprintf(path, sizeof path, "%s/.config/winmm", home ? home : ".");
    mkdir(path, 0700);
    strncat(path, "/played.log", sizeof path - strlen(path) - 1);
    FILE *log = fopen(path, "a");
    if (!log) return;
    fprintf(log, "%s %s flags=0x%x\n", call, sound, flags);
    fclose(log);
}

int PlaySound(const void *sound, void *module, int flags)
{
    char text[64];
    const unsigned char *wave = sound;
    if (!sound)
        record("PlaySound", "(stop)", flags);
    else if (flags & SND_MEMORY)
    {
        unsigned long size = wave[4] | wave[5] << 8 | wave[6] << 16 | (unsigned long)wave[7] << 24;
        if (memcmp(wave, "RIFF", 4) == 0)
            snprintf(text, sizeof text, "(wave in memory, %lu bytes)", size + 8);
        else
            snprintf(text, sizeof text, "(data in memory, not a wave)");
        record("PlaySound", text, flags);
    }
    else
        record("PlaySound", sound, flags);
    return 1;
}

int sndPlaySound(const char *name, int flags)
{
    record("sndPlaySound", name ? name : "(stop)", flags);
    return 1;
}
