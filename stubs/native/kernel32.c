/* Stand-in for kernel32.dll (Declare ... Lib "kernel32"), the INI file functions that 002 calls
 * for Setup.ini in its application-data folder when getWindowsVersion() < 600:
 * GetPrivateProfileIntA and WritePrivateProfileStringA. They read and write [section] key=value
 * files; section and key names match without regard to case; backslashes in the path the
 * program passes are turned into slashes. Lines written end as the file's lines do (CR LF in a
 * new file, as on Windows). */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *path)
{
    char *p, *s = strdup(path);

    if (s)
        for (p = s; *p; p++)
            if (*p == '\\')
                *p = '/';
    return s;
}

static char *read_file(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    char *buf = NULL, *grown;
    size_t cap = 0, n;

    *len = 0;
    if (!f)
        return NULL;
    for (;;) {
        if (*len + 4096 + 1 > cap) {
            grown = realloc(buf, cap + 65536);
            if (!grown) {
                free(buf);
                fclose(f);
                return NULL;
            }
            buf = grown;
            cap += 65536;
        }
        n = fread(buf + *len, 1, 4096, f);
        if (n == 0)
            break;
        *len += n;
    }
    fclose(f);
    buf[*len] = '\0';
    return buf;
}

/* Bounds of the text between b and e with blanks trimmed off both ends. */
static void trim(const char **b, const char **e)
{
    while (*b < *e && isspace((unsigned char)**b))
        (*b)++;
    while (*e > *b && isspace((unsigned char)(*e)[-1]))
        (*e)--;
}

static int same(const char *b, const char *e, const char *name)
{
    size_t n = strlen(name);

    return (size_t)(e - b) == n && strncasecmp(b, name, n) == 0;
}

/* One pass over the lines of an INI text. For the section: *sec_end is where its last
 * non-blank line ends (0 when the section is absent). For the key in it: *key_line and
 * *key_end bound its line, *val and *val_end its trimmed value. Returns 1 when the key is found. */
static int find_key(const char *buf, size_t len, const char *section, const char *key,
                    size_t *sec_end, size_t *key_line, size_t *key_end,
                    const char **val, const char **val_end)
{
    const char *p = buf, *end = buf + len, *nl, *le, *b, *e, *eq;
    int in_sec = 0, found_sec = 0;

    *sec_end = 0;
    while (p < end) {
        nl = memchr(p, '\n', end - p);
        le = nl ? nl : end;
        b = p;
        e = le;
        trim(&b, &e);
        if (b < e && *b == '[') {
            const char *c = memchr(b, ']', e - b);
            if (c) {
                const char *nb = b + 1, *ne = c;
                trim(&nb, &ne);
                in_sec = same(nb, ne, section);
                if (in_sec && !found_sec) {
                    found_sec = 1;
                    *sec_end = (nl ? nl + 1 : end) - buf;
                } else if (in_sec) {
                    /* a repeated section header: Windows uses the first one only */
                    in_sec = 0;
                }
            }
        } else if (in_sec && b < e) {
            *sec_end = (nl ? nl + 1 : end) - buf;
            if (*b != ';' && (eq = memchr(b, '=', e - b))) {
                const char *kb = b, *ke = eq;
                trim(&kb, &ke);
                if (same(kb, ke, key)) {
                    *key_line = p - buf;
                    *key_end = le - buf;
                    *val = eq + 1;
                    *val_end = e;
                    trim(val, val_end);
                    return 1;
                }
            }
        }
        p = nl ? nl + 1 : end;
    }
    return 0;
}

unsigned int GetPrivateProfileIntA(const char *lpAppName, const char *lpKeyName, int nDefault,
                                   const char *lpFileName)
{
    char *path, *buf, *num;
    size_t len, sec_end, key_line, key_end;
    const char *val, *val_end;
    long result;

    if (!lpAppName || !lpKeyName || !lpFileName)
        return nDefault;
    path = unix_path(lpFileName);
    buf = path ? read_file(path, &len) : NULL;
    free(path);
    if (!buf)
        return nDefault;
    if (!find_key(buf, len, lpAppName, lpKeyName, &sec_end, &key_line, &key_end, &val, &val_end)) {
        free(buf);
        return nDefault;
    }
    num = strndup(val, val_end - val);
    free(buf);
    if (!num)
        return nDefault;
    /* Like Windows: the leading digits count, text that is no number gives 0. */
    if (num[0] == '0' && (num[1] == 'x' || num[1] == 'X'))
        result = strtol(num + 2, NULL, 16);
    else
        result = strtol(num, NULL, 10);
    free(num);
    return (unsigned int)result;
}

int WritePrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpString,
                               const char *lpFileName)
{
    char *path, *buf;
    size_t len, sec_end, key_line, key_end;
    const char *val, *val_end;
    const char *eol, *nl;
    FILE *f;
    int ok;

    if (!lpAppName || !lpKeyName || !lpString || !lpFileName)
        return 0;
    path = unix_path(lpFileName);
    if (!path)
        return 0;
    buf = read_file(path, &len);
    if (!buf) {
        buf = strdup("");
        len = 0;
    }
    f = buf ? fopen(path, "wb") : NULL;
    free(path);
    if (!f) {
        free(buf);
        return 0;
    }
    nl = memchr(buf, '\n', len);
    eol = (nl && (nl == buf || nl[-1] != '\r')) ? "\n" : "\r\n";

    if (find_key(buf, len, lpAppName, lpKeyName, &sec_end, &key_line, &key_end, &val, &val_end)) {
        /* replace the key's line, keeping a CR of its line end */
        int cr = key_end > key_line && buf[key_end - 1] == '\r';
        fwrite(buf, 1, key_line, f);
        fprintf(f, "%s=%s%s", lpKeyName, lpString, cr ? "\r" : "");
        fwrite(buf + key_end, 1, len - key_end, f);
    } else if (sec_end) {
        /* add the key after the section's last line */
        fwrite(buf, 1, sec_end, f);
        if (buf[sec_end - 1] != '\n')
            fputs(eol, f);
        fprintf(f, "%s=%s%s", lpKeyName, lpString, eol);
        fwrite(buf + sec_end, 1, len - sec_end, f);
    } else {
        /* add the section at the end */
        fwrite(buf, 1, len, f);
        if (len > 0 && buf[len - 1] != '\n')
            fputs(eol, f);
        fprintf(f, "[%s]%s%s=%s%s", lpAppName, eol, lpKeyName, lpString, eol);
    }
    ok = ferror(f) == 0;
    if (fclose(f) != 0)
        ok = 0;
    free(buf);
    return ok;
}
