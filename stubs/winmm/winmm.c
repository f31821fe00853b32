/* Stand-in for Windows' winmm.dll, the sound device: Mono loads it as libwinmm.so for the
 * program's PlaySound declarations. It plays nothing; it says which file it was asked to play
 * and reports success. */
#include <stdio.h>

int PlaySoundA(const char *sound, int module, int flags)
{
    fprintf(stderr, "PlaySound: %s\n", sound ? sound : "(none)");
    return 1;
}

int PlaySound(const char *sound, int module, int flags)
{
    return PlaySoundA(sound, module, flags);
}
