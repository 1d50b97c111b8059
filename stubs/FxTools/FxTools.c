/*
 * Stand-in for FxTools.dll, the native library beside AMPS4 that measures and changes the volume
 * of, and trims, the audio files that are not MP3 (AAC and ALAC in M4A, FLAC, Ogg Vorbis, Opus)
 * through FFmpeg's libraries. The library cannot be had; this one has the six entry points that
 * 012_AMPS4/src/FxTools.cs calls and hands the work to Debian's ffprobe and ffmpeg programs:
 *   FxDetectFormat  ffprobe: the first audio stream's codec and the container
 *   FxSupports      every known format, both operations, when ffmpeg is there
 *   FxAnalyzeGain   ffmpeg's replaygain filter (gain to 89 dB, peak)
 *   FxApplyGain     encodes the file again with the volume filter (no further than clipping)
 *   FxTrimSilence   keeps the section between the two times (lossless audio encoded again)
 * A changed file is written beside the original and then put in its place. Paths come as
 * UTF-16 (CharSet.Unicode); the progress callback is asked between reads and stops the work
 * when it answers non-zero (FX_E_CANCELLED).
 */
#include <errno.h>
#include <fcntl.h>
#include <math.h>
#include <poll.h>
#include <signal.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

enum { FX_OK = 0, FX_E_FAILED = 1, FX_E_OPEN = 2, FX_E_FORMAT = 3, FX_E_NOFFMPEG = 4, FX_E_CANCELLED = 5 };
enum { F_UNKNOWN, F_M4A_AAC, F_M4A_ALAC, F_FLAC, F_OGG_VORBIS, F_OGG_OPUS, F_AAC_OTHER };

typedef struct { double TrackGain; double TrackPeak; double MaxNoClipGain; double StepDb; } GainResult;
typedef int (*ProgressProc)(void *context, double fraction);

static const char *messages[] = {
    "OK", "FFmpeg could not process the file.", "The file could not be opened.",
    "The file's format is not one FxTools handles.", "FFmpeg (ffmpeg, ffprobe) is not installed.", "Cancelled."
};

const uint16_t *FxErrorText(int code)
{
    static uint16_t text[6][64];
    if (code < 0 || code > 5)
        code = FX_E_FAILED;
    for (int i = 0; messages[code][i] && i < 63; i++)
        text[code][i] = (unsigned char)messages[code][i];
    return text[code];
}

/* UTF-16 to UTF-8 (surrogate pairs joined). */
static void utf8(const uint16_t *w, char *out, size_t size)
{
    size_t n = 0;
    for (; *w && n + 5 < size; w++) {
        uint32_t c = *w;
        if (c >= 0xD800 && c < 0xDC00 && w[1] >= 0xDC00 && w[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++w - 0xDC00);
        if (c < 0x80) out[n++] = c;
        else if (c < 0x800) { out[n++] = 0xC0 | c >> 6; out[n++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { out[n++] = 0xE0 | c >> 12; out[n++] = 0x80 | (c >> 6 & 0x3F); out[n++] = 0x80 | (c & 0x3F); }
        else { out[n++] = 0xF0 | c >> 18; out[n++] = 0x80 | (c >> 12 & 0x3F); out[n++] = 0x80 | (c >> 6 & 0x3F); out[n++] = 0x80 | (c & 0x3F); }
    }
    out[n] = 0;
}

/*
 * Runs a program with its output and errors into out; asks the callback between reads (the
 * fraction from ffmpeg's "out_time_ms=" lines against seconds, when known). Returns the exit
 * code, -1 when it could not run, or -FX_E_CANCELLED.
 */
static int run(char *const argv[], char *out, size_t size, ProgressProc progress, void *context, double seconds)
{
    int fd[2];
    if (pipe(fd) != 0)
        return -1;
    pid_t pid = fork();
    if (pid < 0)
        return -1;
    if (pid == 0) {
        dup2(fd[1], 1);
        dup2(fd[1], 2);
        close(fd[0]);
        close(fd[1]);
        execvp(argv[0], argv);
        _exit(127);
    }
    close(fd[1]);
    size_t n = 0;
    double fraction = 0;
    for (;;) {
        struct pollfd p = { fd[0], POLLIN, 0 };
        if (progress && progress(context, fraction) != 0) {
            kill(pid, SIGTERM);
            waitpid(pid, NULL, 0);
            close(fd[0]);
            return -FX_E_CANCELLED;
        }
        if (poll(&p, 1, 200) <= 0)
            continue;
        char chunk[4096];
        ssize_t r = read(fd[0], chunk, sizeof chunk - 1);
        if (r <= 0)
            break;
        chunk[r] = 0;
        char *t = strstr(chunk, "out_time_ms=");
        if (t && seconds > 0)
            fraction = fmin(1.0, atof(t + 12) / 1e6 / seconds);
        /* Keeps the last part of the output, where the results stand. */
        if (n + r >= size) {
            size_t keep = size / 2 < n ? size / 2 : n;
            memmove(out, out + n - keep, keep);
            n = keep;
        }
        if ((size_t)r < size - n) {
            memcpy(out + n, chunk, r);
            n += r;
        }
    }
    out[n] = 0;
    close(fd[0]);
    int status;
    while (waitpid(pid, &status, 0) < 0 && errno == EINTR)
        ;
    return WIFEXITED(status) ? WEXITSTATUS(status) : -1;
}

static int have_ffmpeg(void)
{
    static int have = -1;
    char out[512];
    char *argv[] = { "ffmpeg", "-version", NULL };
    if (have < 0)
        have = run(argv, out, sizeof out, NULL, NULL, 0) == 0;
    return have;
}

static const char *value_of(const char *out, const char *key, char *value, size_t size)
{
    const char *p = strstr(out, key);
    if (!p)
        return NULL;
    p += strlen(key);
    size_t n = strcspn(p, "\r\n");
    if (n >= size)
        n = size - 1;
    memcpy(value, p, n);
    value[n] = 0;
    return value;
}

/* The format, and the length in seconds, as ffprobe reads them. */
static int probe(const char *path, double *seconds)
{
    char out[8192], codec[64] = "", container[128] = "", duration[64] = "";
    char *argv[] = { "ffprobe", "-v", "error", "-select_streams", "a:0", "-show_entries",
                     "stream=codec_name:format=format_name,duration", "-of", "default=nw=1", (char *)path, NULL };
    if (run(argv, out, sizeof out, NULL, NULL, 0) != 0 || !value_of(out, "codec_name=", codec, sizeof codec))
        return -1;
    value_of(out, "format_name=", container, sizeof container);
    if (seconds)
        *seconds = value_of(out, "duration=", duration, sizeof duration) ? atof(duration) : 0;
    int mp4 = strstr(container, "mp4") != NULL || strstr(container, "mov") != NULL;
    if (strcmp(codec, "aac") == 0) return mp4 ? F_M4A_AAC : F_AAC_OTHER;
    if (strcmp(codec, "alac") == 0) return F_M4A_ALAC;
    if (strcmp(codec, "flac") == 0) return F_FLAC;
    if (strcmp(codec, "vorbis") == 0) return F_OGG_VORBIS;
    if (strcmp(codec, "opus") == 0) return F_OGG_OPUS;
    return F_UNKNOWN;
}

int FxDetectFormat(const uint16_t *path, int *format)
{
    char p[4096];
    utf8(path, p, sizeof p);
    if (!have_ffmpeg())
        return FX_E_NOFFMPEG;
    if (access(p, R_OK) != 0)
        return FX_E_OPEN;
    int f = probe(p, NULL);
    if (f < 0)
        return FX_E_OPEN;
    *format = f;
    return FX_OK;
}

int FxSupports(int format, int op)
{
    return format > F_UNKNOWN && format <= F_AAC_OTHER && (op == 1 || op == 2) && have_ffmpeg();
}

static int analyze(const char *p, GainResult *result, ProgressProc progress, void *context)
{
    char out[16384], value[64];
    double seconds = 0;
    if (access(p, R_OK) != 0)
        return FX_E_OPEN;
    if (probe(p, &seconds) <= F_UNKNOWN)
        return FX_E_FORMAT;
    char *argv[] = { "ffmpeg", "-hide_banner", "-nostdin", "-i", (char *)p, "-map", "0:a:0", "-af", "replaygain",
                     "-f", "null", "-progress", "pipe:1", "-", NULL };
    int rc = run(argv, out, sizeof out, progress, context, seconds);
    if (rc == -FX_E_CANCELLED)
        return FX_E_CANCELLED;
    if (rc != 0 || !value_of(out, "track_gain = ", value, sizeof value))
        return FX_E_FAILED;
    result->TrackGain = atof(value);
    result->TrackPeak = value_of(out, "track_peak = ", value, sizeof value) ? atof(value) : 0;
    result->MaxNoClipGain = result->TrackPeak > 0 ? -20.0 * log10(result->TrackPeak) : 0;
    result->StepDb = 0;   /* the volume is set by encoding again: any value */
    return FX_OK;
}

int FxAnalyzeGain(const uint16_t *path, GainResult *result, ProgressProc progress, void *context)
{
    char p[4096];
    utf8(path, p, sizeof p);
    if (!have_ffmpeg())
        return FX_E_NOFFMPEG;
    return analyze(p, result, progress, context);
}

/* The file written by ffmpeg beside the original (same extension), put in its place on success. */
static int rewrite(const char *p, char *const codec[], const char *filter, const char *from, const char *to,
                   ProgressProc progress, void *context, double seconds)
{
    char tmp[4200], out[16384];
    const char *dot = strrchr(p, '.');
    snprintf(tmp, sizeof tmp, "%.*s.fxtools%s", (int)(dot ? dot - p : (long)strlen(p)), p, dot ? dot : "");
    char *argv[40];
    int n = 0;
    char *head[] = { "ffmpeg", "-hide_banner", "-nostdin", "-y", "-i", (char *)p, "-map", "0", "-map_metadata", "0", "-c", "copy" };
    for (size_t i = 0; i < sizeof head / sizeof *head; i++)
        argv[n++] = head[i];
    for (int i = 0; codec && codec[i]; i++)
        argv[n++] = codec[i];
    if (filter) { argv[n++] = "-af"; argv[n++] = (char *)filter; }
    if (from) { argv[n++] = "-ss"; argv[n++] = (char *)from; argv[n++] = "-to"; argv[n++] = (char *)to; }
    argv[n++] = "-progress";
    argv[n++] = "pipe:1";
    argv[n++] = tmp;
    argv[n] = NULL;
    int rc = run(argv, out, sizeof out, progress, context, seconds);
    if (rc != 0) {
        unlink(tmp);
        return rc == -FX_E_CANCELLED ? FX_E_CANCELLED : FX_E_FAILED;
    }
    if (rename(tmp, p) != 0) {
        unlink(tmp);
        return FX_E_OPEN;
    }
    return FX_OK;
}

int FxApplyGain(const uint16_t *path, double targetDb, double *remainingDb, ProgressProc progress, void *context)
{
    char p[4096], filter[64];
    GainResult g;
    double seconds = 0;
    utf8(path, p, sizeof p);
    if (!have_ffmpeg())
        return FX_E_NOFFMPEG;
    int rc = analyze(p, &g, progress, context);
    if (rc != FX_OK)
        return rc;
    /* The change to the target, no louder than the peak allows. */
    double wanted = targetDb - 89.0 + g.TrackGain;
    double change = wanted > g.MaxNoClipGain ? g.MaxNoClipGain : wanted;
    *remainingDb = wanted - change;
    if (fabs(change) < 0.05)
        return FX_OK;
    int format = probe(p, &seconds);
    char *aac[] = { "-c:a", "aac", "-b:a", "256k", NULL }, *alac[] = { "-c:a", "alac", NULL }, *flac[] = { "-c:a", "flac", NULL },
         *vorbis[] = { "-c:a", "libvorbis", "-q:a", "6", NULL }, *opus[] = { "-c:a", "libopus", "-b:a", "160k", NULL };
    char **codec = format == F_M4A_ALAC ? alac : format == F_FLAC ? flac : format == F_OGG_VORBIS ? vorbis
                 : format == F_OGG_OPUS ? opus : aac;
    snprintf(filter, sizeof filter, "volume=%.2fdB", change);
    return rewrite(p, codec, filter, NULL, NULL, progress, context, seconds);
}

int FxTrimSilence(const uint16_t *path, double startSec, double endSec, ProgressProc progress, void *context)
{
    char p[4096], from[32], to[32];
    utf8(path, p, sizeof p);
    if (!have_ffmpeg())
        return FX_E_NOFFMPEG;
    if (access(p, R_OK) != 0)
        return FX_E_OPEN;
    int format = probe(p, NULL);
    if (format <= F_UNKNOWN)
        return FX_E_FORMAT;
    snprintf(from, sizeof from, "%.3f", startSec);
    snprintf(to, sizeof to, "%.3f", endSec);
    /* Lossless audio is encoded again (its header then holds the new length); lossy is copied. */
    char *flac[] = { "-c:a", "flac", NULL }, *alac[] = { "-c:a", "alac", NULL };
    return rewrite(p, format == F_FLAC ? flac : format == F_M4A_ALAC ? alac : NULL, NULL, from, to, progress, context, endSec - startSec);
}
