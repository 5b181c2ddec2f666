/* Replacement of the one Windows API function that the plug-in calls from kernel32.dll:
 * GetPrivateProfileStringA, reading an INI file as Windows does. Built to libkernel32.so,
 * which Mono loads from the plug-in's folder. */
#include <ctype.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) *--end = '\0';
    return s;
}

/* Copies src into a buffer of size bytes, cut to fit; returns the characters copied. */
static unsigned int copy_out(char *dst, unsigned int size, const char *src)
{
    size_t n = strlen(src);
    if (size == 0) return 0;
    if (n > size - 1) n = size - 1;
    memcpy(dst, src, n);
    dst[n] = '\0';
    return (unsigned int)n;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *buffer, unsigned int size, const char *file)
{
    char path[4096], line[4096], fallback[4096];
    char *p, *s, *value;
    int in_section = 0;
    FILE *f;

    /* The default loses its trailing blanks, as on Windows. */
    snprintf(fallback, sizeof fallback, "%s", def ? def : "");
    for (p = fallback + strlen(fallback); p > fallback && isspace((unsigned char)p[-1]); ) *--p = '\0';

    snprintf(path, sizeof path, "%s", file ? file : "");
    for (p = path; *p; p++) if (*p == '\\') *p = '/';

    if (!section || !key || !(f = fopen(path, "r"))) return copy_out(buffer, size, fallback);

    while (fgets(line, sizeof line, f)) {
        s = trim(line);
        if (*s == '[') {
            p = strchr(s, ']');
            if (p) *p = '\0';
            in_section = strcasecmp(trim(s + 1), section) == 0;
            continue;
        }
        if (!in_section || *s == ';' || !(p = strchr(s, '='))) continue;
        *p = '\0';
        if (strcasecmp(trim(s), key) != 0) continue;
        value = trim(p + 1);
        /* Surrounding quotes are removed. */
        size_t n = strlen(value);
        if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) {
            value[n - 1] = '\0';
            value++;
        }
        fclose(f);
        return copy_out(buffer, size, value);
    }
    fclose(f);
    return copy_out(buffer, size, fallback);
}
