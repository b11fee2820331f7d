/* Stand-in for winmm.dll's PlaySound (Mono loads it as libwinmm.so). Nothing is played: the
 * name of the file asked for goes, one line a call, to the log that TH1000_SOUND_LOG names
 * (standard error when unset), and the call succeeds. */
#include <stdio.h>
#include <stdlib.h>

int PlaySound(const char *soundName, int module, int flags)
{
    const char *name = getenv("TH1000_SOUND_LOG");
    FILE *log = name ? fopen(name, "a") : stderr;

    (void)module;
    (void)flags;
    if (!log)
        return 0;
    fprintf(log, "%s\n", soundName);
    if (log != stderr)
        fclose(log);
    return 1;
}
