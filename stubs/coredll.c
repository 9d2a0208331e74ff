/* Stand-in for coredll.dll, the Windows CE system library, which this machine lacks.
   Only the three functions SciCalc calls; each writes what it did to the file named by
   COREDLL_LOG, or else to standard output. Built as libcoredll.so beside the program. */
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

static char requests[16][32]; /* device names of held power requirements; handle = slot + 1 */

static void say(const char *format, ...) {
    const char *path = getenv("COREDLL_LOG");
    FILE *out = path ? fopen(path, "a") : stdout;
    va_list args;
    va_start(args, format);
    vfprintf(out, format, args);
    va_end(args);
    fputc('\n', out);
    if (out == stdout) fflush(out); else fclose(out);
}

intptr_t SetPowerRequirement(const uint16_t *device, int state, int deviceFlags, void *systemState, int stateFlags) {
    for (int i = 0; i < 16; i++) {
        if (!requests[i][0]) {
            for (int n = 0; n < 31 && (requests[i][n] = (char)device[n]); n++); /* UTF-16 name */
            say("SetPowerRequirement %s D%d: handle %d", requests[i], state, i + 1);
            return i + 1;
        }
    }
    return 0;
}

int ReleasePowerRequirement(intptr_t handle) {
    if (handle < 1 || handle > 16 || !requests[handle - 1][0]) return 87; /* ERROR_INVALID_PARAMETER */
    say("ReleasePowerRequirement handle %d: %s", (int)handle, requests[handle - 1]);
    requests[handle - 1][0] = 0;
    return 0;
}

static uint32_t le(const unsigned char *p, int n) {
    uint32_t v = 0;
    while (n--) v = v << 8 | p[n];
    return v;
}

/* With SND_MEMORY (4) the sound is a whole RIFF WAVE image: read its fmt and data chunks. */
int PlaySoundW(const unsigned char *sound, void *module, int flags) {
    const unsigned char *fmt = NULL;
    uint32_t end, at = 12, size;
    if (!(flags & 4) || memcmp(sound, "RIFF", 4) || memcmp(sound + 8, "WAVE", 4)) return 0;
    end = 8 + le(sound + 4, 4);
    for (; at + 8 <= end; at += 8 + size + (size & 1)) {
        size = le(sound + at + 4, 4);
        if (!memcmp(sound + at, "fmt ", 4)) fmt = sound + at + 8;
        else if (!memcmp(sound + at, "data", 4) && fmt) {
            say("PlaySoundW flags %d: %d channel %d Hz %d bit, %d bytes",
                flags, (int)le(fmt + 2, 2), (int)le(fmt + 4, 4), (int)le(fmt + 14, 2), (int)size);
            return 1;
        }
    }
    return 0;
}
