/*
 * Stand-in for VMMSHOW.exe, the full-screen viewer of the VMM video channels (another program, a
 * renderer that cannot be had). AMPS4 starts it from vmm4\ beside AMPS4.exe ("/lang=he" in Hebrew)
 * and looks for it by its process name, VMMSHOW. It reads the signals as the viewer does: each
 * C:\AMPS\vmmplay\playing.<stamp>.signal (made once its .xml is saved), oldest first, takes the
 * song's <Title> from playing.<stamp>.xml (UTF-16), shows it as a line on its output and in
 * C:\AMPS\LOG\vmmshow.log, and removes both files. Paths are Windows paths: the Windows-paths
 * library, preloaded into AMPS4 and so into this program, maps them.
 */
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <unistd.h>

#define INBOX "C:\\AMPS\\vmmplay"

static int by_name(const void *a, const void *b)
{
    return strcmp(*(char *const *)a, *(char *const *)b);
}

/* The text of <Title> in the UTF-16 file (as UTF-8), "" when there is none. */
static void title_of(const char *path, char *title, size_t size)
{
    static unsigned char buf[1 << 20];
    static char text[1 << 20];
    FILE *f = fopen(path, "rb");
    size_t n = f ? fread(buf, 1, sizeof buf, f) : 0, t = 0;
    if (f)
        fclose(f);
    for (size_t i = 2; i + 1 < n && t + 4 < sizeof text; i += 2) {
        unsigned c = buf[i] | buf[i + 1] << 8;
        if (c < 0x80) text[t++] = c;
        else if (c < 0x800) { text[t++] = 0xC0 | c >> 6; text[t++] = 0x80 | (c & 0x3F); }
        else { text[t++] = 0xE0 | c >> 12; text[t++] = 0x80 | (c >> 6 & 0x3F); text[t++] = 0x80 | (c & 0x3F); }
    }
    text[t] = 0;
    char *s = strstr(text, "<Title>"), *e = s ? strstr(s, "</Title>") : NULL;
    title[0] = 0;
    if (s && e)
        snprintf(title, size, "%.*s", (int)(e - s - 7), s + 7);
}

int main(int argc, char **argv)
{
    for (;;) {
        DIR *d = opendir(INBOX);
        char *names[256];
        int n = 0;
        struct dirent *e;
        while (d && (e = readdir(d)) != NULL && n < 256) {
            size_t len = strlen(e->d_name);
            if (strncmp(e->d_name, "playing.", 8) == 0 && len > 15 && strcmp(e->d_name + len - 7, ".signal") == 0)
                names[n++] = strdup(e->d_name);
        }
        if (d)
            closedir(d);
        qsort(names, n, sizeof *names, by_name);
        for (int i = 0; i < n; i++) {
            char signal[1024], xml[1024], title[1024];
            size_t len = strlen(names[i]);
            snprintf(signal, sizeof signal, INBOX "\\%s", names[i]);
            snprintf(xml, sizeof xml, INBOX "\\%.*s.xml", (int)(len - 7), names[i]);
            title_of(xml, title, sizeof title);
            char stamp[32];
            time_t now = time(NULL);
            strftime(stamp, sizeof stamp, "%Y-%m-%d %H:%M:%S", localtime(&now));
            printf("VMMSHOW: now showing \"%s\"\n", title);
            fflush(stdout);
            FILE *log = fopen("C:\\AMPS\\LOG\\vmmshow.log", "a");
            if (log) {
                fprintf(log, "%s now showing \"%s\" (%s)\n", stamp, title, names[i]);
                fclose(log);
            }
            unlink(signal);
            unlink(xml);
            free(names[i]);
        }
        usleep(200000);
    }
}
