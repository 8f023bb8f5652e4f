/*
 * kernel32.c - stand-in for Windows' profile-string functions.
 *
 * basFile.vb declares GetPrivateProfileStringA and WritePrivateProfileStringA from
 * KERNEL32.DLL. Mono on Linux has no such library, so this small shared library exports
 * the two functions and reads and writes a real INI file. It is loaded with LD_PRELOAD:
 *     gcc -shared -fPIC -o stubs/libkernel32.so stubs/kernel32.c
 *     LD_PRELOAD=$PWD/stubs/libkernel32.so mono ReNameFile.exe
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct {
    char **line;
    size_t count;
} lines_t;

/* The file name arrives with "\" separators. */
static char *unix_path(const char *file)
{
    char *path = strdup(file), *p;
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return path;
}

static void add_line(lines_t *l, size_t at, const char *text)
{
    l->line = realloc(l->line, (l->count + 1) * sizeof(char *));
    memmove(l->line + at + 1, l->line + at, (l->count - at) * sizeof(char *));
    l->line[at] = strdup(text);
    l->count++;
}

/* A missing file reads as no lines. */
static void read_lines(const char *path, lines_t *l)
{
    FILE *f = fopen(path, "rb");
    char *text = NULL;
    size_t len = 0;
    l->line = NULL;
    l->count = 0;
    if (f == NULL)
        return;
    while (getline(&text, &len, f) != -1) {
        text[strcspn(text, "\r\n")] = '\0';
        add_line(l, l->count, text);
    }
    free(text);
    fclose(f);
}

static void free_lines(lines_t *l)
{
    size_t i;
    for (i = 0; i < l->count; i++)
        free(l->line[i]);
    free(l->line);
}

/* Cuts spaces and tabs from both ends of s[0..len) and returns the new start. */
static const char *trim(const char *s, size_t *len)
{
    while (*len > 0 && (*s == ' ' || *s == '\t')) {
        s++;
        (*len)--;
    }
    while (*len > 0 && (s[*len - 1] == ' ' || s[*len - 1] == '\t'))
        (*len)--;
    return s;
}

static int same(const char *s, size_t len, const char *name)
{
    return strlen(name) == len && strncasecmp(s, name, len) == 0;
}

/* The name of a "[section]" line, or NULL. */
static const char *section_of(const char *line, size_t *len)
{
    const char *s, *end;
    *len = strlen(line);
    s = trim(line, len);
    if (*len < 2 || s[0] != '[' || (end = memchr(s, ']', *len)) == NULL)
        return NULL;
    *len = end - s - 1;
    return trim(s + 1, len);
}

/*
 * Finds the section and the key: *key_at is the key's line or -1, *end the line after
 * the section's last line that is not blank. Returns the section's line or -1.
 */
static long find(const lines_t *l, const char *app, const char *key, long *key_at, size_t *end)
{
    long sec_at = -1;
    size_t i, len;
    const char *name, *eq;
    *key_at = -1;
    *end = l->count;
    for (i = 0; i < l->count; i++) {
        if ((name = section_of(l->line[i], &len)) != NULL) {
            if (sec_at >= 0)
                break;
            if (same(name, len, app)) {
                sec_at = (long)i;
                *end = i + 1;
            }
        } else if (sec_at >= 0) {
            len = strlen(l->line[i]);
            trim(l->line[i], &len);
            if (len > 0)
                *end = i + 1;
            if (*key_at < 0 && (eq = strchr(l->line[i], '=')) != NULL) {
                len = eq - l->line[i];
                name = trim(l->line[i], &len);
                if (same(name, len, key))
                    *key_at = (long)i;
            }
        }
    }
    return sec_at;
}

unsigned long GetPrivateProfileStringA(const char *lpAppName, const char *lpKeyName,
                                       const char *lpDefault, char *lpReturnedString,
                                       unsigned int nSize, const char *lpFileName)
{
    lines_t l;
    long key_at;
    size_t end, len;
    const char *value = lpDefault ? lpDefault : "";
    char *path = unix_path(lpFileName);

    read_lines(path, &l);
    len = strlen(value);
    if (find(&l, lpAppName, lpKeyName, &key_at, &end) >= 0 && key_at >= 0) {
        value = strchr(l.line[key_at], '=') + 1;
        len = strlen(value);
        value = trim(value, &len);
    }
    if (nSize == 0) {
        len = 0;
    } else {
        if (len > nSize - 1)
            len = nSize - 1;
        memcpy(lpReturnedString, value, len);
        lpReturnedString[len] = '\0';
    }
    free_lines(&l);
    free(path);
    return len;
}

int WritePrivateProfileStringA(const char *lpAppName, const char *lpKeyName,
                               const char *lpString, const char *lpFileName)
{
    lines_t l;
    long key_at;
    size_t end, i;
    int ok = 0;
    char *path = unix_path(lpFileName);
    char *entry = malloc(strlen(lpKeyName) + strlen(lpString) + 2);
    char *header = malloc(strlen(lpAppName) + 3);
    FILE *f;

    sprintf(entry, "%s=%s", lpKeyName, lpString);
    sprintf(header, "[%s]", lpAppName);
    read_lines(path, &l);
    if (find(&l, lpAppName, lpKeyName, &key_at, &end) < 0) {
        add_line(&l, l.count, header);
        add_line(&l, l.count, entry);
    } else if (key_at < 0) {
        add_line(&l, end, entry);
    } else {
        free(l.line[key_at]);
        l.line[key_at] = strdup(entry);
    }
    if ((f = fopen(path, "wb")) != NULL) {
        for (i = 0; i < l.count; i++)
            fprintf(f, "%s\r\n", l.line[i]);
        ok = fclose(f) == 0;
    }
    free_lines(&l);
    free(header);
    free(entry);
    free(path);
    return ok;
}
