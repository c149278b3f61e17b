/* Stand-in for winmm.dll PlaySound and user32 SystemParametersInfo: records each sound asked for and returns success. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* Appends one line per call to $WINMM_STANDIN_LOG, else to PlaySound.log beside this library. */
static void record(const char *name)
{
    char path[4096];
    const char *env = getenv("WINMM_STANDIN_LOG");
    Dl_info info;
    if (env && *env) {
        snprintf(path, sizeof path, "%s", env);
    } else if (dladdr((void *)record, &info) && info.dli_fname) {
        const char *slash = strrchr(info.dli_fname, '/');
        int dir = slash ? (int)(slash - info.dli_fname) : 1;
        snprintf(path, sizeof path, "%.*s/PlaySound.log", dir, slash ? info.dli_fname : ".");
    } else {
        return;
    }
    FILE *f = fopen(path, "a");
    if (!f) return;
    fprintf(f, "%s\n", name ? name : "");
    fclose(f);
}

/* PlaySound(name, hModule, flags): a NULL name (stop playing) is not recorded. */
int PlaySoundA(const char *name, int hmod, int flags)
{
    (void)hmod; (void)flags;
    if (name) record(name);
    return 1;
}

int PlaySound(const char *name, int hmod, int flags) { return PlaySoundA(name, hmod, flags); }

/* SystemParametersInfo(action, param, pvParam, winIni): nothing to set here; reports success. */
int SystemParametersInfoA(unsigned action, unsigned param, const char *pv, unsigned winini)
{
    (void)action; (void)param; (void)pv; (void)winini;
    return 1;
}

int SystemParametersInfo(unsigned action, unsigned param, const char *pv, unsigned winini)
{
    return SystemParametersInfoA(action, param, pv, winini);
}
