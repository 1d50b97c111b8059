/*
 * Stand-in for LiveAgent.exe, the program that links AMPS4 to the AudioBox.Live service (another
 * program; the service cannot be reached). AMPS4 starts it from LiveAgent\ beside AMPS4.exe and
 * looks for it by its process name, LiveAgent. It speaks the protocol AMPS4's main window reads:
 * - two one-message slots (MmfChannel: a file "<name>.mmf" in the temp folder, an Int32 length at
 *   0, 0 = empty, then the message in UTF-8): AMPS4_To_LiveAgent_MMF from the player,
 *   LiveAgent_To_AMPS4_MMF to it;
 * - "Wake up!" is answered "I am awake"; "CONFIG:{...}" sets the session and roles; "shutdown" ends
 *   it; "JSON:{...}" is a play of this player (one that comes before the first CONFIG: is kept, up
 *   to MAXPENDING, and published once that CONFIG: joins a relay);
 * - an event for the player is written to C:\ProgramData\Audio Box\LiveAgent\Events\<session>\<id>.json
 *   and announced as "Event: <id>".
 * The service is a folder: C:\ProgramData\Audio Box\LiveAgent\Relay\<session>-<magic>\ (Relay\LAN\
 * on the local network). A published play is put there as <trackingId>.json; every play that
 * arrives there after the agent joined (another player's, or this player's own, which confirms it)
 * becomes an event for the player. Paths are Windows paths: the Windows-paths library, preloaded
 * into AMPS4 and so into this program, maps them.
 */
#include <dirent.h>
#include <fcntl.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/file.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <unistd.h>

#define CAPACITY 65536
#define ROOT "C:\\ProgramData\\Audio Box\\LiveAgent"
#define MAXSEEN 4096
#define MAXPENDING 16

static volatile int *from_player, *to_player;
static char config[4096], joined[1024];
static char seen[MAXSEEN][80];
static int nseen;
static char pending[MAXPENDING][CAPACITY];
static int npending;

static volatile int *slot(const char *name)
{
    char path[1024];
    const char *tmp = getenv("TMPDIR");
    snprintf(path, sizeof path, "%s/%s.mmf", tmp && *tmp ? tmp : "/tmp", name);
    int fd = open(path, O_RDWR | O_CREAT, 0666);
    struct stat st;
    /* As AMPS4's MmfChannel: a slot that no other program holds starts empty; holders keep a shared lock. */
    if (fd >= 0 && flock(fd, LOCK_EX | LOCK_NB) == 0 && ftruncate(fd, 0) != 0)
        exit(1);
    flock(fd, LOCK_SH);
    if (fd < 0 || fstat(fd, &st) != 0 || (st.st_size < CAPACITY && ftruncate(fd, CAPACITY) != 0))
        exit(1);
    void *map = mmap(NULL, CAPACITY, PROT_READ | PROT_WRITE, MAP_SHARED, fd, 0);
    if (map == MAP_FAILED)
        exit(1);
    return map;
}

static int receive(char *message)
{
    int length = from_player[0];
    if (length <= 0 || length > CAPACITY - 4)
        return 0;
    memcpy(message, (char *)from_player + 4, length);
    message[length] = 0;
    __sync_synchronize();
    from_player[0] = 0;
    return 1;
}

static void send_message(const char *message)
{
    for (int i = 0; i < 200 && to_player[0] != 0; i++)
        usleep(10000);
    int length = strlen(message);
    memcpy((char *)to_player + 4, message, length);
    __sync_synchronize();
    to_player[0] = length;
}

/* A value of the last CONFIG: a number, true/false, or the text of a string. */
static const char *value(const char *key, char *out, size_t size)
{
    char pattern[64];
    snprintf(pattern, sizeof pattern, "\"%s\":", key);
    const char *p = strstr(config, pattern);
    out[0] = 0;
    if (!p)
        return out;
    p += strlen(pattern);
    if (*p == '"')
        p++;
    size_t n = strcspn(p, "\",}");
    if (n >= size)
        n = size - 1;
    memcpy(out, p, n);
    out[n] = 0;
    return out;
}

static int flag(const char *key)
{
    char v[16];
    return strcmp(value(key, v, sizeof v), "true") == 0;
}

static int was_seen(const char *name)
{
    for (int i = 0; i < nseen; i++)
        if (strcmp(seen[i], name) == 0)
            return 1;
    if (nseen < MAXSEEN)
        snprintf(seen[nseen++], sizeof seen[0], "%s", name);
    return 0;
}

/* Marks every play now in the relay folder as seen; with deliver, each new one becomes an event. */
static void scan(int deliver)
{
    DIR *d = opendir(joined);
    struct dirent *e;
    char session[32], path[2048], events[1024], target[2048], buf[CAPACITY];
    if (!d)
        return;
    value("session", session, sizeof session);
    while ((e = readdir(d)) != NULL) {
        size_t n = strlen(e->d_name);
        if (n < 6 || strcmp(e->d_name + n - 5, ".json") != 0 || n >= sizeof seen[0] || was_seen(e->d_name) || !deliver)
            continue;
        snprintf(path, sizeof path, "%s\\%s", joined, e->d_name);
        FILE *in = fopen(path, "rb");
        if (!in)
            continue;
        size_t len = fread(buf, 1, sizeof buf, in);
        fclose(in);
        snprintf(events, sizeof events, ROOT "\\Events\\%s", session);
        mkdir(events, 0777);
        snprintf(target, sizeof target, "%s\\%s", events, e->d_name);
        FILE *out = fopen(target, "wb");
        if (!out)
            continue;
        fwrite(buf, 1, len, out);
        fclose(out);
        char message[128];
        snprintf(message, sizeof message, "Event: %.*s", (int)(n - 5), e->d_name);
        send_message(message);
    }
    closedir(d);
}

/* The relay folder of the session: the session's when online, the LAN's when on the local network. */
static void join(void)
{
    char session[32], magic[32], relay[1024] = "";
    value("session", session, sizeof session);
    value("magic", magic, sizeof magic);
    if (flag("online") && strcmp(session, "0") != 0)
        snprintf(relay, sizeof relay, ROOT "\\Relay\\%s-%s", session, magic);
    else if (flag("broadcast") || flag("publisherLAN") || flag("subscriberLAN"))
        snprintf(relay, sizeof relay, ROOT "\\Relay\\LAN");
    if (strcmp(relay, joined) == 0)
        return;
    snprintf(joined, sizeof joined, "%s", relay);
    nseen = 0;
    if (joined[0]) {
        mkdir(joined, 0777);
        scan(0);   /* plays that were there before joining are not news */
    }
}

static void publish(const char *json)
{
    const char *p = strstr(json, "\"trackingId\":\"");
    char path[2048];
    if (!config[0] && npending < MAXPENDING)
        snprintf(pending[npending++], sizeof pending[0], "%s", json);
    if (!p || !joined[0] || !(flag("publisher") || flag("publisherLAN") || flag("broadcast")))
        return;
    p += 14;
    int n = strcspn(p, "\"");
    snprintf(path, sizeof path, "%s\\%.*s.json", joined, n, p);
    FILE *out = fopen(path, "wb");
    if (out) {
        fputs(json, out);
        fclose(out);
    }
}

int main(void)
{
    static char message[CAPACITY];
    from_player = slot("AMPS4_To_LiveAgent_MMF");
    to_player = slot("LiveAgent_To_AMPS4_MMF");
    for (int tick = 0;; tick++) {
        if (!receive(message)) {
            if (tick % 25 == 0 && joined[0])
                scan(1);
            usleep(20000);
            continue;
        }
        if (strcmp(message, "Wake up!") == 0)
            send_message("I am awake");
        else if (strcmp(message, "shutdown") == 0)
            return 0;
        else if (strncmp(message, "CONFIG:", 7) == 0) {
            snprintf(config, sizeof config, "%s", message + 7);
            join();
            for (int i = 0; i < npending; i++)
                publish(pending[i]);
            npending = 0;
        } else if (strncmp(message, "JSON:", 5) == 0)
            publish(message + 5);
    }
}
