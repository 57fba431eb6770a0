/* Stand-in for Windows' winmm.dll (the sound device): the plug-in's MCI commands and volume
   calls land here under Mono. Each command is kept in order until the host stand-in drains
   and prints it; nothing is played. */
#include <stdlib.h>
#include <string.h>

static char *pending;
static size_t pending_len, pending_cap;
static unsigned int volume = 0xFFFFFFFFu;

int mciSendString(const char *command, char *answer, int answer_size, void *callback)
{
    size_t n = command ? strlen(command) : 0;
    if (pending_len + n + 2 > pending_cap) {
        pending_cap = (pending_len + n + 2) * 2;
        pending = realloc(pending, pending_cap);
    }
    memcpy(pending + pending_len, command, n);
    pending_len += n;
    pending[pending_len++] = '\n';
    pending[pending_len] = 0;
    if (answer && answer_size > 0)
        answer[0] = 0;
    return 0;
}

/* Moves the commands sent so far, one a line, into out; returns how many bytes it wrote. */
int winmm_drain(char *out, int out_size)
{
    size_t n = pending_len < (size_t)(out_size - 1) ? pending_len : (size_t)(out_size - 1);
    memcpy(out, pending, n);
    out[n] = 0;
    memmove(pending, pending + n, pending_len - n);
    pending_len -= n;
    return (int)n;
}

int waveOutGetVolume(void *device, unsigned int *level)
{
    *level = volume;
    return 0;
}

int waveOutSetVolume(void *device, unsigned int level)
{
    volume = level;
    return 0;
}
