/*
 * Stand-in for the Windows DLL calls that the program makes, for Mono on systems other than
 * Windows (src/App.config maps kernel32.dll and user32.dll to this library there):
 * - GetPrivateProfileStringA and WritePrivateProfileStringA read and write the INI file for real;
 * - SendMessageA stands in for the window system and does nothing.
 * Section and key names match without regard to case, and values are trimmed of blanks.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* The whole file as a string, or NULL when it can't be read. */
static char *read_all(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f)
        return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *text = malloc(n + 1);
    n = (long)fread(text, 1, n, f);
    text[n] = '\0';
    fclose(f);
    return text;
}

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

/*
 * Looks for key under [section]. Found: returns 1, with [*at, *at_end) the key's line and
 * [*val, *val_end) its value. Not found: returns 0, with *at where a new key line goes (after the
 * section's last line that is not blank), or NULL when there is no such section.
 */
static int find(const char *text, const char *section, const char *key, const char **at,
                const char **at_end, const char **val, const char **val_end)
{
    int inside = 0;
    *at = NULL;
    for (const char *p = text; *p;) {
        const char *eol = strchr(p, '\n');
        const char *next = eol ? eol + 1 : p + strlen(p);
        const char *b = p, *e = eol ? eol : next;
        trim(&b, &e);
        if (b < e && *b == '[') {
            if (inside)
                return 0;
            const char *nb = b + 1, *ne = e;
            if (ne > nb && ne[-1] == ']')
                ne--;
            trim(&nb, &ne);
            inside = same(nb, ne, section);
            if (inside)
                *at = next;
        } else if (inside && b < e) {
            const char *eq = memchr(b, '=', e - b);
            if (eq) {
                const char *kb = b, *ke = eq;
                trim(&kb, &ke);
                if (same(kb, ke, key)) {
                    *at = p;
                    *at_end = next;
                    *val = eq + 1;
                    *val_end = e;
                    trim(val, val_end);
                    return 1;
                }
            }
            *at = next;
        }
        p = next;
    }
    return 0;
}

/* Copies the value, or the default, into buf (at most size - 1 characters and a NUL, and never
 * more than that text and its NUL) and returns its length. */
int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buf,
                             int size, const char *path)
{
    const char *val = def ? def : "", *val_end = val + strlen(val), *at, *at_end;
    char *text = path ? read_all(path) : NULL;
    if (text && section && key)
        find(text, section, key, &at, &at_end, &val, &val_end);
    int n = (int)(val_end - val);
    if (size <= 0)
        n = 0;
    else {
        if (n > size - 1)
            n = size - 1;
        memcpy(buf, val, n);
        buf[n] = '\0';
    }
    free(text);
    return n;
}

/* Writes or replaces key=value under [section], creating the file and the section as needed; a
 * NULL value deletes the key. Returns nonzero on success. */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *path)
{
    if (!section || !key || !path)
        return 0;
    char *text = read_all(path);
    if (!text)
        text = calloc(1, 1);
    const char *at, *at_end, *val, *val_end;
    int found = find(text, section, key, &at, &at_end, &val, &val_end);
    int ok = 1;
    if (found || value) {
        int new_section = !at;
        if (new_section)
            at = text + strlen(text);
        if (!found)
            at_end = at;
        FILE *f = fopen(path, "wb");
        if (!f) {
            free(text);
            return 0;
        }
        fwrite(text, 1, at - text, f);
        if (!found && at > text && at[-1] != '\n')
            fputs("\r\n", f);
        if (new_section)
            fprintf(f, "[%s]\r\n", section);
        if (value)
            fprintf(f, "%s=%s\r\n", key, value);
        fputs(at_end, f);
        ok = fclose(f) == 0;
    }
    free(text);
    return ok;
}

long SendMessageA(void *window, unsigned int message, long wparam, long lparam)
{
    return 0;
}
