/* Stand-in for the 16-channel output board and its driver TUSBINSO.DLL, which can't be had here.
   TUSBINSO_BOARDS names the plugged-in boards by their hex IDs ("05A"; unset: board 0 alone).
   Each call logs one line to standard output, or appends it to the file TUSBINSO_LOG names. */
#include <ctype.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>

static int opened[16];

static void logline(const char *fmt, ...)
{
    const char *path = getenv("TUSBINSO_LOG");
    FILE *f = path ? fopen(path, "a") : stdout;
    va_list ap;
    if (!f) return;
    va_start(ap, fmt);
    vfprintf(f, fmt, ap);
    va_end(ap);
    fputc('\n', f);
    if (f == stdout) fflush(f); else fclose(f);
}

static int plugged(short id)
{
    const char *boards = getenv("TUSBINSO_BOARDS");
    if (id < 0 || id > 15) return 0;
    if (!boards) return id == 0;
    for (; *boards; boards++)
        if (toupper((unsigned char)*boards) == "0123456789ABCDEF"[id]) return 1;
    return 0;
}

short Tusbins16o_Device_Open(short id)
{
    if (!plugged(id) || opened[id]) {
        logline("board %X open refused", id & 0xFFFF);
        return 1;
    }
    opened[id] = 1;
    logline("board %X open", id);
    return 0;
}

short Tusbins16o_Write(short id, int dat)
{
    if (!plugged(id) || !opened[id]) {
        logline("board %X out refused", id & 0xFFFF);
        return 1;
    }
    logline("board %X out %04X", id, dat & 0xFFFF);
    return 0;
}

void Tusbins16o_Device_Close(short id)
{
    if (id >= 0 && id <= 15) opened[id] = 0;
    logline("board %X close", id & 0xFFFF);
}
