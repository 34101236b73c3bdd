/* Stand-in for winmm.dll (the Windows Media Control Interface) where it can't be had.
   Not a sound device: it answers the MCI command strings MciSound sends, keeps each
   alias's state and writes every command it receives to stderr, so a run shows what
   would be heard. Mono loads it as libwinmm.so beside the exe. Build:
   gcc -shared -fPIC -o <exe folder>/libwinmm.so stubs/winmm.c */
#include <stdio.h>
#include <string.h>

#define MAX_ALIAS 16
#define ERR_UNRECOGNIZED 261  /* MCIERR_UNRECOGNIZED_COMMAND */
#define ERR_DEVICE 263        /* MCIERR_INVALID_DEVICE_NAME */
#define ERR_IN_USE 289        /* MCIERR_DUPLICATE_ALIAS */

static struct { char name[64]; int playing; int volume; } dev[MAX_ALIAS];

static int find(const char *a) {
    for (int i = 0; i < MAX_ALIAS; i++)
        if (dev[i].name[0] && strcmp(dev[i].name, a) == 0) return i;
    return -1;
}

/* Mono marshals the Declare Auto strings as UTF-8 on Linux, so the narrow form is used. */
int mciSendString(const char *cmd, char *ret, unsigned int len, void *hwnd) {
    char verb[16] = "", a[64] = "", arg[16] = "";
    int i, n = 0;
    fprintf(stderr, "winmm: %s\n", cmd);
    if (ret && len) ret[0] = 0;
    if (strncmp(cmd, "open ", 5) == 0) {
        const char *p = strstr(cmd, " alias ");
        if (!p || sscanf(p + 7, "%63s", a) != 1) return ERR_UNRECOGNIZED;
        if (find(a) >= 0) return ERR_IN_USE;
        for (i = 0; i < MAX_ALIAS && dev[i].name[0]; i++) ;
        if (i == MAX_ALIAS) return ERR_DEVICE;
        strcpy(dev[i].name, a);
        dev[i].playing = 0;
        dev[i].volume = 1000;
        return 0;
    }
    if (sscanf(cmd, "%15s %63s %15s %n", verb, a, arg, &n) < 2) return ERR_UNRECOGNIZED;
    if ((i = find(a)) < 0) return ERR_DEVICE;
    if (strcmp(verb, "play") == 0)
        dev[i].playing = strcmp(arg, "repeat") == 0;  /* without repeat it is over at once */
    else if (strcmp(verb, "stop") == 0)
        dev[i].playing = 0;
    else if (strcmp(verb, "close") == 0)
        dev[i].name[0] = 0;
    else if (strcmp(verb, "status") == 0 && strcmp(arg, "mode") == 0) {
        if (ret) snprintf(ret, len, "%s", dev[i].playing ? "playing" : "stopped");
    } else if (strcmp(verb, "setaudio") != 0 || strcmp(arg, "volume") != 0
               || sscanf(cmd + n, "to %d", &dev[i].volume) != 1)
        return ERR_UNRECOGNIZED;
    return 0;
}
