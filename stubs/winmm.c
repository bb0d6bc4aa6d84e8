/* A stand-in for winmm.dll, the Windows sound library, which can't be had here.
   It holds the one member that Form3 calls: PlaySoundA plays nothing, writes one line to standard
   error saying what it was asked, and returns 1 (TRUE). The build makes it into libwinmm.so beside
   part.exe, where Mono finds it for Lib "winmm.dll". */
#include <stdio.h>

int PlaySoundA(const char *name, int module, int flags)
{
    (void)module;
    if (name == NULL)
        fprintf(stderr, "winmm stand-in: PlaySound stopped the sound\n");
    else
        fprintf(stderr, "winmm stand-in: PlaySound %s, flags %d\n", name, flags);
    return 1;
}
