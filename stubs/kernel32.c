/* Stand-in for Windows' kernel32 ini API under Mono (built as libkernel32.so): the two calls
 * that IniFileControl declares, reading and writing [section] key=value files. */
#include <strings.h>
#include "winfile.h"

/* Trims the line [*b, *e) in place. */
static void trim(const char **b, const char **e)
{
    while (*b < *e && (**b == ' ' || **b == '\t'))
        (*b)++;
    while (*e > *b && ((*e)[-1] == ' ' || (*e)[-1] == '\t' || (*e)[-1] == '\r'))
        (*e)--;
}

/* Finds key in section: *line and *line_end bound the key's line, *val its value; with no
 * key, *line is where a new key goes (the end of the section, or NULL without a section). */
static void find(const char *s, const char *sec, const char *key,
                 const char **line, const char **line_end, const char **val)
{
    const char *p = s, *in_end = NULL;
    int in = 0;

    *line = *val = NULL;
    while (p && *p) {
        const char *nl = strchr(p, '\n'), *end = nl ? nl : p + strlen(p), *b = p, *e = end;
        const char *next = nl ? nl + 1 : end;

        trim(&b, &e);
        if (b < e && *b == '[') {
            in = e - b == (long)strlen(sec) + 2 && e[-1] == ']' && !strncasecmp(b + 1, sec, strlen(sec));
            if (in)
                in_end = next;
        } else if (in) {
            const char *eq = memchr(b, '=', e - b), *k = eq;

            if (b < e)
                in_end = next;
            while (k && k > b && (k[-1] == ' ' || k[-1] == '\t'))
                k--;
            if (eq && k - b == (long)strlen(key) && !strncasecmp(b, key, k - b)) {
                *line = p;
                *line_end = next;
                *val = eq + 1;
                return;
            }
        }
        p = next;
    }
    *line = in_end;
}

int GetPrivateProfileStringA(const char *sec, const char *key, const char *def,
                             char *buf, int size, const char *file)
{
    long len;
    char *path = unix_path(file), *s = read_file(path, &len);
    const char *line, *line_end, *b = NULL, *e;
    int n;

    if (s)
        find(s, sec, key, &line, &line_end, &b);
    if (b) {
        e = strchr(b, '\n');
        e = e ? e : b + strlen(b);
        trim(&b, &e);
    } else {
        b = def ? def : "";
        e = b + strlen(b);
    }
    n = (int)(e - b);
    if (size <= 0)
        n = 0;
    else if (n > size - 1)
        n = size - 1;
    memcpy(buf, b, n);
    if (size > 0)
        buf[n] = 0;
    free(s);
    free(path);
    return n;
}

/* A NULL value deletes the key. */
int WritePrivateProfileStringA(const char *sec, const char *key, const char *val, const char *file)
{
    long len;
    char *path = unix_path(file), *s = read_file(path, &len);
    const char *line = NULL, *line_end = NULL, *old = NULL;
    FILE *f;

    if (!s)
        s = strdup("");
    find(s, sec, key, &line, &line_end, &old);
    if (!old && !val) {
        free(s);
        free(path);
        return 1;
    }
    f = fopen(path, "wb");
    if (!f) {
        free(s);
        free(path);
        return 0;
    }
    if (old) {
        fwrite(s, 1, line - s, f);
        if (val)
            fprintf(f, "%s=%s\r\n", key, val);
        fputs(line_end, f);
    } else if (line) {
        fwrite(s, 1, line - s, f);
        if (line > s && line[-1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, val);
        fputs(line, f);
    } else {
        fputs(s, f);
        if (*s && s[strlen(s) - 1] != '\n')
            fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", sec, key, val);
    }
    fclose(f);
    free(s);
    free(path);
    return 1;
}
