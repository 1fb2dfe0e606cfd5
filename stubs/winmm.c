/* Stand-in for winmm.dll and the CD-ROM drives, for running CDAufZu under Mono on Linux.
 * Preloaded into the mono process (LD_PRELOAD=stubs/libwinmm.so); built with
 *   cc -shared -fPIC -Wl,-soname,libwinmm.so -o stubs/libwinmm.so stubs/winmm.c -ldl
 * CDROM_DRIVES lists the drives by name, separated by spaces (e.g. "E:\ F:\"): each gets a line
 * in /proc/self/mountinfo and answers statfs as ISO 9660, so Mono's DriveInfo sees a CD drive.
 * mciSendString understands the MCI strings that Module1 sends (open/set door/close) and reports
 * each tray movement as "<drive> door open|closed" to the file CDROM_LOG names, or to stderr. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <fcntl.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/mman.h>
#include <sys/statfs.h>
#include <sys/vfs.h>
#include <unistd.h>

#define MAX_DRIVES 16
#define MCIERR_UNRECOGNIZED_COMMAND 261
#define MCIERR_INVALID_DEVICE_NAME 263

static char drive_list[1024];
static char *drives[MAX_DRIVES];
static int drive_count;

/* CDROM_DRIVES is read anew at each call. */
static void load_drives(void)
{
    const char *env = getenv("CDROM_DRIVES");
    drive_count = 0;
    snprintf(drive_list, sizeof drive_list, "%s", env ? env : "");
    for (char *d = strtok(drive_list, " "); d && drive_count < MAX_DRIVES; d = strtok(NULL, " "))
        drives[drive_count++] = d;
}

static int drive_index(const char *path)
{
    load_drives();
    for (int i = 0; i < drive_count; i++)
        if (strcmp(drives[i], path) == 0) return i;
    return -1;
}

/* The real mountinfo with one iso9660 line for each listed drive, in a memory file. */
static int open_mountinfo(int real_fd)
{
    char buf[4096];
    ssize_t n;
    int fd = memfd_create("mountinfo", 0);
    while ((n = read(real_fd, buf, sizeof buf)) > 0) write(fd, buf, n);
    close(real_fd);
    load_drives();
    for (int i = 0; i < drive_count; i++) {
        dprintf(fd, "%d 1 11:%d / ", 9000 + i, i);
        for (const char *c = drives[i]; *c; c++)
            if (*c == '\\') dprintf(fd, "\\134"); else dprintf(fd, "%c", *c);
        dprintf(fd, " ro,relatime - iso9660 /dev/sr%d ro\n", i);
    }
    lseek(fd, 0, SEEK_SET);
    return fd;
}

#define OPEN_HOOK(name)                                                        \
    int name(const char *path, int flags, ...)                                 \
    {                                                                          \
        static int (*real)(const char *, int, ...);                            \
        va_list ap;                                                            \
        va_start(ap, flags);                                                   \
        int mode = va_arg(ap, int);                                            \
        va_end(ap);                                                            \
        if (!real) real = dlsym(RTLD_NEXT, #name);                             \
        int fd = real(path, flags, mode);                                      \
        if (fd >= 0 && strcmp(path, "/proc/self/mountinfo") == 0)              \
            return open_mountinfo(fd);                                         \
        return fd;                                                             \
    }
OPEN_HOOK(open)
OPEN_HOOK(open64)

#define STATFS_HOOK(name, type)                                                \
    int name(const char *path, struct type *buf)                               \
    {                                                                          \
        static int (*real)(const char *, struct type *);                       \
        if (drive_index(path) >= 0) {                                          \
            memset(buf, 0, sizeof *buf);                                       \
            buf->f_type = 0x9660;                                              \
            return 0;                                                          \
        }                                                                      \
        if (!real) real = dlsym(RTLD_NEXT, #name);                             \
        return real(path, buf);                                                \
    }
STATFS_HOOK(statfs, statfs)
STATFS_HOOK(statfs64, statfs64)

/* MCI: aliases opened on a drive, and the tray movements. */
static char alias_names[MAX_DRIVES][64];
static int alias_drives[MAX_DRIVES];

/* The slot of an alias; with free set, a free slot where the alias is not open. */
static int find_alias(const char *name, int free)
{
    for (int i = 0; i < MAX_DRIVES; i++)
        if (name[0] && strcasecmp(alias_names[i], name) == 0) return i;
    for (int i = 0; free && i < MAX_DRIVES; i++)
        if (!alias_names[i][0]) return i;
    return -1;
}

static void report(int drive, const char *door)
{
    const char *log = getenv("CDROM_LOG");
    FILE *f = log ? fopen(log, "a") : stderr;
    if (!f) return;
    fprintf(f, "%s door %s\n", drives[drive], door);
    if (f != stderr) fclose(f); else fflush(f);
}

int mciSendString(const char *command, char *returnString, int returnLength, int callback)
{
    char cmd[512], *w[8];
    int n = 0, a;
    (void)returnString; (void)returnLength; (void)callback;
    load_drives();
    snprintf(cmd, sizeof cmd, "%s", command ? command : "");
    /* Words are split on single spaces, so a missing device stays an empty word. */
    for (char *p = cmd; n < 8; n++) {
        w[n] = p;
        if (!(p = strchr(p, ' '))) { n++; break; }
        *p++ = '\0';
    }
    if (n == 6 && !strcasecmp(w[0], "open") && !strcasecmp(w[2], "type") &&
        !strcasecmp(w[3], "cdaudio") && !strcasecmp(w[4], "alias")) {
        size_t len = strlen(w[1]);
        for (int d = 0; len && d < drive_count; d++) {
            if (strncasecmp(drives[d], w[1], len) != 0) continue;
            if (!w[5][0] || (a = find_alias(w[5], 1)) < 0) break;
            snprintf(alias_names[a], sizeof alias_names[a], "%s", w[5]);
            alias_drives[a] = d;
            return 0;
        }
        return MCIERR_INVALID_DEVICE_NAME;
    }
    if (n == 4 && !strcasecmp(w[0], "set") && !strcasecmp(w[2], "door") &&
        (!strcasecmp(w[3], "open") || !strcasecmp(w[3], "closed"))) {
        int d = -1;
        if ((a = find_alias(w[1], 0)) >= 0) d = alias_drives[a];
        else if (!strcasecmp(w[1], "cdaudio") && drive_count > 0) d = 0;
        if (d < 0) return MCIERR_INVALID_DEVICE_NAME;
        report(d, !strcasecmp(w[3], "open") ? "open" : "closed");
        return 0;
    }
    if (n == 2 && !strcasecmp(w[0], "close")) {
        if ((a = find_alias(w[1], 0)) < 0) return MCIERR_INVALID_DEVICE_NAME;
        alias_names[a][0] = '\0';
        return 0;
    }
    return MCIERR_UNRECOGNIZED_COMMAND;
}
