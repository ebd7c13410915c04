/*
 * Stand-in for Windows' winmm.dll MCI calls (mciSendStringA, mciGetErrorStringA),
 * which drive the music device. Built as libwinmm.so beside RaptorII.exe, where
 * Mono finds it for "winmm.dll". It keeps one device per alias and answers the
 * commands CMCIPlayer sends: open "<file>" type mpegvideo alias A, play A, stop A,
 * close A, status A mode, status A length. No sound comes out.
 */
#include <stdio.h>
#include <string.h>
#include <strings.h>

#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MCIERR_FILE_NOT_FOUND 275
#define MCIERR_INVALID_DEVICE_NAME 263
#define MAX_DEVICES 8

struct device { char alias[64]; int open; int playing; };
static struct device devices[MAX_DEVICES];

static struct device *find(const char *alias)
{
    for (int i = 0; i < MAX_DEVICES; i++)
        if (devices[i].open && strcasecmp(devices[i].alias, alias) == 0) return &devices[i];
    return NULL;
}

static void answer(char *ret, unsigned len, const char *text)
{
    if (ret && len > 0) snprintf(ret, len, "%s", text);
}

int mciSendStringA(const char *command, char *ret, unsigned len, int callback)
{
    char verb[16] = "", file[512] = "", alias[64] = "", item[16] = "";
    struct device *d;
    if (sscanf(command, "%15s", verb) != 1) return MCIERR_UNRECOGNIZED_COMMAND;
    if (strcasecmp(verb, "open") == 0) {
        if (sscanf(command, "open \"%511[^\"]\" type %*s alias %63s", file, alias) != 2) return MCIERR_UNRECOGNIZED_COMMAND;
        FILE *f = fopen(file, "rb");
        if (!f) return MCIERR_FILE_NOT_FOUND;
        fclose(f);
        if ((d = find(alias)) == NULL)
            for (int i = 0; i < MAX_DEVICES && !d; i++) if (!devices[i].open) d = &devices[i];
        if (!d) return MCIERR_INVALID_DEVICE_NAME;
        snprintf(d->alias, sizeof d->alias, "%s", alias);
        d->open = 1; d->playing = 0;
        return 0;
    }
    if (sscanf(command, "%*s %63s %15s", alias, item) < 1) return MCIERR_UNRECOGNIZED_COMMAND;
    if ((d = find(alias)) == NULL) return MCIERR_INVALID_DEVICE_NAME;
    if (strcasecmp(verb, "play") == 0) d->playing = 1;
    else if (strcasecmp(verb, "stop") == 0) d->playing = 0;
    else if (strcasecmp(verb, "close") == 0) d->open = d->playing = 0;
    else if (strcasecmp(verb, "status") == 0 && strcasecmp(item, "mode") == 0) answer(ret, len, d->playing ? "playing" : "stopped");
    else if (strcasecmp(verb, "status") == 0 && strcasecmp(item, "length") == 0) answer(ret, len, "0");
    else return MCIERR_UNRECOGNIZED_COMMAND;
    return 0;
}

int mciGetErrorStringA(int error, char *buffer, unsigned len)
{
    const char *text = error == 0 ? "The specified command was carried out."
        : error == MCIERR_FILE_NOT_FOUND ? "The specified file was not found."
        : error == MCIERR_INVALID_DEVICE_NAME ? "The specified device is not open."
        : "The driver cannot recognize the specified command.";
    answer(buffer, len, text);
    return 1;
}
