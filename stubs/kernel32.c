/* Stand-in for the two Windows profile calls that the code makes (kernel32's
 * GetPrivateProfileStringA and WritePrivateProfileStringA), for running under Mono.
 * Built by stubs/run as libkernel32.so and libKernel32.so. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *file)
{
    char *path = strdup(file), *p;
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return path;
}

static char *read_all(const char *file)
{
    char *path = unix_path(file), *data = NULL;
    FILE *f = fopen(path, "rb");
    free(path);
    if (!f)
        return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    data = calloc(n + 1, 1);
    if (fread(data, 1, n, f) != (size_t)n)
        data[0] = 0;
    fclose(f);
    return data;
}

/* The line [start, end) without surrounding white space, as *s and its length. */
static size_t trimmed(const char *start, const char *end, const char **s)
{
    while (start < end && isspace((unsigned char)*start))
        start++;
    while (end > start && isspace((unsigned char)end[-1]))
        end--;
    *s = start;
    return end - start;
}

static int same(const char *s, size_t n, const char *name)
{
    return strlen(name) == n && strncasecmp(s, name, n) == 0;
}

/* Is the line a section header? Then *in tells whether it is the wanted section. */
static int header(const char *s, size_t n, const char *section, int *in)
{
    if (n < 2 || s[0] != '[' || s[n - 1] != ']')
        return 0;
    const char *name;
    size_t len = trimmed(s + 1, s + n - 1, &name);
    *in = same(name, len, section);
    return 1;
}

/* Is the line "key=value" for the wanted key? Then *value and its length are set. */
static int entry(const char *s, size_t n, const char *key, const char **value, size_t *vlen)
{
    const char *eq = memchr(s, '=', n), *name;
    if (!eq)
        return 0;
    size_t len = trimmed(s, eq, &name);
    if (!same(name, len, key))
        return 0;
    *vlen = trimmed(eq + 1, s + n, value);
    return 1;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *deflt,
                             char *buffer, unsigned size, const char *file)
{
    char *data = read_all(file), *line, *next;
    const char *found = deflt ? deflt : "", *s;
    size_t len = strlen(found), n;
    int in = 0;
    for (line = data; line && *line; line = next) {
        next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        n = trimmed(line, next, &s);
        if (!header(s, n, section, &in) && in && entry(s, n, key, &found, &len))
            break;
    }
    if (len > size - 1)
        len = size - 1;
    memcpy(buffer, found, len);
    buffer[len] = 0;
    free(data);
    return (int)len;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char *data = read_all(file), *line, *next, *at = NULL, *skip = NULL, *path;
    const char *s, *v;
    size_t n, vlen;
    int in = 0, seen = 0;
    if (!data)
        data = calloc(1, 1);
    /* Find where the new line goes: in place of the key's line, after the section's last
     * line, or at the end of the file. */
    for (line = data; *line && !skip; line = next) {
        next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        n = trimmed(line, next, &s);
        if (header(s, n, section, &in)) {
            if (seen)
                break;
            seen = in;
            at = next;
        } else if (in && entry(s, n, key, &v, &vlen)) {
            at = line;
            skip = next;
        } else if (in && n > 0) {
            at = next;
        }
    }
    if (!seen)
        at = data + strlen(data);
    path = unix_path(file);
    FILE *f = fopen(path, "wb");
    free(path);
    if (!f) {
        free(data);
        return 0;
    }
    fwrite(data, 1, at - data, f);
    if (at > data && at[-1] != '\n')
        fputs("\r\n", f);
    if (!seen)
        fprintf(f, "[%s]\r\n", section);
    fprintf(f, "%s=%s\r\n", key, value);
    fputs(skip ? skip : at, f);
    int ok = fclose(f) == 0;
    free(data);
    return ok;
}
