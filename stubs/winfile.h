/* Shared by the stand-ins in stubs/: the files that Windows callers name. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* Windows paths arrive with backslashes. */
static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;

    for (c = p; *c; c++)
        if (*c == '\\')
            *c = '/';
    return p;
}

/* The whole file, NUL-terminated, and its length in *n; NULL when it can't be read. */
static char *read_file(const char *path, long *n)
{
    FILE *f = fopen(path, "rb");
    char *s;

    if (!f)
        return NULL;
    fseek(f, 0, SEEK_END);
    *n = ftell(f);
    fseek(f, 0, SEEK_SET);
    s = malloc(*n + 1);
    *n = (long)fread(s, 1, *n, f);
    s[*n] = 0;
    fclose(f);
    return s;
}
