/*
 * profile.c - stand-in for the Windows kernel32 private-profile (INI file) functions
 * GetPrivateProfileStringA, GetPrivateProfileIntA and WritePrivateProfileStringA.
 *
 * Those functions exist only on Windows. 002_CulvertLibrary/src/UtilityFileClass.cs binds
 * them with [DllImport("kernel32.dll", EntryPoint = "...A")]; under Mono on Linux the
 * CulvertLibrary.dll.config dllmap written by build.sh redirects kernel32.dll to the
 * libkernel32profile.so built from this file. Mono marshals the strings as UTF-8 char*.
 *
 * Behaviour follows Win32 as far as the callers need it:
 *  - lines are "[Section]" and "key=value"; lines starting with ';' are comments;
 *    CRLF and LF files are both read, and a UTF-8 byte order mark is skipped;
 *  - section and key names are matched case-insensitively (ASCII) and trimmed;
 *  - values are trimmed of surrounding whitespace, and one pair of matching surrounding
 *    quotes ("..." or '...') is removed, as Windows does;
 *  - when the file, section or key is absent the default is returned (NULL default = "");
 *  - the result is copied into the caller's buffer truncated to size-1 bytes (never in the
 *    middle of a UTF-8 sequence) plus NUL; the return value is the number of bytes copied;
 *  - section == NULL returns the section names, key == NULL the key names of the section,
 *    each NUL-terminated with an extra NUL at the end (size-2 returned when truncated);
 *  - GetPrivateProfileIntA returns the default when the key is absent or its value empty,
 *    otherwise the leading decimal integer of the value (optional sign; 0 when the value
 *    does not start with a number, which is what Windows returns);
 *  - WritePrivateProfileStringA creates the file, section and key as needed, rewrites an
 *    existing key line in place (keeping the key's spelling from the file), appends a
 *    missing key after the last non-blank line of its section and a missing section at
 *    the end of the file; all other lines are written back byte for byte, with their own
 *    line endings. New lines use the file's first line ending (CRLF for a new file).
 *    key == NULL deletes the section (header and body), value == NULL deletes the key.
 *    Returns nonzero on success, 0 on failure (NULL section/file, unreadable/unwritable file).
 *
 * Build: see build.sh in this folder.
 */
#define _GNU_SOURCE
#include <errno.h>
#include <pthread.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define EXPORT __attribute__((visibility("default")))

static pthread_mutex_t profile_lock = PTHREAD_MUTEX_INITIALIZER;

/* ------------------------------------------------------------------------------------- */
/* In-memory INI file: one entry per line, text without its line ending.                  */

typedef struct {
    char  *text;   /* owned, NUL-terminated, without line ending */
    size_t len;
    const char *eol; /* "\r\n", "\n" or "" (last line without line ending) */
} ini_line;

typedef struct {
    ini_line *lines;
    size_t    n, cap;
    int       bom;       /* file started with a UTF-8 BOM */
    const char *neweol;  /* line ending used for new lines */
} ini_file;

static const char EOL_CRLF[] = "\r\n";
static const char EOL_LF[]   = "\n";
static const char EOL_NONE[] = "";

static int is_ws(char c)
{
    return c == ' ' || c == '\t' || c == '\r' || c == '\n' || c == '\v' || c == '\f';
}

static void trim(const char **s, size_t *len)
{
    const char *p = *s;
    size_t n = *len;
    while (n > 0 && is_ws(*p)) { p++; n--; }
    while (n > 0 && is_ws(p[n - 1])) n--;
    *s = p;
    *len = n;
}

static int name_eq(const char *a, size_t alen, const char *b, size_t blen)
{
    return alen == blen && strncasecmp(a, b, alen) == 0;
}

static void ini_free(ini_file *f)
{
    for (size_t i = 0; i < f->n; i++) free(f->lines[i].text);
    free(f->lines);
    f->lines = NULL;
    f->n = f->cap = 0;
}

/* Inserts a copy of text at position pos. Returns 0 on allocation failure. */
static int ini_insert(ini_file *f, size_t pos, const char *text, size_t len, const char *eol)
{
    if (f->n == f->cap) {
        size_t ncap = f->cap ? f->cap * 2 : 64;
        ini_line *nl = realloc(f->lines, ncap * sizeof *nl);
        if (!nl) return 0;
        f->lines = nl;
        f->cap = ncap;
    }
    char *copy = malloc(len + 1);
    if (!copy) return 0;
    memcpy(copy, text, len);
    copy[len] = '\0';
    memmove(f->lines + pos + 1, f->lines + pos, (f->n - pos) * sizeof *f->lines);
    f->lines[pos].text = copy;
    f->lines[pos].len = len;
    f->lines[pos].eol = eol;
    f->n++;
    return 1;
}

static void ini_remove(ini_file *f, size_t pos)
{
    free(f->lines[pos].text);
    memmove(f->lines + pos, f->lines + pos + 1, (f->n - pos - 1) * sizeof *f->lines);
    f->n--;
}

/* Loads the file. Returns 1 when loaded, 0 when the file does not exist (f is empty),
 * -1 on any other error. */
static int ini_load(const char *path, ini_file *f)
{
    memset(f, 0, sizeof *f);
    f->neweol = EOL_CRLF;
    if (!path) return 0;

    FILE *fp = fopen(path, "rb");
    if (!fp) return errno == ENOENT || errno == ENOTDIR ? 0 : -1;

    char *data = NULL;
    size_t size = 0, cap = 0;
    for (;;) {
        if (size == cap) {
            size_t ncap = cap ? cap * 2 : 8192;
            char *nd = realloc(data, ncap);
            if (!nd) { free(data); fclose(fp); return -1; }
            data = nd;
            cap = ncap;
        }
        size_t got = fread(data + size, 1, cap - size, fp);
        size += got;
        if (got == 0) break;
    }
    int err = ferror(fp);
    fclose(fp);
    if (err) { free(data); return -1; }

    size_t pos = 0;
    if (size >= 3 && (unsigned char)data[0] == 0xEF && (unsigned char)data[1] == 0xBB &&
        (unsigned char)data[2] == 0xBF) {
        f->bom = 1;
        pos = 3;
    }
    int eol_seen = 0;
    while (pos < size) {
        const char *start = data + pos;
        const char *nl = memchr(start, '\n', size - pos);
        size_t len;
        const char *eol;
        if (nl) {
            len = (size_t)(nl - start);
            eol = EOL_LF;
            if (len > 0 && start[len - 1] == '\r') { len--; eol = EOL_CRLF; }
            pos = (size_t)(nl - data) + 1;
            if (!eol_seen) { f->neweol = eol; eol_seen = 1; }
        } else {
            len = size - pos;
            eol = EOL_NONE;
            pos = size;
        }
        if (!ini_insert(f, f->n, start, len, eol)) { free(data); ini_free(f); return -1; }
    }
    free(data);
    return 1;
}

static int ini_save(const char *path, const ini_file *f)
{
    FILE *fp = fopen(path, "wb");
    if (!fp) return 0;
    int ok = 1;
    if (f->bom && fwrite("\xEF\xBB\xBF", 1, 3, fp) != 3) ok = 0;
    for (size_t i = 0; ok && i < f->n; i++) {
        size_t el = strlen(f->lines[i].eol);
        if (fwrite(f->lines[i].text, 1, f->lines[i].len, fp) != f->lines[i].len) ok = 0;
        if (ok && el && fwrite(f->lines[i].eol, 1, el, fp) != el) ok = 0;
    }
    if (fclose(fp) != 0) ok = 0;
    return ok;
}

/* "[name]" line: returns 1 and the trimmed name. */
static int line_section(const ini_line *l, const char **name, size_t *nlen)
{
    const char *s = l->text;
    size_t n = l->len;
    trim(&s, &n);
    if (n < 2 || s[0] != '[') return 0;
    const char *close = NULL;
    for (size_t i = n; i-- > 1;)
        if (s[i] == ']') { close = s + i; break; }
    if (!close) return 0;
    *name = s + 1;
    *nlen = (size_t)(close - (s + 1));
    trim(name, nlen);
    return 1;
}

/* "key=value" line (not a comment, not a section): returns 1, trimmed key and value. */
static int line_key(const ini_line *l, const char **key, size_t *klen,
                    const char **val, size_t *vlen)
{
    const char *s = l->text;
    size_t n = l->len;
    trim(&s, &n);
    if (n == 0 || s[0] == ';' || s[0] == '[') return 0;
    const char *eq = memchr(s, '=', n);
    if (!eq) return 0;
    *key = s;
    *klen = (size_t)(eq - s);
    trim(key, klen);
    *val = eq + 1;
    *vlen = n - (size_t)(eq + 1 - s);
    trim(val, vlen);
    return 1;
}

/* Index of the first line holding key in a section named section, or (size_t)-1. */
static size_t find_key(const ini_file *f, const char *sec, size_t slen,
                       const char *key, size_t klen)
{
    int in = 0;
    for (size_t i = 0; i < f->n; i++) {
        const char *nm, *v;
        size_t nl, vl;
        if (line_section(&f->lines[i], &nm, &nl)) { in = name_eq(nm, nl, sec, slen); continue; }
        if (in && line_key(&f->lines[i], &nm, &nl, &v, &vl) && name_eq(nm, nl, key, klen))
            return i;
    }
    return (size_t)-1;
}

/* ------------------------------------------------------------------------------------- */
/* Output helpers                                                                        */

/* Copies src into buf (size > 0), truncated to size-1 bytes without splitting a UTF-8
 * sequence, NUL-terminated. Returns the number of bytes copied. */
static unsigned int copy_out(char *buf, unsigned int size, const char *src, size_t len)
{
    size_t n = len;
    if (n > (size_t)size - 1) {
        n = (size_t)size - 1;
        while (n > 0 && ((unsigned char)src[n] & 0xC0) == 0x80) n--;
    }
    memcpy(buf, src, n);
    buf[n] = '\0';
    return (unsigned int)n;
}

typedef struct {
    char *buf;
    size_t size, pos;
    int truncated;
} name_list;

/* Appends one NUL-terminated name to a double-NUL-terminated list (size >= 2). */
static void list_add(name_list *l, const char *s, size_t n)
{
    if (l->truncated) return;
    if (l->pos + n + 1 <= l->size - 1) {
        memcpy(l->buf + l->pos, s, n);
        l->pos += n;
        l->buf[l->pos++] = '\0';
        return;
    }
    size_t avail = l->size - 2 - l->pos;   /* pos <= size-2 always holds here */
    if (avail > n) avail = n;
    while (avail > 0 && avail < n && ((unsigned char)s[avail] & 0xC0) == 0x80) avail--;
    memcpy(l->buf + l->pos, s, avail);
    memset(l->buf + l->pos + avail, 0, l->size - l->pos - avail);
    l->pos = l->size - 2;
    l->truncated = 1;
}

static unsigned int list_end(name_list *l)
{
    if (!l->truncated) {
        l->buf[l->pos] = '\0';
        if (l->pos == 0) l->buf[1] = '\0';
    }
    return (unsigned int)l->pos;
}

/* ------------------------------------------------------------------------------------- */
/* Exported API                                                                          */

EXPORT unsigned int GetPrivateProfileStringA(const char *section, const char *key,
                                             const char *def, char *buf, unsigned int size,
                                             const char *file)
{
    if (!buf || size == 0) return 0;
    if (!def) def = "";

    pthread_mutex_lock(&profile_lock);
    ini_file f;
    int loaded = ini_load(file, &f);
    unsigned int ret;

    if (!section || !key) {
        /* Name lists: section names, or key names of the section. */
        if (size < 2) {
            buf[0] = '\0';
            ret = 0;
        } else {
            name_list l = { buf, size, 0, 0 };
            size_t slen = section ? strlen(section) : 0;
            const char *s = section;
            if (section) trim(&s, &slen);
            int in = 0;
            for (size_t i = 0; loaded > 0 && i < f.n; i++) {
                const char *nm, *v;
                size_t nl, vl;
                if (line_section(&f.lines[i], &nm, &nl)) {
                    if (!section) list_add(&l, nm, nl);
                    else in = name_eq(nm, nl, s, slen);
                } else if (section && in && line_key(&f.lines[i], &nm, &nl, &v, &vl)) {
                    list_add(&l, nm, nl);
                }
            }
            ret = list_end(&l);
        }
    } else {
        const char *s = section, *k = key;
        size_t slen = strlen(section), klen = strlen(key);
        trim(&s, &slen);
        trim(&k, &klen);
        size_t i = loaded > 0 ? find_key(&f, s, slen, k, klen) : (size_t)-1;
        if (i != (size_t)-1) {
            const char *nm, *v;
            size_t nl, vl;
            line_key(&f.lines[i], &nm, &nl, &v, &vl);
            if (vl >= 2 && (v[0] == '"' || v[0] == '\'') && v[vl - 1] == v[0]) {
                v++;
                vl -= 2;
            }
            ret = copy_out(buf, size, v, vl);
        } else {
            size_t dl = strlen(def);
            while (dl > 0 && is_ws(def[dl - 1])) dl--;   /* Windows drops trailing blanks */
            ret = copy_out(buf, size, def, dl);
        }
    }

    ini_free(&f);
    pthread_mutex_unlock(&profile_lock);
    return ret;
}

EXPORT unsigned int GetPrivateProfileIntA(const char *section, const char *key, int def,
                                          const char *file)
{
    char tmp[64];
    if (!section || !key) return (unsigned int)def;
    if (GetPrivateProfileStringA(section, key, "", tmp, sizeof tmp, file) == 0)
        return (unsigned int)def;           /* absent key, or empty value */

    const char *p = tmp;
    while (is_ws(*p)) p++;
    int neg = 0;
    if (*p == '+' || *p == '-') neg = (*p++ == '-');
    uint32_t v = 0;                          /* wraps like the Windows conversion */
    while (*p >= '0' && *p <= '9') v = v * 10u + (uint32_t)(*p++ - '0');
    /* A value that does not start with a number gives 0, as on Windows. */
    return neg ? (unsigned int)(0u - v) : (unsigned int)v;
}

EXPORT int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                                      const char *file)
{
    if (!section || !file) return 0;

    pthread_mutex_lock(&profile_lock);
    ini_file f;
    int loaded = ini_load(file, &f);
    int ok = 0, changed = 0;
    if (loaded < 0) goto done;

    const char *s = section;
    size_t slen = strlen(section);
    trim(&s, &slen);

    if (!key) {
        /* Delete every section of that name, header and body. */
        int in = 0;
        for (size_t i = 0; i < f.n;) {
            const char *nm;
            size_t nl;
            if (line_section(&f.lines[i], &nm, &nl)) in = name_eq(nm, nl, s, slen);
            if (in) { ini_remove(&f, i); changed = 1; }
            else i++;
        }
        ok = 1;
        goto done;
    }

    const char *k = key;
    size_t klen = strlen(key);
    trim(&k, &klen);

    if (!value) {
        /* Delete the key from every section of that name. */
        size_t i;
        while ((i = find_key(&f, s, slen, k, klen)) != (size_t)-1) {
            ini_remove(&f, i);
            changed = 1;
        }
        ok = 1;
        goto done;
    }

    while (is_ws(*value)) value++;          /* Windows skips leading blanks of the value */
    size_t vlen = strlen(value);

    size_t i = find_key(&f, s, slen, k, klen);
    if (i != (size_t)-1) {
        /* Replace in place, keeping the key as spelled in the file. */
        const char *nm, *v;
        size_t nl, vl;
        line_key(&f.lines[i], &nm, &nl, &v, &vl);
        size_t len = nl + 1 + vlen;
        char *text = malloc(len + 1);
        if (!text) goto done;
        memcpy(text, nm, nl);
        text[nl] = '=';
        memcpy(text + nl + 1, value, vlen);
        text[len] = '\0';
        if (len == f.lines[i].len && memcmp(text, f.lines[i].text, len) == 0) {
            free(text);
        } else {
            free(f.lines[i].text);
            f.lines[i].text = text;
            f.lines[i].len = len;
            changed = 1;
        }
        ok = 1;
        goto done;
    }

    size_t len = klen + 1 + vlen;
    char *text = malloc(len + 1);
    if (!text) goto done;
    memcpy(text, k, klen);
    text[klen] = '=';
    memcpy(text + klen + 1, value, vlen);
    text[len] = '\0';

    /* First section of that name: insert after its last non-blank line. */
    size_t header = (size_t)-1, insert_at = 0;
    for (size_t j = 0; j < f.n; j++) {
        const char *nm;
        size_t nl;
        if (line_section(&f.lines[j], &nm, &nl)) {
            if (header != (size_t)-1) break;
            if (name_eq(nm, nl, s, slen)) { header = j; insert_at = j + 1; }
            continue;
        }
        if (header != (size_t)-1) {
            const char *t = f.lines[j].text;
            size_t tl = f.lines[j].len;
            trim(&t, &tl);
            if (tl > 0) insert_at = j + 1;
        }
    }

    if (header != (size_t)-1) {
        if (insert_at > 0 && f.lines[insert_at - 1].eol == EOL_NONE)
            f.lines[insert_at - 1].eol = f.neweol;
        ok = ini_insert(&f, insert_at, text, len, f.neweol);
    } else {
        /* New section at the end of the file. */
        if (f.n > 0 && f.lines[f.n - 1].eol == EOL_NONE) f.lines[f.n - 1].eol = f.neweol;
        size_t hl = slen + 2;
        char *htext = malloc(hl + 1);
        if (htext) {
            htext[0] = '[';
            memcpy(htext + 1, s, slen);
            htext[slen + 1] = ']';
            htext[hl] = '\0';
            ok = ini_insert(&f, f.n, htext, hl, f.neweol) &&
                 ini_insert(&f, f.n, text, len, f.neweol);
            free(htext);
        }
    }
    free(text);
    changed = ok;

done:
    if (ok && changed) ok = ini_save(file, &f);
    ini_free(&f);
    pthread_mutex_unlock(&profile_lock);
    return ok;
}
