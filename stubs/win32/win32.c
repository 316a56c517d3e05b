/*
 * stubs/win32: stand-in for the Windows functions that the Declare lines of the parts call
 * (kernel32: GetPrivateProfileStringA, WritePrivateProfileStringA, GetDriveTypeA;
 * mpr: WNetGetConnectionA). Built with gcc by the build (win32.targets) into libbnwin32.so;
 * Mono's dllmap (<assembly>.dll.config) maps "kernel32" and "mpr" to it, so the Declare lines
 * stay as they are. The ini functions really read and write the ini file (sections and keys
 * compared without regard to case, like Windows); paths may use "\" and the file name's case
 * may differ. The drive functions answer from /proc/mounts.
 */
#include <ctype.h>
#include <dirent.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

#define ERROR_NOT_CONNECTED 2250
#define ERROR_BAD_DEVICE 1200
#define ERROR_MORE_DATA 234

/* "\" becomes "/"; a file name that is not found is looked up in its folder without case. */
static void resolve_path(const char *in, char *out, size_t n)
{
    size_t i;
    struct stat st;
    snprintf(out, n, "%s", in ? in : "");
    for (i = 0; out[i]; i++)
        if (out[i] == '\\') out[i] = '/';
    if (stat(out, &st) == 0) return;
    char *slash = strrchr(out, '/');
    const char *dirname = ".";
    char dirbuf[4096];
    const char *base = out;
    if (slash) {
        size_t len = (size_t)(slash - out);
        if (len == 0) len = 1;
        snprintf(dirbuf, sizeof dirbuf, "%.*s", (int)len, out);
        dirname = dirbuf;
        base = slash + 1;
    }
    DIR *d = opendir(dirname);
    if (!d) return;
    struct dirent *e;
    while ((e = readdir(d)) != NULL) {
        if (strcasecmp(e->d_name, base) == 0) {
            char found[4352];
            snprintf(found, sizeof found, "%s/%s", strcmp(dirname, "/") == 0 ? "" : dirname, e->d_name);
            snprintf(out, n, "%s", found);
            break;
        }
    }
    closedir(d);
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = 0;
    return s;
}

/* Reads the file into lines; returns the count (0 when it is missing). */
static int read_lines(const char *file, char ***lines)
{
    FILE *f = fopen(file, "r");
    char buf[8192];
    int count = 0, cap = 0;
    *lines = NULL;
    if (!f) return 0;
    while (fgets(buf, sizeof buf, f)) {
        buf[strcspn(buf, "\r\n")] = 0;
        if (count == cap) {
            cap = cap ? cap * 2 : 64;
            *lines = realloc(*lines, (size_t)cap * sizeof(char *));
        }
        (*lines)[count++] = strdup(buf);
    }
    fclose(f);
    return count;
}

static void free_lines(char **lines, int count)
{
    int i;
    for (i = 0; i < count; i++) free(lines[i]);
    free(lines);
}

/* The section name of a "[name]" line, or NULL. */
static int section_of(const char *line, char *name, size_t n)
{
    char tmp[8192];
    snprintf(tmp, sizeof tmp, "%s", line);
    char *t = trim(tmp);
    if (*t != '[') return 0;
    char *close = strchr(t, ']');
    if (!close) return 0;
    *close = 0;
    snprintf(name, n, "%s", trim(t + 1));
    return 1;
}

/* Splits "key=value"; returns 0 for comments and lines without "=". */
static int key_of(const char *line, char *key, size_t nk, char *value, size_t nv)
{
    char tmp[8192];
    snprintf(tmp, sizeof tmp, "%s", line);
    char *t = trim(tmp);
    if (*t == ';' || *t == '#' || *t == '[') return 0;
    char *eq = strchr(t, '=');
    if (!eq) return 0;
    *eq = 0;
    snprintf(key, nk, "%s", trim(t));
    if (value) {
        char *v = trim(eq + 1);
        size_t len = strlen(v);
        if (len >= 2 && ((v[0] == '"' && v[len - 1] == '"') || (v[0] == '\'' && v[len - 1] == '\''))) {
            v[len - 1] = 0;
            v++;
        }
        snprintf(value, nv, "%s", v);
    }
    return 1;
}

/* Appends one name to a double-null-terminated list; returns the new length. */
static unsigned append_list(char *buf, unsigned size, unsigned pos, const char *name)
{
    size_t len = strlen(name);
    if (size < 2) return 0;
    if (pos + len + 2 > size) {
        len = size - pos > 2 ? size - pos - 2 : 0;
    }
    memcpy(buf + pos, name, len);
    pos += (unsigned)len;
    buf[pos++] = 0;
    buf[pos] = 0;
    return pos;
}

unsigned GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                                  char *buf, unsigned size, const char *file)
{
    char path[4096], sect[1024], k[1024], v[4096];
    char **lines;
    int count, i, in_section = 0;
    unsigned pos = 0;
    if (!buf || size == 0) return 0;
    buf[0] = 0;
    if (size > 1) buf[1] = 0;
    resolve_path(file, path, sizeof path);
    count = read_lines(path, &lines);
    for (i = 0; i < count; i++) {
        if (section_of(lines[i], sect, sizeof sect)) {
            if (!app) pos = append_list(buf, size, pos, sect);
            in_section = app && strcasecmp(sect, app) == 0;
            continue;
        }
        if (!in_section || !key_of(lines[i], k, sizeof k, v, sizeof v)) continue;
        if (!key) {
            pos = append_list(buf, size, pos, k);
        } else if (strcasecmp(k, key) == 0) {
            snprintf(buf, size, "%s", v);
            free_lines(lines, count);
            return (unsigned)strlen(buf);
        }
    }
    free_lines(lines, count);
    if (!app || !key) return pos;
    snprintf(buf, size, "%s", def ? def : "");
    return (unsigned)strlen(buf);
}

long WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char path[4096], sect[1024], k[1024];
    char **lines;
    int count, i, in_section = 0, done = 0;
    FILE *f;
    if (!app || !file) return 0;
    resolve_path(file, path, sizeof path);
    count = read_lines(path, &lines);
    f = fopen(path, "w");
    if (!f) {
        free_lines(lines, count);
        return 0;
    }
    for (i = 0; i < count; i++) {
        if (section_of(lines[i], sect, sizeof sect)) {
            if (in_section && !done && key && value) {
                fprintf(f, "%s=%s\n", key, value);
                done = 1;
            }
            in_section = strcasecmp(sect, app) == 0;
            if (in_section && !key) continue;           /* key NULL: the section goes */
            fprintf(f, "%s\n", lines[i]);
            continue;
        }
        if (in_section && !key) continue;
        if (in_section && key && key_of(lines[i], k, sizeof k, NULL, 0) && strcasecmp(k, key) == 0) {
            if (value && !done) fprintf(f, "%s=%s\n", key, value);   /* value NULL: the key goes */
            done = 1;
            continue;
        }
        fprintf(f, "%s\n", lines[i]);
    }
    if (key && value && !done) {
        if (!in_section) fprintf(f, "[%s]\n", app);
        fprintf(f, "%s=%s\n", key, value);
    }
    fclose(f);
    free_lines(lines, count);
    return 1;
}

/* The /proc/mounts entry whose mount point holds the path (the longest match). */
static int find_mount(const char *p, char *src, size_t ns, char *dir, size_t nd, char *type, size_t nt)
{
    FILE *f = fopen("/proc/mounts", "r");
    char s[1024], d[1024], t[256];
    size_t best = 0;
    int found = 0;
    if (!f) return 0;
    while (fscanf(f, "%1023s %1023s %255s %*[^\n]", s, d, t) == 3) {
        size_t len = strlen(d);
        int match = strcmp(d, "/") == 0 ? 1 : (strncmp(p, d, len) == 0 && (p[len] == 0 || p[len] == '/'));
        if (match && (len >= best || !found)) {
            best = len;
            found = 1;
            snprintf(src, ns, "%s", s);
            snprintf(dir, nd, "%s", d);
            snprintf(type, nt, "%s", t);
        }
    }
    fclose(f);
    return found;
}

static int is_network(const char *type)
{
    return strncmp(type, "nfs", 3) == 0 || strcmp(type, "cifs") == 0 || strcmp(type, "smbfs") == 0 ||
           strcmp(type, "smb3") == 0 || strncmp(type, "fuse.sshfs", 10) == 0;
}

unsigned GetDriveTypeA(const char *root)
{
    char path[4096], src[1024], dir[1024], type[256];
    struct stat st;
    if (root) resolve_path(root, path, sizeof path);
    else if (!getcwd(path, sizeof path)) return 0;
    if (stat(path, &st) != 0 || !S_ISDIR(st.st_mode)) return 1;          /* DRIVE_NO_ROOT_DIR */
    if (!find_mount(path, src, sizeof src, dir, sizeof dir, type, sizeof type)) return 0;
    if (is_network(type)) return 4;                                       /* DRIVE_REMOTE */
    if (strcmp(type, "iso9660") == 0 || strcmp(type, "udf") == 0) return 5; /* DRIVE_CDROM */
    if (strcmp(type, "tmpfs") == 0 || strcmp(type, "ramfs") == 0) return 6; /* DRIVE_RAMDISK */
    return 3;                                                             /* DRIVE_FIXED */
}

int WNetGetConnectionA(const char *local, char *remote, unsigned *len)
{
    char path[4096], src[1024], dir[1024], type[256];
    size_t i, n;
    if (!local || !len) return ERROR_BAD_DEVICE;
    resolve_path(local, path, sizeof path);
    if (!find_mount(path, src, sizeof src, dir, sizeof dir, type, sizeof type) || strcmp(dir, path) != 0)
        return ERROR_BAD_DEVICE;
    if (!is_network(type)) return ERROR_NOT_CONNECTED;
    for (i = 0; src[i]; i++)
        if (src[i] == '/') src[i] = '\\';
    n = strlen(src);
    if (!remote || n + 1 > *len) {
        *len = (unsigned)(n + 1);
        return ERROR_MORE_DATA;
    }
    memcpy(remote, src, n + 1);
    return 0;
}
