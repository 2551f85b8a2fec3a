/*
 * Stand-in for winmm.dll's mciSendString, for running IxdaNex under Mono on Linux, where there
 * is no winmm.dll. Mono loads it as libwinmm.so from LD_LIBRARY_PATH.
 *
 * It does the work for the three commands the program sends:
 *   open "file"            remembers the file
 *   status "file" length   answers the length of that WAV file in milliseconds, as decimal text
 *   close "file"           forgets the file
 * Anything else, or a file it cannot read, returns a non-zero error with an empty reply.
 * Paths arrive Windows-style: '\' is read as '/'.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MCI_OK 0
#define MCI_ERROR 1
#define MAX_OPEN 16

static char *open_files[MAX_OPEN];

/* Splits `verb "file" rest` into its three parts; returns 0 when the command has another form. */
static int parse(const char *command, char *verb, size_t verb_size, char *file, size_t file_size,
                 const char **rest)
{
    const char *quote = strchr(command, '"');
    const char *end;
    size_t n;

    if (quote == NULL || quote == command)
        return 0;
    n = (size_t)(quote - command);
    while (n > 0 && command[n - 1] == ' ')
        n--;
    if (n == 0 || n >= verb_size)
        return 0;
    memcpy(verb, command, n);
    verb[n] = '\0';

    end = strchr(quote + 1, '"');
    if (end == NULL || (size_t)(end - quote - 1) >= file_size)
        return 0;
    n = (size_t)(end - quote - 1);
    for (size_t i = 0; i < n; i++)
        file[i] = quote[1 + i] == '\\' ? '/' : quote[1 + i];
    file[n] = '\0';

    *rest = end + 1;
    while (**rest == ' ')
        (*rest)++;
    return 1;
}

static int find_open(const char *file)
{
    for (int i = 0; i < MAX_OPEN; i++)
        if (open_files[i] != NULL && strcmp(open_files[i], file) == 0)
            return i;
    return -1;
}

static unsigned int read_u32(const unsigned char *p)
{
    return (unsigned int)p[0] | (unsigned int)p[1] << 8 | (unsigned int)p[2] << 16 |
           (unsigned int)p[3] << 24;
}

/* The data chunk's size times 1000 over the byte rate of the fmt chunk; -1 when unreadable. */
static long wav_length_ms(const char *file)
{
    FILE *f = fopen(file, "rb");
    unsigned char header[12], chunk[8], fmt[16];
    unsigned int byte_rate = 0;
    long result = -1;

    if (f == NULL)
        return -1;
    if (fread(header, 1, 12, f) == 12 && memcmp(header, "RIFF", 4) == 0 &&
        memcmp(header + 8, "WAVE", 4) == 0) {
        while (fread(chunk, 1, 8, f) == 8) {
            unsigned int size = read_u32(chunk + 4);
            if (memcmp(chunk, "fmt ", 4) == 0 && size >= 16) {
                if (fread(fmt, 1, 16, f) != 16)
                    break;
                byte_rate = read_u32(fmt + 8);
                size -= 16;
            } else if (memcmp(chunk, "data", 4) == 0) {
                if (byte_rate > 0)
                    result = (long)((unsigned long long)size * 1000 / byte_rate);
                break;
            }
            if (fseek(f, (long)size + (size & 1), SEEK_CUR) != 0)
                break;
        }
    }
    fclose(f);
    return result;
}

int mciSendString(const char *command, char *reply, int reply_length, void *callback)
{
    char verb[16], file[4096];
    const char *rest;
    int slot;

    (void)callback;
    if (reply != NULL && reply_length > 0)
        reply[0] = '\0';
    if (command == NULL || !parse(command, verb, sizeof verb, file, sizeof file, &rest))
        return MCI_ERROR;

    slot = find_open(file);
    if (strcmp(verb, "open") == 0 && *rest == '\0') {
        if (slot >= 0)
            return MCI_OK;
        for (int i = 0; i < MAX_OPEN; i++)
            if (open_files[i] == NULL) {
                open_files[i] = strdup(file);
                return open_files[i] != NULL ? MCI_OK : MCI_ERROR;
            }
        return MCI_ERROR;
    }
    if (strcmp(verb, "close") == 0 && *rest == '\0') {
        if (slot < 0)
            return MCI_ERROR;
        free(open_files[slot]);
        open_files[slot] = NULL;
        return MCI_OK;
    }
    if (strcmp(verb, "status") == 0 && strcmp(rest, "length") == 0 && slot >= 0) {
        long ms = wav_length_ms(file);
        int written;
        if (ms < 0 || reply == NULL || reply_length <= 0)
            return MCI_ERROR;
        written = snprintf(reply, (size_t)reply_length, "%ld", ms);
        if (written < 0 || written >= reply_length) {
            reply[0] = '\0';
            return MCI_ERROR;
        }
        return MCI_OK;
    }
    return MCI_ERROR;
}
