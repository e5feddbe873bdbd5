/* Stands in for kernel32.dll's GetPrivateProfileString and WritePrivateProfileString (Windows
 * INI files) under Mono on Linux. A program reaches it through a dllmap line for kernel32.dll in
 * its own X.exe.config. Strings are UTF-8 (Declare Auto / CharSet.Auto on Mono); the W entry takes
 * the UTF-16 strings of a CharSet.Unicode declaration and fills the caller's string in place.
 * Windows paths are turned into real paths here: backslashes become slashes, and each part of
 * the path is matched without regard to letter case. */
#include <dirent.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>

/* One call at a time, as on Windows: a reader never sees a file half rewritten. */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

static void real_path(const char *in, char *out, size_t cap)
{
    char tmp[4096];
    snprintf(tmp, sizeof tmp, "%s", in);
    for (char *p = tmp; *p; p++) if (*p == '\\') *p = '/';
    out[0] = 0;
    char *save, *part = strtok_r(tmp, "/", &save);
    if (tmp[0] != '/') snprintf(out, cap, ".");
    while (part) {
        size_t n = strlen(out);
        snprintf(out + n, cap - n, "/%s", part);
        struct stat st;
        if (stat(out, &st) != 0) {          /* not there as written: look for it in another case */
            out[n] = 0;
            DIR *d = opendir(n ? out : "/");
            struct dirent *e;
            while (d && (e = readdir(d))) if (strcasecmp(e->d_name, part) == 0) { part = e->d_name; break; }
            snprintf(out + n, cap - n, "/%s", part);
            if (d) closedir(d);
        }
        part = strtok_r(NULL, "/", &save);
    }
}

static char *trim(char *s)
{
    while (*s == ' ' || *s == '\t') s++;
    char *e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r' || e[-1] == '\n')) *--e = 0;
    return s;
}

/* Reads the file into lines; returns the count (0 when the file is missing). */
static int read_lines(const char *file, char ***lines)
{
    char path[4096], buf[70000];
    real_path(file, path, sizeof path);
    FILE *f = fopen(path, "rb");
    int n = 0, cap = 64;
    *lines = malloc(cap * sizeof(char *));
    if (!f) return 0;
    while (fgets(buf, sizeof buf, f)) {
        if (n == cap) *lines = realloc(*lines, (cap *= 2) * sizeof(char *));
        (*lines)[n++] = strdup(buf);
    }
    fclose(f);
    return n;
}

static void free_lines(char **lines, int n)
{
    for (int i = 0; i < n; i++) free(lines[i]);
    free(lines);
}

/* Section name of a "[name]" line, or NULL. Writes into name. */
static int is_section(const char *line, char *name, size_t cap)
{
    char tmp[70000];
    snprintf(tmp, sizeof tmp, "%s", line);
    char *s = trim(tmp);
    if (*s != '[') return 0;
    char *e = strchr(s, ']');
    if (!e) return 0;
    *e = 0;
    snprintf(name, cap, "%s", trim(s + 1));
    return 1;
}

/* Key of a "key=value" line; value points into tmp. */
static int is_key(const char *line, char *tmp, size_t cap, char **key, char **value)
{
    snprintf(tmp, cap, "%s", line);
    char *eq = strchr(tmp, '=');
    if (!eq) return 0;
    *eq = 0;
    *key = trim(tmp);
    *value = trim(eq + 1);
    return 1;
}

static int utf8_chars(const char *s, int bytes)
{
    int c = 0;
    for (int i = 0; i < bytes; i++) if ((s[i] & 0xC0) != 0x80) c++;
    return c;
}

static int get_string(const char *section, const char *key, const char *def,
                            char *ret, int size, const char *file)
{
    char **lines, name[4096], tmp[70000], *k, *v, val[70000];
    int n = read_lines(file, &lines), in = 0, found = 0;
    snprintf(val, sizeof val, "%s", def ? def : "");
    { char *t = trim(val); memmove(val, t, strlen(t) + 1); }
    for (int i = 0; i < n && !found; i++) {
        if (is_section(lines[i], name, sizeof name)) { in = section && strcasecmp(name, section) == 0; continue; }
        if (in && key && is_key(lines[i], tmp, sizeof tmp, &k, &v) && strcasecmp(k, key) == 0) {
            size_t l = strlen(v);
            if (l >= 2 && (v[0] == '"' || v[0] == '\'') && v[l - 1] == v[0]) { v[l - 1] = 0; v++; }
            snprintf(val, sizeof val, "%s", v);
            found = 1;
        }
    }
    free_lines(lines, n);
    if (size <= 0) return 0;
    int len = (int)strlen(val);
    if (len > size - 1) len = size - 1;
    while (len > 0 && (val[len] & 0xC0) == 0x80) len--;   /* do not cut a character in two */
    memcpy(ret, val, len);
    ret[len] = 0;
    return utf8_chars(ret, len);
}

static int write_string(const char *section, const char *key, const char *value, const char *file)
{
    char **lines, name[4096], tmp[70000], *k, *v, path[4096];
    if (!section) return 0;
    int n = read_lines(file, &lines), in = 0, secStart = -1, secEnd = -1, keyLine = -1;
    for (int i = 0; i < n; i++) {
        if (is_section(lines[i], name, sizeof name)) {
            in = secStart < 0 && strcasecmp(name, section) == 0;
            if (in) secStart = secEnd = i;
            continue;
        }
        if (!in) continue;
        if (trim(strcpy(tmp, lines[i]))[0]) secEnd = i;      /* last non-blank line of the section */
        if (key && keyLine < 0 && is_key(lines[i], tmp, sizeof tmp, &k, &v) && strcasecmp(k, key) == 0) keyLine = i;
    }
    real_path(file, path, sizeof path);
    char tmpPath[4200];
    snprintf(tmpPath, sizeof tmpPath, "%s.tmp", path);        /* written aside, then put in place */
    FILE *f = fopen(tmpPath, "wb");
    if (!f) { free_lines(lines, n); return 0; }
    for (int i = 0; i < n; i++) {
        if (!key && secStart >= 0 && i >= secStart && i <= secEnd) continue;   /* drop the section */
        if (key && i == keyLine) {
            if (value) fprintf(f, "%s=%s\r\n", key, value);              /* a NULL value drops the key */
            continue;
        }
        fputs(lines[i], f);
        if (key && value && keyLine < 0 && i == secEnd) {
            if (!strchr(lines[i], '\n')) fputs("\r\n", f);
            fprintf(f, "%s=%s\r\n", key, value);
        }
    }
    if (key && value && secStart < 0) {
        if (n > 0 && !strchr(lines[n - 1], '\n')) fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    }
    fclose(f);
    free_lines(lines, n);
    return rename(tmpPath, path) == 0;
}

int GetPrivateProfileString(const char *section, const char *key, const char *def, char *ret, int size, const char *file)
{
    pthread_mutex_lock(&lock);
    int n = get_string(section, key, def, ret, size, file);
    pthread_mutex_unlock(&lock);
    return n;
}

int WritePrivateProfileString(const char *section, const char *key, const char *value, const char *file)
{
    pthread_mutex_lock(&lock);
    int n = write_string(section, key, value, file);
    pthread_mutex_unlock(&lock);
    return n;
}

/* UTF-16 <-> UTF-8 for the W entry (characters of the Basic Multilingual Plane). */
static char *to8(const uint16_t *w)
{
    if (!w) return NULL;
    size_t n = 0;
    while (w[n]) n++;
    char *s = malloc(n * 3 + 1), *p = s;
    for (size_t i = 0; i < n; i++) {
        unsigned c = w[i];
        if (c < 0x80) *p++ = (char)c;
        else if (c < 0x800) { *p++ = 0xC0 | (c >> 6); *p++ = 0x80 | (c & 0x3F); }
        else { *p++ = 0xE0 | (c >> 12); *p++ = 0x80 | ((c >> 6) & 0x3F); *p++ = 0x80 | (c & 0x3F); }
    }
    *p = 0;
    return s;
}

int GetPrivateProfileStringW(const uint16_t *section, const uint16_t *key, const uint16_t *def,
                             uint16_t *ret, int size, const uint16_t *file)
{
    char *s = to8(section), *k = to8(key), *d = to8(def), *f = to8(file), *buf = malloc(size * 3 + 1);
    int count = GetPrivateProfileString(s, k, d, buf, size * 3 + 1, f), o = 0;
    for (unsigned char *p = (unsigned char *)buf; *p && o < size - 1; o++) {
        if (*p < 0x80) ret[o] = *p++;
        else if (*p < 0xE0) { ret[o] = ((p[0] & 0x1F) << 6) | (p[1] & 0x3F); p += 2; }
        else { ret[o] = ((p[0] & 0x0F) << 12) | ((p[1] & 0x3F) << 6) | (p[2] & 0x3F); p += 3; }
    }
    if (size > 0) ret[o] = 0;
    free(s); free(k); free(d); free(f); free(buf);
    return count < o ? count : o;
}
