/* Stand-in for Windows' kernel32.dll, which can't be had here: the two INI calls that mdlCommon
   declares, GetPrivateProfileStringA and WritePrivateProfileStringA, working on real INI files as
   Windows does. Mono loads it as libkernel32.so for `Lib "kernel32"`. Paths arrive with `\`. */
#define _GNU_SOURCE
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *p)
{
    char *s = strdup(p);
    for (char *c = s; *c; c++)
        if (*c == '\\') *c = '/';
    return s;
}

static char *trim(char *s)
{
    while (isspace((unsigned char)*s)) s++;
    char *e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Section name of a "[name]" line, or NULL; works on a copy in tmp. */
static char *section_of(const char *line, char *tmp)
{
    strcpy(tmp, line);
    char *t = trim(tmp), *e = strchr(t, ']');
    if (*t != '[' || !e) return NULL;
    *e = 0;
    return trim(t + 1);
}

/* True when the line is "key=..." for this key; works on a copy in tmp. */
static int is_key(const char *line, const char *key, char *tmp)
{
    strcpy(tmp, line);
    char *eq = strchr(tmp, '=');
    if (!eq) return 0;
    *eq = 0;
    return strcasecmp(trim(tmp), key) == 0;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buf, int size, const char *file)
{
    char line[4096], tmp[4096], found[4096], *name, *path = unix_path(file);
    const char *val = def ? def : "";
    int in = 0;
    FILE *f = fopen(path, "r");
    free(path);
    while (f && fgets(line, sizeof line, f)) {
        if ((name = section_of(line, tmp))) {
            in = strcasecmp(name, section) == 0;
        } else if (in && is_key(line, key, tmp)) {
            strcpy(found, trim(strchr(line, '=') + 1));
            val = found;
            break;
        }
    }
    if (f) fclose(f);
    if (size <= 0) return 0;
    int n = strlen(val);
    if (n > size - 1) n = size - 1;
    memcpy(buf, val, n);
    buf[n] = 0;
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char line[4096], tmp[4096], *name, *out = NULL, *path = unix_path(file);
    size_t outlen = 0;
    int in = 0, done = 0, ends_nl = 1;
    FILE *f = fopen(path, "r"), *o = open_memstream(&out, &outlen);
    while (f && fgets(line, sizeof line, f)) {
        if ((name = section_of(line, tmp))) {
            if (in && !done) {          /* the section ends without the key: add it there */
                fprintf(o, "%s=%s\r\n", key, value);
                done = 1;
            }
            in = strcasecmp(name, section) == 0;
        } else if (in && !done && is_key(line, key, tmp)) {
            fprintf(o, "%s=%s\r\n", key, value);
            done = 1;
            continue;
        }
        fputs(line, o);
        ends_nl = line[strlen(line) - 1] == '\n';
    }
    if (f) fclose(f);
    if (!done) {
        if (!ends_nl) fputs("\r\n", o);
        if (!in) fprintf(o, "[%s]\r\n", section);
        fprintf(o, "%s=%s\r\n", key, value);
    }
    fclose(o);
    f = fopen(path, "w");
    free(path);
    if (f) {
        fwrite(out, 1, outlen, f);
        fclose(f);
    }
    free(out);
    return f != NULL;
}
