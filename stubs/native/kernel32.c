/* Stands in for Windows' kernel32.dll: private profile (INI) files, GetSystemDefaultLCID and GetTickCount. */
#include <dirent.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>

/* Mono passes a Declare's ByVal String as a UTF-8 buffer as many bytes long as the string has
   characters and decodes those bytes back into the string, so counts go back in UTF-16 units. */

static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

typedef struct { char **line; int n; } Ini;

/* Windows path to Linux path: '\' becomes '/', each component found whatever its letter case. */
static void map_path(const char *win, char *out, size_t size)
{
    char path[4096], *p, *comp, *save = NULL;
    size_t len;

    snprintf(path, sizeof path, "%s", win);
    for (p = path; *p; p++)
        if (*p == '\\') *p = '/';
    snprintf(out, size, "%s", path[0] == '/' ? "" : ".");
    for (comp = strtok_r(path, "/", &save); comp; comp = strtok_r(NULL, "/", &save)) {
        struct stat st;
        len = strlen(out);
        snprintf(out + len, size - len, "/%s", comp);
        if (stat(out, &st) != 0) {
            DIR *d;
            struct dirent *e;
            out[len] = 0;
            d = opendir(len ? out : "/");
            while (d && (e = readdir(d)))
                if (strcasecmp(e->d_name, comp) == 0) { comp = e->d_name; break; }
            snprintf(out + len, size - len, "/%s", comp);
            if (d) closedir(d);
        }
    }
}

static void add_line(Ini *ini, int at, const char *text)
{
    ini->line = realloc(ini->line, (ini->n + 1) * sizeof *ini->line);
    memmove(ini->line + at + 1, ini->line + at, (ini->n - at) * sizeof *ini->line);
    ini->line[at] = strdup(text);
    ini->n++;
}

static void del_lines(Ini *ini, int at, int count)
{
    int i;
    for (i = at; i < at + count; i++) free(ini->line[i]);
    memmove(ini->line + at, ini->line + at + count, (ini->n - at - count) * sizeof *ini->line);
    ini->n -= count;
}

static void load(const char *file, Ini *ini)
{
    char path[4096], *buf = NULL;
    size_t cap = 0;
    ssize_t len;
    FILE *f;

    ini->line = NULL;
    ini->n = 0;
    map_path(file, path, sizeof path);
    if (!(f = fopen(path, "rb"))) return;
    while ((len = getline(&buf, &cap, f)) >= 0) {
        while (len > 0 && (buf[len - 1] == '\n' || buf[len - 1] == '\r')) buf[--len] = 0;
        add_line(ini, ini->n, buf);
    }
    free(buf);
    fclose(f);
}

static int save(const char *file, Ini *ini)
{
    char path[4096];
    FILE *f;
    int i;

    map_path(file, path, sizeof path);
    if (!(f = fopen(path, "wb"))) return 0;
    for (i = 0; i < ini->n; i++) fprintf(f, "%s\r\n", ini->line[i]);
    return fclose(f) == 0;
}

static void release(Ini *ini)
{
    del_lines(ini, 0, ini->n);
    free(ini->line);
}

/* Copies the text from s to e without the blanks around it. */
static char *trimmed(const char *s, const char *e, char *out)
{
    while (s < e && (*s == ' ' || *s == '\t')) s++;
    while (e > s && (e[-1] == ' ' || e[-1] == '\t')) e--;
    memcpy(out, s, e - s);
    out[e - s] = 0;
    return out;
}

/* Lines longer than this are neither headers nor entries. */
#define LONGEST 4096

static int blank(const char *line)
{
    return line[strspn(line, " \t")] == 0;
}

/* Section name of a [header] line, else NULL. */
static char *section_of(const char *line, char *out)
{
    const char *e;
    if (strlen(line) >= LONGEST) return NULL;
    while (*line == ' ' || *line == '\t') line++;
    if (*line != '[') return NULL;
    e = strchr(line, ']');
    return trimmed(line + 1, e ? e : line + strlen(line), out);
}

/* Key and value of an entry line; *value is NULL for a line with no '='; NULL for blank or comment lines. */
static char *key_of(const char *line, char *key, char **value)
{
    const char *eq = strchr(line, '=');
    if (strlen(line) >= LONGEST) return NULL;
    trimmed(line, eq ? eq : line + strlen(line), key);
    *value = NULL;
    if (eq) *value = trimmed(eq + 1, line + strlen(line), key + strlen(key) + 1);
    if ((!*key && !eq) || key[0] == ';') return NULL;
    return key;
}

/* Index of the section's header line, or -1; *end gets the index of the line after the section. */
static int find_section(Ini *ini, const char *name, int *end)
{
    char tmp[LONGEST];
    int i, at = -1;
    for (i = 0; i < ini->n; i++) {
        char *s = section_of(ini->line[i], tmp);
        if (s && at >= 0) break;
        if (s && strcasecmp(s, name) == 0) at = i;
    }
    *end = i;
    return at;
}

static int find_key(Ini *ini, int from, int to, const char *name, char *key, char **value)
{
    for (; from < to; from++)
        if (key_of(ini->line[from], key, value) && strcasecmp(key, name) == 0)
            return from;
    return -1;
}

static void set_key(Ini *ini, const char *section, const char *name, const char *value)
{
    char *line = malloc(strlen(name) + strlen(value) + 2), key[2 * LONGEST], *v;
    int end, at = find_section(ini, section, &end), k;

    sprintf(line, "%s=%s", name, value);
    if (at < 0) {
        char *head = malloc(strlen(section) + 3);
        sprintf(head, "[%s]", section);
        add_line(ini, ini->n, head);
        add_line(ini, ini->n, line);
        free(head);
    } else if ((k = find_key(ini, at + 1, end, name, key, &v)) >= 0) {
        sprintf(line, "%s=%s", key, value);
        free(ini->line[k]);
        ini->line[k] = strdup(line);
    } else {
        while (end > at + 1 && blank(ini->line[end - 1])) end--;
        add_line(ini, end, line);
    }
    free(line);
}

/* UTF-16 units in n bytes of UTF-8. */
static int units(const char *s, int n)
{
    int i, u = 0;
    for (i = 0; i < n; i++) {
        unsigned char c = s[i];
        if ((c & 0xC0) != 0x80) u += c >= 0xF0 ? 2 : 1;
    }
    return u;
}

/* Bytes of s that fit in room, not splitting a character. */
static int fit(const char *s, int len, int room)
{
    if (len <= room) return len;
    while (room > 0 && (s[room] & 0xC0) == 0x80) room--;
    return room;
}

/* Mono turns the buffer of a string given in back into that string from as many bytes as it had
   characters, and throws on a cut character: a string given in is made to end there on a whole one. */
static void keep(const char *s)
{
    int len, n, b;
    if (!s) return;
    len = strlen(s);
    n = units(s, len);
    b = fit(s, len, n);
    memset((char *)s + b, ' ', n - b);
}

/* Null-separated items with a double null at the end; a list that does not fit is cut at size - 2. */
static int put_list(char *buf, int size, char **item, int n)
{
    int i, l, len = 0;
    if (size < 2) { if (size == 1) buf[0] = 0; return 0; }
    for (i = 0; i < n; i++) {
        l = strlen(item[i]);
        if (len + l + 2 > size) {
            if (len > size - 2) len = size - 2;
            l = fit(item[i], l, size - 2 - len);
            memcpy(buf + len, item[i], l);
            len += l;
            buf[len + 1] = 0;
            break;
        }
        memcpy(buf + len, item[i], l + 1);
        len += l + 1;
    }
    buf[len] = 0;
    if (!n) buf[1] = 0;
    return units(buf, len);
}

unsigned int GetPrivateProfileStringA(const char *app, const char *key, const char *def, char *buf,
                                      unsigned int size, const char *file)
{
    Ini ini;
    char name[2 * LONGEST], *v, **items;
    int end, at, k, n = 0, r, l;

    if (!buf || !size) return 0;
    pthread_mutex_lock(&lock);
    load(file, &ini);
    items = malloc((ini.n + 1) * sizeof *items);
    if (!app) {
        for (k = 0; k < ini.n; k++)
            if (section_of(ini.line[k], name)) items[n++] = strdup(name);
    } else if (!key) {
        at = find_section(&ini, app, &end);
        for (k = at + 1; at >= 0 && k < end; k++)
            if (key_of(ini.line[k], name, &v)) items[n++] = strdup(name);
    }
    if (!app || !key) {
        r = put_list(buf, size, items, n);
        while (n) free(items[--n]);
    } else {
        at = find_section(&ini, app, &end);
        k = at < 0 ? -1 : find_key(&ini, at + 1, end, key, name, &v);
        if (k < 0) v = def ? (char *)def : "";
        else if (!v) v = "";
        l = strlen(v);
        if (k < 0)
            while (l > 0 && v[l - 1] == ' ') l--;
        else if (l > 1 && (v[0] == '"' || v[0] == '\'') && v[l - 1] == v[0])
            v++, l -= 2;
        l = fit(v, l, size - 1);
        memcpy(buf, v, l);
        buf[l] = 0;
        r = units(buf, l);
    }
    free(items);
    release(&ini);
    pthread_mutex_unlock(&lock);
    keep(app), keep(key), keep(def), keep(file);
    return r;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    Ini ini;
    char name[2 * LONGEST], *v;
    int end, at, k, ok = 1;

    if (!app) return 0;
    pthread_mutex_lock(&lock);
    load(file, &ini);
    at = find_section(&ini, app, &end);
    if (!key) {
        if (at >= 0) del_lines(&ini, at, end - at), ok = save(file, &ini);
    } else if (!value) {
        k = at < 0 ? -1 : find_key(&ini, at + 1, end, key, name, &v);
        if (k >= 0) del_lines(&ini, k, 1), ok = save(file, &ini);
    } else {
        set_key(&ini, app, key, value);
        ok = save(file, &ini);
    }
    release(&ini);
    pthread_mutex_unlock(&lock);
    keep(app), keep(key), keep(value), keep(file);
    return ok;
}

unsigned int GetPrivateProfileSectionA(const char *app, char *buf, unsigned int size, const char *file)
{
    Ini ini;
    char name[2 * LONGEST], *v, **items;
    int end, at, k, n = 0, r;

    if (!buf || !size) return 0;
    pthread_mutex_lock(&lock);
    load(file, &ini);
    items = malloc((ini.n + 1) * sizeof *items);
    at = find_section(&ini, app, &end);
    for (k = at + 1; at >= 0 && k < end; k++)
        if (key_of(ini.line[k], name, &v)) {
            items[n] = malloc(strlen(name) + (v ? strlen(v) : 0) + 2);
            sprintf(items[n++], v ? "%s=%s" : "%s", name, v);
        }
    r = put_list(buf, size, items, n);
    while (n) free(items[--n]);
    free(items);
    release(&ini);
    pthread_mutex_unlock(&lock);
    keep(app), keep(file);
    return r;
}

int WritePrivateProfileSectionA(const char *app, const char *entries, const char *file)
{
    Ini ini;
    char name[2 * LONGEST], *v;
    int end, at, ok;

    if (!app) return 0;
    pthread_mutex_lock(&lock);
    load(file, &ini);
    at = find_section(&ini, app, &end);
    if (at >= 0) del_lines(&ini, at, end - at);
    if (entries) {
        if (at < 0) at = ini.n;
        snprintf(name, sizeof name, "[%s]", app);
        add_line(&ini, at, name);
        /* Mono passes a string only up to its first null character: one entry comes. */
        if (key_of(entries, name, &v) && v)
            set_key(&ini, app, name, v);
        else if (*entries)
            add_line(&ini, at + 1, entries);
    }
    ok = save(file, &ini);
    release(&ini);
    pthread_mutex_unlock(&lock);
    keep(app), keep(entries), keep(file);
    return ok;
}

/* The system's default locale: English (United States). */
unsigned int GetSystemDefaultLCID(void)
{
    return 0x0409;
}

/* Milliseconds since the system started, wrapping at 2^32. */
unsigned int GetTickCount(void)
{
    struct timespec t;
    clock_gettime(CLOCK_BOOTTIME, &t);
    return (unsigned int)((unsigned long long)t.tv_sec * 1000 + t.tv_nsec / 1000000);
}
