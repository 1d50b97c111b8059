/* Stand-in for Windows paths under Mono on Linux (see README, "Windows paths").
 * Preloaded with LD_PRELOAD, it maps each path the process hands to libc as Windows would read it:
 * a drive "X:\" (also behind the working folder Mono puts in front of a name it takes as relative)
 * to $WINDRIVES/x/ (default ~/windrives), "\" to "/", and a name that differs only in case to the
 * one on disk. mkdir makes missing parents, as Directory.CreateDirectory does. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/inotify.h>
#include <sys/stat.h>
#include <sys/statfs.h>
#include <sys/statvfs.h>
#include <sys/time.h>
#include <unistd.h>
#include <utime.h>

#define REAL(ret, name, ...) static ret (*real_##name)(__VA_ARGS__); \
    if (!real_##name) real_##name = dlsym(RTLD_NEXT, #name)

static int exists(const char *p)
{
    struct stat st;
    return fstatat(AT_FDCWD, p, &st, AT_SYMLINK_NOFOLLOW) == 0;
}

/* Replaces each missing component of p by an entry of its folder that differs only in case. */
static void fix_case(char *p)
{
    char *s = p + (*p == '/');
    while (*s) {
        char *e = strchr(s, '/'), end = e ? *e : 0;
        if (e) *e = 0;
        if (!exists(p)) {
            char *dir = s > p + 1 ? p : (s > p ? "/" : ".");
            if (s > p + 1) s[-1] = 0;
            int fd = openat(AT_FDCWD, dir, O_RDONLY | O_DIRECTORY | O_CLOEXEC);
            if (s > p + 1) s[-1] = '/';
            DIR *d = fd < 0 ? NULL : fdopendir(fd);
            struct dirent *de;
            int found = 0;
            while (d && (de = readdir(d)))
                if (strlen(de->d_name) == strlen(s) && !strcasecmp(de->d_name, s)) {
                    memcpy(s, de->d_name, strlen(s));
                    found = 1;
                    break;
                }
            if (d) closedir(d); else if (fd >= 0) close(fd);
            if (!found) { if (e) *e = end; return; }
        }
        if (!e) return;
        *e = end;
        s = e + 1;
    }
}

/* Returns in, or b holding the mapped path. */
static const char *map(const char *in, char *b)
{
    if (!in) return in;
    size_t n = strlen(in);
    const char *rest = in;
    b[0] = 0;
    for (size_t i = 0; i + 1 < n; i++)
        if ((i == 0 || in[i - 1] == '/' || in[i - 1] == '\\') && isalpha((unsigned char)in[i]) && in[i + 1] == ':'
            && (in[i + 2] == 0 || in[i + 2] == '/' || in[i + 2] == '\\')) {
            const char *root = getenv("WINDRIVES"), *home = getenv("HOME");
            if (root && *root) snprintf(b, PATH_MAX, "%s/%c", root, tolower((unsigned char)in[i]));
            else snprintf(b, PATH_MAX, "%s/windrives/%c", home ? home : "", tolower((unsigned char)in[i]));
            rest = in + i + 2;
            break;
        }
    size_t l = strlen(b);
    if (l + strlen(rest) >= PATH_MAX) return in;
    for (char *o = b + l; (*o = *rest == '\\' ? '/' : *rest); o++, rest++) ;
    if (!exists(b)) fix_case(b);
    return strcmp(b, in) ? b : in;
}

#define MAPPED(x) char b_##x[PATH_MAX]; x = map(x, b_##x)

#define OPEN(name) int name(const char *path, int flags, ...) \
{ \
    REAL(int, name, const char *, int, ...); \
    va_list ap; \
    va_start(ap, flags); \
    mode_t mode = (flags & O_CREAT) || (flags & O_TMPFILE) == O_TMPFILE ? va_arg(ap, mode_t) : 0; \
    va_end(ap); \
    MAPPED(path); \
    return real_##name(path, flags, mode); \
}
OPEN(open)
OPEN(open64)

FILE *fopen(const char *path, const char *mode)
{ REAL(FILE *, fopen, const char *, const char *); MAPPED(path); return real_fopen(path, mode); }
FILE *fopen64(const char *path, const char *mode)
{ REAL(FILE *, fopen64, const char *, const char *); MAPPED(path); return real_fopen64(path, mode); }
int stat(const char *path, struct stat *st)
{ REAL(int, stat, const char *, struct stat *); MAPPED(path); return real_stat(path, st); }
int stat64(const char *path, struct stat64 *st)
{ REAL(int, stat64, const char *, struct stat64 *); MAPPED(path); return real_stat64(path, st); }
int lstat(const char *path, struct stat *st)
{ REAL(int, lstat, const char *, struct stat *); MAPPED(path); return real_lstat(path, st); }
int lstat64(const char *path, struct stat64 *st)
{ REAL(int, lstat64, const char *, struct stat64 *); MAPPED(path); return real_lstat64(path, st); }
int access(const char *path, int mode)
{ REAL(int, access, const char *, int); MAPPED(path); return real_access(path, mode); }
int rmdir(const char *path)
{ REAL(int, rmdir, const char *); MAPPED(path); return real_rmdir(path); }
int unlink(const char *path)
{ REAL(int, unlink, const char *); MAPPED(path); return real_unlink(path); }
int remove(const char *path)
{ REAL(int, remove, const char *); MAPPED(path); return real_remove(path); }
int rename(const char *from, const char *to)
{ REAL(int, rename, const char *, const char *); MAPPED(from); MAPPED(to); return real_rename(from, to); }
int link(const char *from, const char *to)
{ REAL(int, link, const char *, const char *); MAPPED(from); MAPPED(to); return real_link(from, to); }
int symlink(const char *from, const char *to)
{ REAL(int, symlink, const char *, const char *); MAPPED(from); MAPPED(to); return real_symlink(from, to); }
ssize_t readlink(const char *path, char *buf, size_t n)
{ REAL(ssize_t, readlink, const char *, char *, size_t); MAPPED(path); return real_readlink(path, buf, n); }
char *realpath(const char *path, char *out)
{ REAL(char *, realpath, const char *, char *); MAPPED(path); return real_realpath(path, out); }
int chdir(const char *path)
{ REAL(int, chdir, const char *); MAPPED(path); return real_chdir(path); }
int chmod(const char *path, mode_t mode)
{ REAL(int, chmod, const char *, mode_t); MAPPED(path); return real_chmod(path, mode); }
int utime(const char *path, const struct utimbuf *t)
{ REAL(int, utime, const char *, const struct utimbuf *); MAPPED(path); return real_utime(path, t); }
int utimes(const char *path, const struct timeval t[2])
{ REAL(int, utimes, const char *, const struct timeval *); MAPPED(path); return real_utimes(path, t); }
DIR *opendir(const char *path)
{ REAL(DIR *, opendir, const char *); MAPPED(path); return real_opendir(path); }
int statfs(const char *path, struct statfs *st)
{ REAL(int, statfs, const char *, struct statfs *); MAPPED(path); return real_statfs(path, st); }
int statvfs(const char *path, struct statvfs *st)
{ REAL(int, statvfs, const char *, struct statvfs *); MAPPED(path); return real_statvfs(path, st); }
int inotify_add_watch(int fd, const char *path, uint32_t mask)
{ REAL(int, inotify_add_watch, int, const char *, uint32_t); MAPPED(path); return real_inotify_add_watch(fd, path, mask); }

/* An argument with "\" that names a file once mapped, or a file to be made in a folder that is there
 * once mapped (ffmpeg's output), is mapped too: Mono starts a .exe as "mono <path>", and the started
 * runtime takes the program's folder from that path by itself. The mapped list lives until exec. */
static int in_folder(const char *p)
{
    char d[PATH_MAX];
    struct stat st;
    snprintf(d, sizeof d, "%s", p);
    char *s = strrchr(d, '/');
    if (!s || s == d) return 0;
    *s = 0;
    return stat(d, &st) == 0 && S_ISDIR(st.st_mode);
}
static char *const *map_args(char *const argv[], char ***keep)
{
    int n = 0;
    while (argv && argv[n]) n++;
    char **out = malloc((n + 1) * sizeof(char *) + (size_t)n * PATH_MAX);
    if (!out) return argv;
    char *b = (char *)(out + n + 1);
    for (int i = 0; i < n; i++) {
        const char *m = strchr(argv[i], '\\') ? map(argv[i], b + (size_t)i * PATH_MAX) : argv[i];
        out[i] = (char *)(m != argv[i] && (exists(m) || in_folder(m)) ? m : argv[i]);
    }
    out[n] = NULL;
    *keep = out;
    return out;
}
#define MAPPED_ARGS(argv) char **k_ = NULL; argv = map_args(argv, &k_)

int execve(const char *path, char *const argv[], char *const envp[])
{ REAL(int, execve, const char *, char *const *, char *const *); MAPPED(path); MAPPED_ARGS(argv); int r = real_execve(path, argv, envp); free(k_); return r; }
int execv(const char *path, char *const argv[])
{ REAL(int, execv, const char *, char *const *); MAPPED(path); MAPPED_ARGS(argv); int r = real_execv(path, argv); free(k_); return r; }

/* Windows' CreateDirectory of a path whose folders Mono did not see (they were joined with "\")
 * gets them made here. */
int mkdir(const char *path, mode_t mode)
{
    REAL(int, mkdir, const char *, mode_t);
    MAPPED(path);
    int r = real_mkdir(path, mode);
    if (r && errno == ENOENT && path) {
        char p[PATH_MAX];
        snprintf(p, sizeof p, "%s", path);
        for (char *s = strchr(p + 1, '/'); s; s = strchr(s + 1, '/')) {
            *s = 0;
            real_mkdir(p, 0777);
            *s = '/';
        }
        r = real_mkdir(path, mode);
    }
    return r;
}

/* The six letters made in place of "XXXXXX" are copied back into the caller's template. */
int mkstemps(char *tmpl, int suffix)
{
    REAL(int, mkstemps, char *, int);
    char b[PATH_MAX];
    const char *p = map(tmpl, b);
    if (p == tmpl) return real_mkstemps(tmpl, suffix);
    int r = real_mkstemps(b, suffix);
    size_t lt = strlen(tmpl), lb = strlen(b);
    if (r >= 0 && lt >= (size_t)suffix + 6) memcpy(tmpl + lt - suffix - 6, b + lb - suffix - 6, 6);
    return r;
}

/* kernel32's GetShortPathName (019 hands every sound path through it), found here because Mono
 * looks up kernel32 entries it does not map in the process, where this library is preloaded.
 * Linux keeps no 8.3 names, so an existing path's short form is the path itself; as on Windows, a
 * missing path gives 0 and a buffer too small gives the size needed, the terminating null counted. */
unsigned int GetShortPathName(const char *path, char *out, unsigned int n)
{
    if (!path || access(path, F_OK)) return 0;
    size_t k = strlen(path);
    if (!out || n <= k) return k + 1;
    memcpy(out, path, k + 1);
    return k;
}

/* kernel32's wide-string file calls of AMPS4's start (modCommon: GetFileAttributesW, DeleteFileW)
 * and SetThreadErrorMode, found here like GetShortPathName. The UTF-16 name is turned into UTF-8
 * and handed to stat/unlink above, which map it. */
static void utf8_of(const unsigned short *w, char *out, size_t n)
{
    size_t o = 0;
    for (; w && *w && o + 4 < n; w++) {
        unsigned int c = *w;
        if (c >= 0xD800 && c < 0xDC00 && w[1] >= 0xDC00 && w[1] < 0xE000) {
            c = 0x10000 + ((c - 0xD800) << 10) + (w[1] - 0xDC00);
            w++;
        }
        if (c < 0x80) out[o++] = c;
        else if (c < 0x800) { out[o++] = 0xC0 | c >> 6; out[o++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { out[o++] = 0xE0 | c >> 12; out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
        else { out[o++] = 0xF0 | c >> 18; out[o++] = 0x80 | (c >> 12 & 0x3F); out[o++] = 0x80 | (c >> 6 & 0x3F); out[o++] = 0x80 | (c & 0x3F); }
    }
    out[o] = 0;
}

/* INVALID_FILE_ATTRIBUTES for a missing name (as for an NTFS stream, "file:stream", which Linux
 * has not), else FILE_ATTRIBUTE_DIRECTORY, READONLY or NORMAL. */
unsigned int GetFileAttributesW(const unsigned short *name)
{
    char p[PATH_MAX];
    struct stat st;
    utf8_of(name, p, sizeof p);
    if (stat(p, &st)) return 0xFFFFFFFFu;
    if (S_ISDIR(st.st_mode)) return 0x10;
    return access(p, W_OK) ? 0x01 : 0x80;
}

int DeleteFileW(const unsigned short *name)
{
    char p[PATH_MAX];
    utf8_of(name, p, sizeof p);
    return unlink(p) == 0;
}

/* Linux shows no critical-error boxes: the mode is taken and the old one reads 0. */
int SetThreadErrorMode(unsigned int mode, unsigned int *old)
{
    if (old) *old = 0;
    return 1;
}

/* kernel32's SetThreadExecutionState (AMPS4's trim keeps the machine awake through a batch):
 * there is no sleep to hold off here; the state is taken and the previous one reads ES_CONTINUOUS. */
unsigned int SetThreadExecutionState(unsigned int flags)
{
    (void)flags;
    return 0x80000000u;
}

/* kernel32's MoveFileEx (AMPS4's tag copier swaps a finished copy in): a rename within the folder,
 * which replaces an existing target only with MOVEFILE_REPLACE_EXISTING (1); WRITE_THROUGH is the
 * file system's. */
int MoveFileExW(const unsigned short *from, const unsigned short *to, unsigned int flags)
{
    char a[PATH_MAX], b[PATH_MAX];
    struct stat st;
    utf8_of(from, a, sizeof a);
    utf8_of(to, b, sizeof b);
    if (!(flags & 1) && stat(b, &st) == 0) return 0;
    return rename(a, b) == 0;
}
