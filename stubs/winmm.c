/* Stand-in for winmm's mciSendString (a Windows DLL, not to be had here): it keeps the MIDI files
   that MyMidi opens, plays, queries and closes, but no sequencer sounds them. */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <time.h>

/* MyMidi opens one device at a time, under the alias it names in each command. */
static struct { char alias[64]; int open, playing; struct timespec start; } device;

static int is_open(const char *alias)
{
    return device.open && strcasecmp(device.alias, alias) == 0;
}

static void reply(char *buffer, int size, const char *text)
{
    if (buffer && size > 0) snprintf(buffer, size, "%s", text);
}

int mciSendString(const char *command, char *buffer, int size, void *hwnd)
{
    char verb[16], file[1024], alias[64], item[16], text[32];
    (void)hwnd;
    if (sscanf(command, "%15s", verb) != 1) return 1;
    if (strcasecmp(verb, "open") == 0) {
        if (sscanf(command, "%*s \"%1023[^\"]\" type sequencer alias %63s", file, alias) != 2) return 1;
        if (device.open) return 2;
        for (char *p = file; *p; p++) if (*p == '\\') *p = '/';
        FILE *f = fopen(file, "rb");
        if (!f) return 3;
        fclose(f);
        snprintf(device.alias, sizeof device.alias, "%s", alias);
        device.open = 1;
        device.playing = 0;
        return 0;
    }
    if (sscanf(command, "%*s %63s", alias) != 1 || !is_open(alias)) return 5;
    if (strcasecmp(verb, "play") == 0) {
        device.playing = 1;
        clock_gettime(CLOCK_MONOTONIC, &device.start);
        return 0;
    }
    if (strcasecmp(verb, "close") == 0) {
        device.open = 0;
        return 0;
    }
    if (strcasecmp(verb, "status") == 0 && sscanf(command, "%*s %*s %15s", item) == 1) {
        if (strcasecmp(item, "mode") == 0) {
            reply(buffer, size, device.playing ? "playing" : "stopped");
            return 0;
        }
        if (strcasecmp(item, "position") == 0) {
            struct timespec now;
            long ms = 0;
            if (device.playing) {
                clock_gettime(CLOCK_MONOTONIC, &now);
                ms = (now.tv_sec - device.start.tv_sec) * 1000 + (now.tv_nsec - device.start.tv_nsec) / 1000000;
            }
            snprintf(text, sizeof text, "%ld", ms);
            reply(buffer, size, text);
            return 0;
        }
    }
    return 6;
}
