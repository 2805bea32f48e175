/*
 * profile.c - stand-in for the Windows kernel32 private-profile (INI file) functions
 * GetPrivateProfileStringA and GetPrivateProfileIntA, which exist only on Windows.
 *
 * CulvertLibrary/src/UtilityFileClass.cs binds them with [DllImport("kernel32.dll")];
 * under Mono the CulvertLibrary.dll.config dllmap written by build.sh sends kernel32.dll to the
 * libkernel32profile.so built from this file. Mono marshals the strings as UTF-8 char*.
 *
 * As the callers need it: lines are "[Section]" and "key=value" (CRLF or LF); section and key
 * names match case-insensitively; values are trimmed; when the file, section or key is absent
 * the default is returned; the result is copied into the caller's buffer, truncated to size-1
 * characters, and the number of characters copied is returned.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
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

/* Looks up section/key in the file; writes the trimmed value into value (size bytes) and
 * returns 1 when found, 0 otherwise. */
static int find_value(const char *section, const char *key, const char *path, char *value, size_t size)
{
    char line[4096];
    int in_section = 0, found = 0;
    FILE *f = path ? fopen(path, "r") : NULL;
    if (!f) return 0;
    while (!found && fgets(line, sizeof line, f)) {
        char *s = line, *eq;
        if ((unsigned char)s[0] == 0xEF && (unsigned char)s[1] == 0xBB && (unsigned char)s[2] == 0xBF) s += 3;
        s = trim(s);
        if (*s == '[') {
            char *close = strchr(s, ']');
            if (close) *close = '\0';
            in_section = strcasecmp(trim(s + 1), section) == 0;
        } else if (in_section && *s != ';' && (eq = strchr(s, '=')) != NULL) {
            *eq = '\0';
            if (strcasecmp(trim(s), key) == 0) {
                snprintf(value, size, "%s", trim(eq + 1));
                found = 1;
            }
        }
    }
    fclose(f);
    return found;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                      char *buf, unsigned int size, const char *path)
{
    char value[4096];
    const char *result = def ? def : "";
    size_t len;
    if (!buf || size == 0) return 0;
    if (section && key && find_value(section, key, path, value, sizeof value)) result = value;
    len = strlen(result);
    if (len > size - 1) len = size - 1;
    memcpy(buf, result, len);
    buf[len] = '\0';
    return (unsigned int)len;
}

unsigned int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *path)
{
    char value[4096];
    if (!section || !key || !find_value(section, key, path, value, sizeof value) || value[0] == '\0')
        return (unsigned int)def;
    return (unsigned int)atoi(value);
}
