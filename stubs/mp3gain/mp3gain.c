/*
 * Stand-in for the native MP3Gain library (mp3gain.dll) that AMPS4's Mp3GainEngine
 * (001_AMPS4/src/MP3Gain) calls through the MP3G_* entry points of NativeMethods.vb. The library
 * cannot be had; this one hands the work to Debian's mp3gain program, which does the same
 * lossless MP3 gain (it changes the frames' global gain in 1.5 dB steps) and keeps its results
 * and the undo steps in the file's APE tag:
 *   MP3G_AnalyzeFile  mp3gain -o -s s (analysis, nothing written) or -s c (the stored results)
 *   MP3G_ReadTags     the file's APE tag items REPLAYGAIN_TRACK_GAIN and MP3GAIN_UNDO
 *   MP3G_ApplyGain    mp3gain -g <steps> (writes the undo steps into the tag itself)
 *   MP3G_WriteTags    mp3gain -s r (analyses the changed file again and stores the results)
 * Each returns 0 on success; MP3G_GetLastError gives the message of the last failure.
 */
#include <errno.h>
#include <fcntl.h>
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

typedef struct { double TrackGain; double TrackPeak; int MaxNoClipGain; } MP3G_AnalysisResult;
typedef struct { int HaveTrackGain; int HaveUndo; int UndoLeft; int UndoRight; } MP3G_TagInfo;

static char last_error[1024];

static int fail(const char *what, const char *path)
{
    snprintf(last_error, sizeof last_error, "%s: %s", what, path ? path : "");
    return 1;
}

/* Runs mp3gain with the arguments; its output (up to size-1 bytes) goes into out. Returns the exit code. */
static int run_mp3gain(char *const argv[], char *out, size_t size)
{
    int fd[2];
    if (pipe(fd) != 0)
        return -1;
    pid_t pid = fork();
    if (pid < 0)
        return -1;
    if (pid == 0) {
        dup2(fd[1], 1);
        int null = open("/dev/null", O_WRONLY);
        dup2(null, 2);
        close(fd[0]);
        close(fd[1]);
        execvp("mp3gain", argv);
        _exit(127);
    }
    close(fd[1]);
    size_t n = 0;
    ssize_t r;
    while ((r = read(fd[0], out + n, size - 1 - n)) > 0 && n + r < size - 1)
        n += r;
    out[n] = 0;
    close(fd[0]);
    int status;
    while (waitpid(pid, &status, 0) < 0 && errno == EINTR)
        ;
    return WIFEXITED(status) ? WEXITSTATUS(status) : -1;
}

/* The values of the file's line of mp3gain's tab-separated output (-o): dB gain, max amplitude, max global gain. */
static int parse_line(const char *out, double *db, double *amp, int *maxgg)
{
    const char *line = strchr(out, '\n');   /* the header line comes first */
    if (!line)
        return 0;
    const char *tab = strchr(line + 1, '\t');
    int mp3gain;
    return tab && sscanf(tab, "\t%d\t%lf\t%lf\t%d", &mp3gain, db, amp, maxgg) == 4;
}

int MP3G_Init(void)
{
    char out[256];
    char *argv[] = { "mp3gain", "-v", NULL };
    /* mp3gain -v prints its version and exits 0 */
    if (run_mp3gain(argv, out, sizeof out) != 0)
        return fail("mp3gain is not installed", NULL);
    return 0;
}

int MP3G_GetLastError(char *buffer, int length)
{
    if (buffer && length > 0)
        snprintf(buffer, length, "%s", last_error);
    return 0;
}

int MP3G_Shutdown(void)
{
    return 0;
}

/* The value of an item of the APE tag near the end of the file (after its 8-byte header), or NULL. */
static char *ape_item(const char *path, const char *key, char *value, size_t size)
{
    FILE *f = fopen(path, "rb");
    if (!f)
        return NULL;
    static char buf[65536];
    fseek(f, 0, SEEK_END);
    long len = ftell(f), from = len > (long)sizeof buf ? len - (long)sizeof buf : 0;
    fseek(f, from, SEEK_SET);
    size_t n = fread(buf, 1, sizeof buf, f);
    fclose(f);
    size_t klen = strlen(key);
    for (size_t i = 8; i + klen + 1 < n; i++) {
        if (memcmp(buf + i, key, klen) == 0 && buf[i + klen] == 0) {
            unsigned char *h = (unsigned char *)buf + i - 8;
            size_t vlen = h[0] | h[1] << 8 | h[2] << 16 | (size_t)h[3] << 24;
            if (vlen >= size || i + klen + 1 + vlen > n)
                return NULL;
            memcpy(value, buf + i + klen + 1, vlen);
            value[vlen] = 0;
            return value;
        }
    }
    return NULL;
}

int MP3G_ReadTags(const char *filePath, MP3G_TagInfo *tags)
{
    char value[64];
    memset(tags, 0, sizeof *tags);
    if (access(filePath, R_OK) != 0)
        return fail("Cannot open the file", filePath);
    tags->HaveTrackGain = ape_item(filePath, "REPLAYGAIN_TRACK_GAIN", value, sizeof value) != NULL;
    /* MP3GAIN_UNDO holds the steps that undo the change ("-002,-002,N" after +2 steps). */
    if (ape_item(filePath, "MP3GAIN_UNDO", value, sizeof value)) {
        int left, right;
        if (sscanf(value, "%d,%d", &left, &right) == 2) {
            tags->HaveUndo = 1;
            tags->UndoLeft = -left;
            tags->UndoRight = -right;
        }
    }
    return 0;
}

int MP3G_AnalyzeFile(const char *filePath, MP3G_AnalysisResult *result, int ignoreTags, int recalcTags)
{
    char out[4096];
    MP3G_TagInfo tags;
    double db, amp;
    int maxgg;
    if (MP3G_ReadTags(filePath, &tags) != 0)
        return 1;
    /* Stored results are used unless the caller ignores them or asks for a new analysis. */
    char *stored[] = { "mp3gain", "-o", "-q", "-s", "c", (char *)filePath, NULL };
    char *analyze[] = { "mp3gain", "-o", "-q", "-s", "s", (char *)filePath, NULL };
    int ok = 0;
    if (!ignoreTags && !recalcTags && tags.HaveTrackGain)
        ok = run_mp3gain(stored, out, sizeof out) == 0 && parse_line(out, &db, &amp, &maxgg);
    if (!ok && !(run_mp3gain(analyze, out, sizeof out) == 0 && parse_line(out, &db, &amp, &maxgg)))
        return fail("mp3gain could not analyze the file", filePath);
    result->TrackGain = db;
    result->TrackPeak = amp / 32768.0;
    /* Steps of 1.5 dB up to full scale, and no further than the global gain field allows (255). */
    int noclip = amp > 0 ? (int)floor(20.0 * log10(32767.0 / amp) / 1.5) : 255;
    result->MaxNoClipGain = noclip < 255 - maxgg ? noclip : 255 - maxgg;
    return 0;
}

int MP3G_ApplyGain(const char *filePath, int gainSteps, int preserveTimestamp)
{
    char out[4096], steps[16];
    if (gainSteps == 0)
        return 0;
    snprintf(steps, sizeof steps, "%d", gainSteps);
    char *argv[] = { "mp3gain", "-q", "-c", "-g", steps, preserveTimestamp ? "-p" : "-q", (char *)filePath, NULL };
    if (run_mp3gain(argv, out, sizeof out) != 0)
        return fail("mp3gain could not change the gain of the file", filePath);
    return 0;
}

int MP3G_WriteTags(const char *filePath, MP3G_AnalysisResult *result, double targetDb,
                   int haveUndo, int undoLeft, int undoRight, int preserveTimestamp)
{
    char out[4096];
    char *argv[] = { "mp3gain", "-o", "-q", "-s", "r", preserveTimestamp ? "-p" : "-q", (char *)filePath, NULL };
    if (run_mp3gain(argv, out, sizeof out) != 0)
        return fail("mp3gain could not write the tags of the file", filePath);
    return 0;
}
