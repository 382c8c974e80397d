/* Stand-in for the Windows DLL functions DigitalPro calls (kernel32, shell32, user32, gdi32, winmm,
 * mscms, advapi32), built as libdpwin32.so and reached through <dllmap> entries in App.config.
 * Only the called functions, with Windows' names and the argument layout that Mono marshals from the
 * program's Declare statements (Ansi strings arrive as UTF-8, VB Integer is 32-bit, VB Long 64-bit,
 * ByRef is a pointer). Each does the job on a Linux desktop: monotonic clock, INI files, sleeping,
 * the desktop's opener (xdg-open), the freedesktop trash, the wallpaper (gsettings), sound files
 * (paplay/aplay), the ICC profile folder, GDI+ bitmap handles. Windows paths are turned into Linux
 * ones (drive letter dropped, backslashes to slashes); a bare INI file name lives in the user's
 * configuration folder, as Windows keeps it in its own folder. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <pthread.h>
#include <signal.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <sys/types.h>
#include <sys/wait.h>
#include <time.h>
#include <unistd.h>

#define EXPORT __attribute__((visibility("default")))

extern char **environ;

/* ---------- helpers ---------- */

/* A Windows path as a Linux one, malloc'd: "C:\a\b" -> "/a/b". */
static char *linux_path(const char *p)
{
    if (p == NULL)
        return NULL;
    if (isalpha((unsigned char)p[0]) && p[1] == ':')
        p += 2;
    char *r = strdup(p);
    for (char *c = r; *c; c++)
        if (*c == '\\')
            *c = '/';
    return r;
}

static const char *home_dir(void)
{
    const char *h = getenv("HOME");
    return h && *h ? h : "/tmp";
}

/* $XDG_<name>_HOME or its default below the home folder, in out. */
static void xdg_home(char *out, size_t size, const char *var, const char *fallback)
{
    const char *v = getenv(var);
    if (v && *v == '/')
        snprintf(out, size, "%s", v);
    else
        snprintf(out, size, "%s/%s", home_dir(), fallback);
}

static int mkdirs(const char *path)
{
    char tmp[PATH_MAX];
    snprintf(tmp, sizeof tmp, "%s", path);
    for (char *c = tmp + 1; *c; c++) {
        if (*c == '/') {
            *c = 0;
            if (mkdir(tmp, 0700) != 0 && errno != EEXIST)
                return -1;
            *c = '/';
        }
    }
    if (mkdir(tmp, 0700) != 0 && errno != EEXIST)
        return -1;
    return 0;
}

/* The longest prefix of s[0..n) of at most max bytes that ends on a UTF-8 character boundary. Mono
 * reads a Declare's string buffer back as UTF-8, and a character cut in two would make it throw. */
static size_t utf8_cut(const char *s, size_t n, size_t max)
{
    if (n <= max)
        return n;
    while (max > 0 && ((unsigned char)s[max] & 0xC0) == 0x80)
        max--;
    return max;
}

/* Characters in the UTF-8 text s[0..n): the count a VB caller takes with Left(). */
static uint32_t utf8_chars(const char *s, size_t n)
{
    uint32_t count = 0;
    for (size_t i = 0; i < n; i++)
        if (((unsigned char)s[i] & 0xC0) != 0x80)
            count++;
    return count;
}

/* Copies s into buf of size bytes (NUL-terminated, whole characters only); returns the length of s. */
static size_t copy_out(char *buf, size_t size, const char *s)
{
    size_t n = strlen(s);
    if (buf && size > 0) {
        size_t m = utf8_cut(s, n, size - 1);
        memcpy(buf, s, m);
        buf[m] = 0;
    }
    return n;
}

/* Starts argv[0] (searched on PATH) detached from this process, in dir when given. Returns 0 when
 * the program started, else the errno of the failure. */
static int spawn_detached(char *const argv[], const char *dir)
{
    int fds[2];
    if (pipe2(fds, O_CLOEXEC) != 0)
        return errno;
    pid_t pid = fork();
    if (pid < 0) {
        int e = errno;
        close(fds[0]);
        close(fds[1]);
        return e;
    }
    if (pid == 0) {
        setsid();
        pid_t inner = fork();
        if (inner == 0) {
            if (dir && *dir)
                if (chdir(dir) != 0) { /* stay where we are */ }
            sigset_t none;
            sigemptyset(&none);
            sigprocmask(SIG_SETMASK, &none, NULL);
            execvp(argv[0], argv);
            int e = errno;
            if (write(fds[1], &e, sizeof e) < 0) { /* nothing to tell */ }
            _exit(127);
        }
        _exit(inner < 0 ? 1 : 0);
    }
    close(fds[1]);
    while (waitpid(pid, NULL, 0) < 0 && errno == EINTR)
        ;
    int err = 0;
    ssize_t n;
    while ((n = read(fds[0], &err, sizeof err)) < 0 && errno == EINTR)
        ;
    close(fds[0]);
    return n == (ssize_t)sizeof err ? err : 0;
}

/* Runs argv[0] and waits for it; returns its exit status, or -1 when it could not run. */
static int run_wait(char *const argv[])
{
    pid_t pid;
    if (posix_spawnp(&pid, argv[0], NULL, NULL, argv, environ) != 0)
        return -1;
    int status;
    while (waitpid(pid, &status, 0) < 0) {
        if (errno != EINTR)
            return -1;
    }
    return WIFEXITED(status) ? WEXITSTATUS(status) : -1;
}

/* ---------- kernel32: timer and sleep ---------- */

EXPORT int32_t QueryPerformanceCounter(int64_t *counter)
{
    struct timespec ts;
    if (counter == NULL || clock_gettime(CLOCK_MONOTONIC, &ts) != 0)
        return 0;
    *counter = (int64_t)ts.tv_sec * 1000000000LL + ts.tv_nsec;
    return 1;
}

EXPORT int32_t QueryPerformanceFrequency(int64_t *frequency)
{
    if (frequency == NULL)
        return 0;
    *frequency = 1000000000LL;
    return 1;
}

EXPORT void Sleep(uint32_t milliseconds)
{
    if (milliseconds == 0xFFFFFFFFu) {
        for (;;)
            pause();
    }
    struct timespec ts = { milliseconds / 1000, (long)(milliseconds % 1000) * 1000000L };
    while (nanosleep(&ts, &ts) != 0 && errno == EINTR)
        ;
}

/* ---------- kernel32: INI files ---------- */

static pthread_mutex_t ini_lock = PTHREAD_MUTEX_INITIALIZER;

typedef struct {
    char **lines;
    int count;
    int crlf;
} ini_file;

/* The INI file's Linux path: a bare name is kept in the user's configuration folder. */
static char *ini_path(const char *file)
{
    char *p = linux_path(file);
    if (p == NULL || strchr(p, '/') != NULL)
        return p;
    char dir[PATH_MAX], *r = malloc(PATH_MAX);
    xdg_home(dir, sizeof dir, "XDG_CONFIG_HOME", ".config");
    snprintf(r, PATH_MAX, "%s/%s", dir, p);
    free(p);
    return r;
}

static void ini_load(ini_file *f, const char *path)
{
    f->lines = NULL;
    f->count = 0;
    f->crlf = 0;
    FILE *fp = fopen(path, "rb");
    if (fp == NULL)
        return;
    char *line = NULL;
    size_t cap = 0;
    ssize_t n;
    while ((n = getline(&line, &cap, fp)) >= 0) {
        while (n > 0 && (line[n - 1] == '\n' || line[n - 1] == '\r')) {
            if (line[n - 1] == '\r')
                f->crlf = 1;
            line[--n] = 0;
        }
        f->lines = realloc(f->lines, sizeof(char *) * (f->count + 1));
        f->lines[f->count++] = strdup(line);
    }
    free(line);
    fclose(fp);
}

static void ini_free(ini_file *f)
{
    for (int i = 0; i < f->count; i++)
        free(f->lines[i]);
    free(f->lines);
}

static int ini_save(ini_file *f, const char *path)
{
    char tmp[PATH_MAX];
    snprintf(tmp, sizeof tmp, "%s.tmp%d", path, (int)getpid());
    FILE *fp = fopen(tmp, "wb");
    if (fp == NULL)
        return 0;
    for (int i = 0; i < f->count; i++)
        fprintf(fp, "%s%s", f->lines[i], f->crlf ? "\r\n" : "\n");
    if (fclose(fp) != 0 || rename(tmp, path) != 0) {
        unlink(tmp);
        return 0;
    }
    return 1;
}

/* Start and length of s without surrounding blanks. */
static const char *trim(const char *s, size_t *len)
{
    while (*s == ' ' || *s == '\t')
        s++;
    size_t n = strlen(s);
    while (n > 0 && (s[n - 1] == ' ' || s[n - 1] == '\t'))
        n--;
    *len = n;
    return s;
}

/* Section name of line i when it is a section header, copied to out; else 0. */
static int ini_section_name(const char *line, char *out, size_t size)
{
    size_t n;
    const char *s = trim(line, &n);
    if (n < 2 || s[0] != '[')
        return 0;
    const char *end = memchr(s, ']', n);
    if (end == NULL)
        return 0;
    size_t m;
    const char *name = s + 1;
    char buf[1024];
    size_t k = (size_t)(end - name) < sizeof buf - 1 ? (size_t)(end - name) : sizeof buf - 1;
    memcpy(buf, name, k);
    buf[k] = 0;
    name = trim(buf, &m);
    snprintf(out, size, "%.*s", (int)m, name);
    return 1;
}

static int ini_find_section(ini_file *f, const char *section)
{
    char name[1024];
    for (int i = 0; i < f->count; i++)
        if (ini_section_name(f->lines[i], name, sizeof name) && strcasecmp(name, section) == 0)
            return i;
    return -1;
}

static int ini_section_end(ini_file *f, int header)
{
    char name[1024];
    int i = header + 1;
    while (i < f->count && !ini_section_name(f->lines[i], name, sizeof name))
        i++;
    return i;
}

/* Key of a "key=value" line copied to out, with the value's start; NULL for other lines. */
static const char *ini_key(const char *line, char *out, size_t size)
{
    size_t n;
    const char *s = trim(line, &n);
    if (n == 0 || s[0] == ';' || s[0] == '#')
        return NULL;
    const char *eq = strchr(s, '=');
    if (eq == NULL)
        return NULL;
    char buf[1024];
    size_t k = (size_t)(eq - s) < sizeof buf - 1 ? (size_t)(eq - s) : sizeof buf - 1;
    memcpy(buf, s, k);
    buf[k] = 0;
    size_t m;
    const char *key = trim(buf, &m);
    snprintf(out, size, "%.*s", (int)m, key);
    return eq + 1;
}

static int ini_find_key(ini_file *f, int header, const char *key)
{
    char name[1024];
    int end = ini_section_end(f, header);
    for (int i = header + 1; i < end; i++)
        if (ini_key(f->lines[i], name, sizeof name) && strcasecmp(name, key) == 0)
            return i;
    return -1;
}

/* Copies a NUL-separated list (ending in an extra NUL) into buf; returns the characters copied,
 * not counting the final NUL, as Windows does. */
static uint32_t copy_list(char *buf, uint32_t size, const char *list, size_t length)
{
    if (size < 2) {
        if (size == 1)
            buf[0] = 0;
        return 0;
    }
    if (length + 1 <= size) {
        memcpy(buf, list, length);
        buf[length] = 0;
        if (length == 0)
            buf[1] = 0;
        return utf8_chars(list, length);
    }
    size_t m = utf8_cut(list, length, size - 2);
    memcpy(buf, list, m);
    buf[m] = 0;
    buf[m + 1] = 0;
    return utf8_chars(list, m);
}

EXPORT uint32_t GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                                         char *buf, uint32_t size, const char *file)
{
    if (buf == NULL || size == 0)
        return 0;
    char *path = ini_path(file ? file : "win.ini");
    pthread_mutex_lock(&ini_lock);
    ini_file f;
    ini_load(&f, path);
    uint32_t result;
    char name[1024];

    if (app == NULL || key == NULL) {
        /* The section names, or the keys of one section, each ending in NUL. */
        size_t length = 0, cap = 256;
        char *list = malloc(cap);
        int from = 0, to = f.count;
        if (app != NULL) {
            int h = ini_find_section(&f, app);
            from = h < 0 ? f.count : h + 1;
            to = h < 0 ? f.count : ini_section_end(&f, h);
        }
        for (int i = from; i < to; i++) {
            int found = app == NULL ? ini_section_name(f.lines[i], name, sizeof name)
                                    : ini_key(f.lines[i], name, sizeof name) != NULL;
            if (!found)
                continue;
            size_t n = strlen(name) + 1;
            if (length + n + 1 > cap) {
                cap = (length + n + 1) * 2;
                list = realloc(list, cap);
            }
            memcpy(list + length, name, n);
            length += n;
        }
        result = copy_list(buf, size, list, length);
        free(list);
    } else {
        const char *value = NULL;
        size_t vlen = 0;
        int h = ini_find_section(&f, app);
        if (h >= 0) {
            int k = ini_find_key(&f, h, key);
            if (k >= 0) {
                value = trim(ini_key(f.lines[k], name, sizeof name), &vlen);
                if (vlen >= 2 && (value[0] == '"' || value[0] == '\'') && value[vlen - 1] == value[0]) {
                    value++;
                    vlen -= 2;
                }
            }
        }
        if (value == NULL) {
            value = def ? def : "";
            vlen = strlen(value);
            while (vlen > 0 && value[vlen - 1] == ' ')
                vlen--;
        }
        size_t m = utf8_cut(value, vlen, size - 1);
        memcpy(buf, value, m);
        buf[m] = 0;
        result = utf8_chars(value, m);
    }
    ini_free(&f);
    pthread_mutex_unlock(&ini_lock);
    free(path);
    return result;
}

static char *join_key(const char *key, const char *value)
{
    size_t n = strlen(key) + strlen(value) + 2;
    char *r = malloc(n);
    snprintf(r, n, "%s=%s", key, value);
    return r;
}

static void ini_insert(ini_file *f, int at, char *line)
{
    f->lines = realloc(f->lines, sizeof(char *) * (f->count + 1));
    memmove(f->lines + at + 1, f->lines + at, sizeof(char *) * (f->count - at));
    f->lines[at] = line;
    f->count++;
}

static void ini_remove(ini_file *f, int from, int to)
{
    for (int i = from; i < to; i++)
        free(f->lines[i]);
    memmove(f->lines + from, f->lines + to, sizeof(char *) * (f->count - to));
    f->count -= to - from;
}

/* Sets key in section app to value; a NULL value removes the key, a NULL key the whole section. */
EXPORT int32_t WritePrivateProfileStringA(const char *app, const char *key, const char *value,
                                          const char *file)
{
    if (app == NULL)
        return key == NULL && value == NULL ? 1 : 0;
    char *path = ini_path(file ? file : "win.ini");
    pthread_mutex_lock(&ini_lock);
    ini_file f;
    ini_load(&f, path);
    int changed = 0;
    int h = ini_find_section(&f, app);
    if (key == NULL) {
        if (h >= 0) {
            ini_remove(&f, h, ini_section_end(&f, h));
            changed = 1;
        }
    } else if (value == NULL) {
        int k = h >= 0 ? ini_find_key(&f, h, key) : -1;
        if (k >= 0) {
            ini_remove(&f, k, k + 1);
            changed = 1;
        }
    } else {
        if (h < 0) {
            size_t n = strlen(app) + 3;
            char *header = malloc(n);
            snprintf(header, n, "[%s]", app);
            ini_insert(&f, f.count, header);
            h = f.count - 1;
        }
        int k = ini_find_key(&f, h, key);
        if (k >= 0) {
            free(f.lines[k]);
            f.lines[k] = join_key(key, value);
        } else {
            int at = ini_section_end(&f, h);
            while (at > h + 1 && f.lines[at - 1][strspn(f.lines[at - 1], " \t")] == 0)
                at--;
            ini_insert(&f, at, join_key(key, value));
        }
        changed = 1;
    }
    int ok = changed ? ini_save(&f, path) : 1;
    ini_free(&f);
    pthread_mutex_unlock(&ini_lock);
    free(path);
    return ok;
}

/* ---------- shell32 ---------- */

#define SE_ERR_FNF 2
#define SE_ERR_NOASSOC 31
#define SE_OK 42

static int is_url(const char *s)
{
    return strstr(s, "://") != NULL || strncasecmp(s, "mailto:", 7) == 0;
}

/* Copy of s without one pair of surrounding double quotes. */
static char *unquote(const char *s)
{
    size_t n = strlen(s);
    if (n >= 2 && s[0] == '"' && s[n - 1] == '"')
        return strndup(s + 1, n - 2);
    return strdup(s);
}

/* Splits a command line into words, honouring double quotes; argv gets room for a NULL. */
static int split_words(const char *s, char **argv, int max)
{
    int n = 0;
    while (*s && n < max) {
        while (*s == ' ' || *s == '\t')
            s++;
        if (!*s)
            break;
        char word[PATH_MAX];
        size_t k = 0;
        int quoted = 0;
        while (*s && (quoted || (*s != ' ' && *s != '\t'))) {
            if (*s == '"')
                quoted = !quoted;
            else if (k < sizeof word - 1)
                word[k++] = *s;
            s++;
        }
        word[k] = 0;
        argv[n++] = strdup(word);
    }
    argv[n] = NULL;
    return n;
}

/* Opens a document, folder or URL with the desktop's opener, or runs a program with parameters.
 * Verbs: none, "open", "edit", "explore" open, and "openwith" leaves the choice of program to the
 * desktop's opener; others ("print") have no opener here. */
EXPORT int32_t ShellExecuteA(int32_t hwnd, const char *operation, const char *file,
                             const char *parameters, const char *directory, int32_t show)
{
    (void)hwnd;
    (void)show;
    if (file == NULL || *file == 0)
        return SE_ERR_FNF;
    if (operation && *operation && strcasecmp(operation, "open") != 0 &&
        strcasecmp(operation, "edit") != 0 && strcasecmp(operation, "explore") != 0 &&
        strcasecmp(operation, "openwith") != 0)
        return SE_ERR_NOASSOC;

    char *dir = linux_path(directory);
    char *bare = unquote(file);
    int result;
    if (is_url(bare)) {
        char *argv[] = { "xdg-open", bare, NULL };
        result = spawn_detached(argv, dir) == 0 ? SE_OK : SE_ERR_NOASSOC;
    } else {
        char *path = linux_path(bare);
        struct stat st;
        if (stat(path, &st) != 0) {
            result = SE_ERR_FNF;
        } else if (S_ISREG(st.st_mode) && access(path, X_OK) == 0) {
            /* A program: run it with the parameters. */
            char *argv[66];
            argv[0] = strdup(path);
            int n = parameters ? split_words(parameters, argv + 1, 64) : 0;
            argv[n + 1] = NULL;
            for (int i = 1; i <= n; i++) {
                char *p = linux_path(argv[i]);
                int windows_path = (isalpha((unsigned char)argv[i][0]) && argv[i][1] == ':') ||
                                   strchr(argv[i], '\\') != NULL;
                if (windows_path || access(p, F_OK) == 0) {
                    free(argv[i]);
                    argv[i] = p;
                } else {
                    free(p);
                }
            }
            result = spawn_detached(argv, dir) == 0 ? SE_OK : SE_ERR_NOASSOC;
            for (int i = 0; i <= n; i++)
                free(argv[i]);
        } else {
            char *argv[] = { "xdg-open", path, NULL };
            result = spawn_detached(argv, dir) == 0 ? SE_OK : SE_ERR_NOASSOC;
        }
        free(path);
    }
    free(bare);
    free(dir);
    return result;
}

/* SHFILEOPSTRUCTA as Mono lays out the program's structure (Integer hwnd, Short fFlags...). */
typedef struct {
    int32_t hwnd;
    uint32_t wFunc;
    const char *pFrom;
    const char *pTo;
    uint16_t fFlags;
    int32_t fAnyOperationsAborted;
    int32_t hNameMappings;
    const char *lpszProgressTitle;
} SHFILEOPSTRUCTA;

#define FO_DELETE 3
#define FOF_ALLOWUNDO 0x40
#define DE_INVALIDFILES 0x7C
#define ERROR_ACCESS_DENIED 5

/* Percent-encodes a path for a .trashinfo file. */
static void url_encode(const char *s, char *out, size_t size)
{
    size_t k = 0;
    for (; *s && k + 4 < size; s++) {
        unsigned char c = (unsigned char)*s;
        if (isalnum(c) || strchr("/-_.~", c))
            out[k++] = (char)c;
        else
            k += (size_t)snprintf(out + k, size - k, "%%%02X", c);
    }
    out[k] = 0;
}

/* The trash folder for path: the home trash on the home's file system, else $topdir/.Trash-$uid. */
static int trash_dir_for(const char *path, struct stat *st, char *out, size_t size)
{
    char home_trash[PATH_MAX];
    xdg_home(home_trash, sizeof home_trash, "XDG_DATA_HOME", ".local/share");
    strncat(home_trash, "/Trash", sizeof home_trash - strlen(home_trash) - 1);
    mkdirs(home_trash);
    struct stat hs;
    if (stat(home_trash, &hs) == 0 && hs.st_dev == st->st_dev) {
        snprintf(out, size, "%s", home_trash);
        return 0;
    }
    /* The mount point holding path: the highest ancestor still on the same device. */
    char top[PATH_MAX];
    if (realpath(path, top) == NULL)
        return -1;
    for (;;) {
        char *slash = strrchr(top, '/');
        if (slash == NULL)
            break;
        struct stat ps;
        if (slash == top) {
            if (stat("/", &ps) == 0 && ps.st_dev == st->st_dev)
                top[1] = 0;
            break;
        }
        *slash = 0;
        if (stat(top, &ps) != 0 || ps.st_dev != st->st_dev) {
            *slash = '/';
            break;
        }
    }
    snprintf(out, size, "%s/.Trash-%d", strcmp(top, "/") == 0 ? "" : top, (int)getuid());
    return 0;
}

/* Moves path to the freedesktop trash; 0 on success. */
static int move_to_trash(const char *path)
{
    struct stat st;
    if (lstat(path, &st) != 0)
        return errno;
    char trash[PATH_MAX], files[PATH_MAX], info[PATH_MAX];
    if (trash_dir_for(path, &st, trash, sizeof trash) != 0)
        return EXDEV;
    snprintf(files, sizeof files, "%s/files", trash);
    snprintf(info, sizeof info, "%s/info", trash);
    if (mkdirs(files) != 0 || mkdirs(info) != 0)
        return errno;

    char absolute[PATH_MAX];
    if (realpath(path, absolute) == NULL)
        snprintf(absolute, sizeof absolute, "%s", path);
    const char *base = strrchr(absolute, '/');
    base = base ? base + 1 : absolute;

    char name[NAME_MAX + 1], info_file[PATH_MAX];
    int fd = -1;
    for (int i = 1; i < 10000 && fd < 0; i++) {
        if (i == 1)
            snprintf(name, sizeof name, "%s", base);
        else
            snprintf(name, sizeof name, "%s.%d", base, i);
        snprintf(info_file, sizeof info_file, "%s/%s.trashinfo", info, name);
        fd = open(info_file, O_WRONLY | O_CREAT | O_EXCL, 0600);
        if (fd < 0 && errno != EEXIST)
            return errno;
    }
    if (fd < 0)
        return EEXIST;
    char encoded[PATH_MAX * 3], date[32];
    url_encode(absolute, encoded, sizeof encoded);
    time_t now = time(NULL);
    struct tm tm;
    localtime_r(&now, &tm);
    strftime(date, sizeof date, "%Y-%m-%dT%H:%M:%S", &tm);
    dprintf(fd, "[Trash Info]\nPath=%s\nDeletionDate=%s\n", encoded, date);
    close(fd);

    char target[PATH_MAX];
    snprintf(target, sizeof target, "%s/%s", files, name);
    if (rename(path, target) != 0) {
        int e = errno;
        unlink(info_file);
        return e;
    }
    return 0;
}

static int remove_tree(const char *path)
{
    struct stat st;
    if (lstat(path, &st) != 0)
        return errno;
    if (S_ISDIR(st.st_mode)) {
        char *argv[] = { "rm", "-rf", "--", (char *)path, NULL };
        return run_wait(argv) == 0 ? 0 : EIO;
    }
    return unlink(path) == 0 ? 0 : errno;
}

/* Deletes the file or folder in pFrom, to the trash with FOF_ALLOWUNDO; returns 0 on success. Only
 * FO_DELETE, the operation the program uses, and one path: Mono ends the structure's string at its
 * first NUL, so the rest of a Windows path list never arrives (the program passes one path). */
EXPORT int32_t SHFileOperationA(SHFILEOPSTRUCTA *op)
{
    if (op == NULL || op->pFrom == NULL || op->wFunc != FO_DELETE)
        return DE_INVALIDFILES;
    int result = 0;
    char *path = linux_path(op->pFrom);
    size_t n = strlen(path);
    while (n > 1 && path[n - 1] == '/')
        path[--n] = 0;
    int e = n == 0 ? ENOENT : (op->fFlags & FOF_ALLOWUNDO) ? move_to_trash(path) : remove_tree(path);
    if (e != 0)
        result = e == ENOENT ? SE_ERR_FNF : e == EACCES || e == EPERM ? ERROR_ACCESS_DENIED : DE_INVALIDFILES;
    free(path);
    op->fAnyOperationsAborted = result != 0;
    return result;
}

#define CSIDL_PERSONAL 0x05
#define CSIDL_COMMON_APPDATA 0x23
#define CSIDL_FLAG_CREATE 0x8000
#define S_OK 0
#define E_FAIL ((int32_t)0x80004005)
#define E_INVALIDARG ((int32_t)0x80070057)

/* Folders asked for by the program: documents ($HOME/Documents, else $HOME) and the shared
 * application data folder (the user's data folder, $XDG_DATA_HOME). */
EXPORT int32_t SHGetFolderPathA(int32_t hwnd, int32_t folder, int32_t token, uint32_t flags, char *path)
{
    (void)hwnd;
    (void)token;
    (void)flags;
    if (path == NULL)
        return E_INVALIDARG;
    char dir[PATH_MAX];
    struct stat st;
    switch (folder & 0xFF) {
    case CSIDL_PERSONAL:
        snprintf(dir, sizeof dir, "%s/Documents", home_dir());
        if (stat(dir, &st) != 0 && !(folder & CSIDL_FLAG_CREATE))
            snprintf(dir, sizeof dir, "%s", home_dir());
        break;
    case CSIDL_COMMON_APPDATA:
        xdg_home(dir, sizeof dir, "XDG_DATA_HOME", ".local/share");
        break;
    default:
        return E_INVALIDARG;
    }
    if ((folder & CSIDL_FLAG_CREATE) && mkdirs(dir) != 0)
        return E_FAIL;
    copy_out(path, 260, dir);
    return S_OK;
}

/* ---------- user32 ---------- */

/* There is no desktop window object to hand out on X11: 0, which ShellExecute accepts as owner. */
EXPORT int32_t GetDesktopWindow(void)
{
    return 0;
}

/* Windows of other programs are not looked up by class here: no window is found. */
EXPORT int32_t FindWindowA(const char *class_name, const char *window_name)
{
    (void)class_name;
    (void)window_name;
    return 0;
}

EXPORT int32_t ShowWindow(int32_t hwnd, int32_t command)
{
    (void)command;
    (void)hwnd;
    return 0;
}

EXPORT int32_t SetForegroundWindow(int32_t hwnd)
{
    (void)hwnd;
    return 0;
}

/* Messages go to windows of this kind of handle only; none exist, so nothing is delivered. */
EXPORT int32_t SendMessage(int32_t hwnd, int32_t message, int32_t wparam, int32_t lparam)
{
    (void)hwnd;
    (void)message;
    (void)wparam;
    (void)lparam;
    return 0;
}

#define SPI_SETDESKWALLPAPER 20

/* SPI_SETDESKWALLPAPER: makes the image file the desktop background (GNOME settings, else feh). */
EXPORT int32_t SystemParametersInfoA(uint32_t action, uint32_t param, const char *value, uint32_t winini)
{
    (void)param;
    (void)winini;
    if (action != SPI_SETDESKWALLPAPER || value == NULL)
        return 0;
    char *path = linux_path(value);
    char absolute[PATH_MAX], uri[PATH_MAX * 3 + 8], encoded[PATH_MAX * 3];
    if (realpath(path, absolute) == NULL) {
        free(path);
        return 0;
    }
    free(path);
    url_encode(absolute, encoded, sizeof encoded);
    snprintf(uri, sizeof uri, "file://%s", encoded);
    char *gnome[] = { "gsettings", "set", "org.gnome.desktop.background", "picture-uri", uri, NULL };
    if (run_wait(gnome) == 0) {
        char *dark[] = { "gsettings", "set", "org.gnome.desktop.background", "picture-uri-dark", uri, NULL };
        run_wait(dark);
        return 1;
    }
    char *feh[] = { "feh", "--bg-fill", absolute, NULL };
    return run_wait(feh) == 0 ? 1 : 0;
}

/* ---------- gdi32 ---------- */

/* Bitmap handles that Mono's GetHbitmap hands out are GDI+ images of libgdiplus; DeleteObject
 * frees them there. A handle that does not point at a mapped bitmap object is refused. */
EXPORT int32_t DeleteObject(intptr_t handle)
{
    if (handle == 0)
        return 0;
    long page = sysconf(_SC_PAGESIZE);
    uintptr_t start = (uintptr_t)handle & ~(uintptr_t)(page - 1);
    unsigned char resident[2];
    if (mincore((void *)start, ((uintptr_t)handle - start) + 16, resident) != 0)
        return 0;
    if (*(const int32_t *)handle != 1) /* a libgdiplus image begins with its type, 1 for a bitmap */
        return 0;
    static int (*dispose)(void *) = NULL;
    if (dispose == NULL) {
        void *lib = dlopen("libgdiplus.so.0", RTLD_NOW | RTLD_NOLOAD);
        if (lib == NULL)
            lib = dlopen("libgdiplus.so", RTLD_NOW | RTLD_NOLOAD);
        if (lib == NULL)
            return 0;
        dispose = (int (*)(void *))dlsym(lib, "GdipDisposeImage");
        if (dispose == NULL)
            return 0;
    }
    return dispose((void *)handle) == 0 ? 1 : 0;
}

/* ---------- winmm ---------- */

#define SND_ASYNC 0x0001
#define SND_FILENAME 0x00020000

static pid_t sound_pid = 0;

static int play_file(const char *name, uint32_t flags)
{
    if (sound_pid > 0) {
        kill(sound_pid, SIGTERM);
        waitpid(sound_pid, NULL, WNOHANG);
        sound_pid = 0;
    }
    if (name == NULL)
        return 1;
    if (!(flags & SND_FILENAME))
        return 0;
    char *path = linux_path(name);
    int ok = 0;
    if (access(path, R_OK) == 0) {
        const char *players[] = { "paplay", "aplay" };
        for (int i = 0; i < 2 && !ok; i++) {
            char *argv[] = { (char *)players[i], path, NULL };
            pid_t pid;
            if (posix_spawnp(&pid, players[i], NULL, NULL, argv, environ) != 0)
                continue;
            if (flags & SND_ASYNC) {
                sound_pid = pid;
                ok = 1;
            } else {
                int status;
                while (waitpid(pid, &status, 0) < 0 && errno == EINTR)
                    ;
                ok = WIFEXITED(status) && WEXITSTATUS(status) == 0;
            }
        }
    }
    free(path);
    return ok;
}

/* Plays a WAV file (SND_FILENAME), asynchronously with SND_ASYNC; a NULL name stops the sound. */
EXPORT int32_t PlaySoundA(const char *name, int32_t module, uint32_t flags)
{
    (void)module;
    return play_file(name, flags);
}

/* Mono passes the program's Auto string to PlaySound as UTF-8. */
EXPORT int32_t PlaySound(const char *name, int32_t module, uint32_t flags)
{
    return PlaySoundA(name, module, flags);
}

/* ---------- mscms ---------- */

/* The colour profile folder: the first existing of the user's and the system's ICC folders; the
 * user's ($XDG_DATA_HOME/icc) is made when none exists. size: in, the buffer's bytes; out, the
 * bytes needed. */
EXPORT int32_t GetColorDirectoryA(const char *machine, char *buffer, uint32_t *size)
{
    if (size == NULL || (machine != NULL && *machine != 0))
        return 0;
    char user[PATH_MAX], legacy[PATH_MAX];
    xdg_home(user, sizeof user, "XDG_DATA_HOME", ".local/share");
    strncat(user, "/icc", sizeof user - strlen(user) - 1);
    snprintf(legacy, sizeof legacy, "%s/.color/icc", home_dir());
    const char *candidates[] = { user, legacy, "/usr/local/share/color/icc", "/usr/share/color/icc" };
    const char *dir = NULL;
    struct stat st;
    for (int i = 0; i < 4 && dir == NULL; i++)
        if (stat(candidates[i], &st) == 0 && S_ISDIR(st.st_mode))
            dir = candidates[i];
    if (dir == NULL) {
        if (mkdirs(user) != 0)
            return 0;
        dir = user;
    }
    uint32_t needed = (uint32_t)strlen(dir) + 1;
    if (buffer == NULL || *size < needed) {
        *size = needed;
        return 0;
    }
    copy_out(buffer, *size, dir);
    *size = needed;
    return 1;
}

/* ---------- advapi32 ---------- */

#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INVALID_HANDLE 6

/* There is no Windows registry: no key is found. */
EXPORT int32_t RegOpenKeyExA(int32_t key, const char *sub_key, int32_t options, int32_t sam, int32_t *result)
{
    (void)key;
    (void)sub_key;
    (void)options;
    (void)sam;
    if (result)
        *result = 0;
    return ERROR_FILE_NOT_FOUND;
}

EXPORT int32_t RegQueryValueExA(int32_t key, const char *name, int32_t reserved, int32_t *type,
                                char *data, int32_t *size)
{
    (void)key;
    (void)name;
    (void)reserved;
    (void)type;
    (void)data;
    (void)size;
    return ERROR_INVALID_HANDLE;
}

EXPORT int32_t RegCloseKey(int32_t key)
{
    (void)key;
    return ERROR_INVALID_HANDLE;
}
