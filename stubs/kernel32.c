/* Stand-in for the parts of Windows' kernel32 that Setup uses, for Mono on Linux.
 *
 * - WritePrivateProfileString and GetPrivateProfileString, as IniFile (src/IniFile.vb) declares
 *   them: Mono loads this file as libkernel32.so from beside the exe for `Lib "kernel32"`.
 * - Windows paths: loaded with LD_PRELOAD, it turns `\` into `/` in the paths that Mono hands to
 *   the C library's open, stat, lstat, mkdir, access, opendir and unlink, and its mkdir makes
 *   missing parents as CreateDirectory does. `C:\Program Files (x86)\...` so lands under a `C:`
 *   folder in the working folder, where FileStream writes under MONO_IOMAP=all. A name that is
 *   not there is looked for again without regard to case, as Windows does. The profile calls open
 *   their file through the same mapping.
 *
 * Build: gcc -shared -fPIC -o libkernel32.so kernel32.c -ldl
 */
#define _GNU_SOURCE
#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <unistd.h>

/* ---- Windows paths ---- */

static int (*real_open)(const char *, int, ...);
static int (*real_stat)(const char *, struct stat *);
static int (*real_lstat)(const char *, struct stat *);
static int (*real_access)(const char *, int);
static DIR *(*real_opendir)(const char *);
static int (*real_mkdir)(const char *, mode_t);
static int (*real_unlink)(const char *);

static void init(void)
{
    if (real_open) return;
    real_stat = dlsym(RTLD_NEXT, "stat");
    real_lstat = dlsym(RTLD_NEXT, "lstat");
    real_access = dlsym(RTLD_NEXT, "access");
    real_opendir = dlsym(RTLD_NEXT, "opendir");
    real_mkdir = dlsym(RTLD_NEXT, "mkdir");
    real_unlink = dlsym(RTLD_NEXT, "unlink");
    real_open = dlsym(RTLD_NEXT, "open");
}

/* Returns path itself when it holds no backslash, else a copy in buf with `/` for `\`. */
static const char *map_path(const char *path, char *buf)
{
    if (path == NULL || strchr(path, '\\') == NULL || strlen(path) >= PATH_MAX)
        return path;
    char *p = buf;
    for (; *path; path++)
        *p++ = *path == '\\' ? '/' : *path;
    *p = '\0';
    return buf;
}

/* Windows matches names without regard to case: copies path to out with each folder or file
 * that is not there under its own name given the case of one that is. Returns whether any was. */
static int fold_case(const char *path, char *out)
{
    int changed = 0;
    if (path == NULL || strlen(path) >= PATH_MAX) return 0;
    strcpy(out, path);
    for (char *name = out; *name; ) {
        char *end = strchr(name, '/');
        struct stat st;
        if (end) *end = '\0';
        if (*name && real_lstat(out, &st) != 0) {
            const char *folder = name == out ? "." : name == out + 1 ? "/" : out;
            if (name > out + 1) name[-1] = '\0';
            DIR *d = real_opendir(folder);
            if (name > out + 1) name[-1] = '/';
            struct dirent *e = NULL;
            while (d && (e = readdir(d)) != NULL && strcasecmp(e->d_name, name) != 0) {}
            if (e) { strcpy(name, e->d_name); changed = 1; }
            if (d) closedir(d);
            if (!e) { if (end) *end = '/'; break; }
        }
        if (!end) break;
        *end = '/';
        name = end + 1;
    }
    return changed;
}

/* Calls the C library with the path mapped, and again with its case folded where not found. */
#define CALL(type, fail, call) \
    char buf[PATH_MAX], folded[PATH_MAX]; \
    init(); \
    path = map_path(path, buf); \
    type r = call; \
    if (r == fail && errno == ENOENT && fold_case(path, folded)) { path = folded; r = call; } \
    return r

static int open_file(const char *path, int flags, mode_t mode)
{
    CALL(int, -1, real_open(path, flags, mode));
}

int open(const char *path, int flags, ...)
{
    mode_t mode = 0;
    if (flags & (O_CREAT | O_TMPFILE)) {
        va_list ap;
        va_start(ap, flags);
        mode = va_arg(ap, mode_t);
        va_end(ap);
    }
    return open_file(path, flags, mode);
}

int stat(const char *path, struct stat *st) { CALL(int, -1, real_stat(path, st)); }

int lstat(const char *path, struct stat *st) { CALL(int, -1, real_lstat(path, st)); }

int access(const char *path, int mode) { CALL(int, -1, real_access(path, mode)); }

DIR *opendir(const char *path) { CALL(DIR *, NULL, real_opendir(path)); }

int unlink(const char *path) { CALL(int, -1, real_unlink(path)); }

/* mkdir, and where a parent is missing, each missing parent in turn as CreateDirectory does. */
int mkdir(const char *path, mode_t mode)
{
    char buf[PATH_MAX], folded[PATH_MAX], parents[PATH_MAX];
    init();
    path = map_path(path, buf);
    int r = real_mkdir(path, mode);
    if (r == 0 || errno != ENOENT) return r;
    if (fold_case(path, folded) && ((r = real_mkdir(path = folded, mode)) == 0 || errno != ENOENT))
        return r;
    if (strlen(path) >= PATH_MAX) return r;
    strcpy(parents, path);
    for (char *p = parents + 1; (p = strchr(p, '/')) != NULL; p++) {
        *p = '\0';
        if (real_mkdir(parents, mode) != 0 && errno != EEXIST)
            return -1;
        *p = '/';
    }
    return real_mkdir(path, mode);
}

/* ---- Profile (.ini) files ---- */

typedef struct { char **lines; size_t count; } Profile;

static void trim(const char *s, size_t n, const char **start, size_t *len)
{
    while (n > 0 && (*s == ' ' || *s == '\t')) { s++; n--; }
    while (n > 0 && (s[n - 1] == ' ' || s[n - 1] == '\t')) n--;
    *start = s;
    *len = n;
}

/* Whether the line is a "[name]" section header, and of the given name unless name is NULL. */
static int is_section(const char *line, const char *name)
{
    const char *s; size_t n;
    trim(line, strlen(line), &s, &n);
    if (n < 2 || s[0] != '[') return 0;
    const char *end = memchr(s, ']', n);
    if (end == NULL) return 0;
    if (name == NULL) return 1;
    trim(s + 1, end - s - 1, &s, &n);
    return strlen(name) == n && strncasecmp(s, name, n) == 0;
}

/* The value of a "key=value" line when its key is the given one, else NULL. */
static const char *key_value(const char *line, const char *key)
{
    const char *eq = strchr(line, '='), *s; size_t n;
    if (eq == NULL) return NULL;
    trim(line, eq - line, &s, &n);
    return strlen(key) == n && strncasecmp(s, key, n) == 0 ? eq + 1 : NULL;
}

static void profile_read(const char *file, Profile *p)
{
    int fd = open_file(file, O_RDONLY, 0);
    FILE *f = fd < 0 ? NULL : fdopen(fd, "r");
    p->lines = NULL;
    p->count = 0;
    if (f == NULL) return;
    char *line = NULL; size_t cap = 0; ssize_t len;
    while ((len = getline(&line, &cap, f)) >= 0) {
        while (len > 0 && (line[len - 1] == '\n' || line[len - 1] == '\r')) line[--len] = '\0';
        p->lines = realloc(p->lines, (p->count + 1) * sizeof *p->lines);
        p->lines[p->count++] = strdup(line);
    }
    free(line);
    fclose(f);
}

static void profile_free(Profile *p)
{
    for (size_t i = 0; i < p->count; i++) free(p->lines[i]);
    free(p->lines);
}

/* Finds the section: *first is its header line and *end the line after its last line. */
static int find_section(const Profile *p, const char *section, size_t *first, size_t *end)
{
    for (size_t i = 0; i < p->count; i++) {
        if (!is_section(p->lines[i], section)) continue;
        *first = i;
        for (*end = i + 1; *end < p->count && !is_section(p->lines[*end], NULL); (*end)++) {}
        return 1;
    }
    return 0;
}

static void remove_lines(Profile *p, size_t at, size_t n)
{
    for (size_t i = at; i < at + n; i++) free(p->lines[i]);
    memmove(p->lines + at, p->lines + at + n, (p->count - at - n) * sizeof *p->lines);
    p->count -= n;
}

static void insert_line(Profile *p, size_t at, char *line)
{
    p->lines = realloc(p->lines, (p->count + 1) * sizeof *p->lines);
    memmove(p->lines + at + 1, p->lines + at, (p->count - at) * sizeof *p->lines);
    p->lines[at] = line;
    p->count++;
}

static char *joined(const char *a, const char *b, const char *c)
{
    char *s = malloc(strlen(a) + strlen(b) + strlen(c) + 1);
    return strcat(strcat(strcpy(s, a), b), c);
}

int64_t WritePrivateProfileString(const char *section, const char *key, const char *value,
                                  const char *file)
{
    Profile p;
    size_t first, end;
    if (section == NULL || file == NULL) return 0;
    profile_read(file, &p);
    int found = find_section(&p, section, &first, &end);
    if (key == NULL) {
        if (found) remove_lines(&p, first, end - first);
    } else {
        size_t at = p.count;
        if (found) {
            for (at = first + 1; at < end && !key_value(p.lines[at], key); at++) {}
            if (at < end)
                remove_lines(&p, at, 1);
            else /* a new key goes after the section's last line that is not blank */
                while (at > first + 1 && p.lines[at - 1][0] == '\0') at--;
        } else if (value != NULL) {
            insert_line(&p, at++, joined("[", section, "]"));
        }
        if (value != NULL) insert_line(&p, at, joined(key, "=", value));
    }
    int fd = open_file(file, O_WRONLY | O_CREAT | O_TRUNC, 0666);
    FILE *f = fd < 0 ? NULL : fdopen(fd, "w");
    for (size_t i = 0; f != NULL && i < p.count; i++) fprintf(f, "%s\r\n", p.lines[i]);
    int ok = f != NULL && fclose(f) == 0;
    profile_free(&p);
    return ok;
}

int32_t GetPrivateProfileString(const char *section, const char *key, const char *deflt,
                                char *returned, int32_t size, const char *file)
{
    Profile p;
    size_t first, end;
    const char *value = deflt ? deflt : "", *s;
    size_t n = strlen(value);
    if (returned == NULL || size <= 0) return 0;
    profile_read(file, &p);
    if (section && key && find_section(&p, section, &first, &end))
        for (size_t i = first + 1; i < end; i++)
            if ((s = key_value(p.lines[i], key)) != NULL) { trim(s, strlen(s), &value, &n); break; }
    if (n > (size_t)size - 1) n = size - 1;
    memcpy(returned, value, n);
    returned[n] = '\0';
    profile_free(&p);
    return (int32_t)n;
}
