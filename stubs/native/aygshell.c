/* Stand-in for aygshell, the Windows Mobile shell library: sounds are only traced; the wait
 * handle of a sound is a coredll stand-in event that is already set. */
#include <stdio.h>

void *CreateEvent(int zero, int manual, int initial, const char *name);
int CloseHandle(void *h);

int SndOpen(const char *file, void **sound)
{
    fprintf(stderr, "aygshell stand-in: play %s\n", file);
    *sound = CreateEvent(0, 1, 1, NULL);
    return 0;
}

unsigned SndGetWaitHandle(void *sound, void **wait)
{
    *wait = sound;
    return 0;
}

unsigned SndPlayAsync(void *sound, unsigned flags) { return 0; }
int SndStop(int scope, void *sound) { return 0; }

int SndClose(void *sound)
{
    CloseHandle(sound);
    return 0;
}
