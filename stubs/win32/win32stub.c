/* libwin32stub.so: stand-in, under Mono on Linux, for the Win32 functions the programs declare
   themselves (not 002's HID calls). Each program's app.config maps the entries below to this
   library with a <dllmap>/<dllentry>; on Windows the config is ignored and the real DLLs are used.

   kernel32 profile strings (004 CMacros, 005 frmTestHarness / frmMacroManager: MACROS.INI):
   GetPrivateProfileStringA, WritePrivateProfileStringA, GetPrivateProfileIntA, working on the
   INI file itself as Windows does: [section] and key=value lines, names compared without regard
   to case, blanks around names and values ignored, a missing file, section or key gives the
   default, a write creates the file, the section (at the end) and the key (at the end of its
   section) or replaces the value; lines end in CR LF. A path written with '\' is used with '/'.
   VB Declare passes the strings as UTF-8 bytes (RECIPE.md §8), kept as they are.
   No caller enumerates (NULL section/key on read) or deletes (NULL key/value on write): those
   forms are not provided. The all-NULL write (flush the cache) has nothing to flush here.

   user32 HideCaret (001 UStripChart, frmStripChart: the reference-level box): there is no
   system caret to hide under Mono's WinForms, so it does nothing and returns success (non-zero).

   Build: gcc -shared -fPIC -O2 -o libwin32stub.so win32stub.c */
#include <ctype.h>
#include <errno.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* ---- INI file helpers ---- */

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

/* whole file, NUL-terminated; NULL when it cannot be read */
static char *read_file(const char *path, size_t *len)
{
    char *up = unix_path(path), *buf = NULL;
    FILE *f = fopen(up, "rb");
    free(up);
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = malloc(n + 1);
    *len = fread(buf, 1, n, f);
    buf[*len] = 0;
    fclose(f);
    return buf;
}

/* [s, e) trimmed of blanks */
static void trim(const char **s, const char **e)
{
    while (*s < *e && isspace((unsigned char)**s)) (*s)++;
    while (*e > *s && isspace((unsigned char)(*e)[-1])) (*e)--;
}

static int same(const char *s, const char *e, const char *name)
{
    return (size_t)(e - s) == strlen(name) && strncasecmp(s, name, e - s) == 0;
}

/* Finds section `sec` and its `key` in the file text: has_sec, sec_end = offset just after the
   section's last non-blank line (where a new key goes), line..line_end = the key's line,
   key..key_end and val..val_end = its trimmed name and value. Returns 1 if the key was found. */
typedef struct { long sec_end, line, line_end; const char *key, *key_end, *val, *val_end; int has_sec; } hit_t;

static int find(const char *text, const char *sec, const char *key, hit_t *h)
{
    const char *p = text;
    int in = 0;
    memset(h, 0, sizeof *h);
    h->sec_end = -1;
    while (*p) {
        const char *ls = p, *le = strchr(p, '\n');
        if (!le) le = p + strlen(p);
        p = *le ? le + 1 : le;
        const char *s = ls, *e = le;
        trim(&s, &e);
        if (s == e) continue;
        if (*s == '[') {
            const char *ne = memchr(s, ']', e - s);
            const char *ns = s + 1;
            if (!ne) ne = e;
            trim(&ns, &ne);
            in = same(ns, ne, sec);
            if (in) { h->has_sec = 1; h->sec_end = p - text; }
            continue;
        }
        if (!in) continue;
        h->sec_end = p - text;
        const char *eq = memchr(s, '=', e - s);
        if (!eq) continue;
        const char *ks = s, *ke = eq, *vs = eq + 1, *ve = e;
        trim(&ks, &ke);
        trim(&vs, &ve);
        if (!h->line_end && same(ks, ke, key)) {
            h->line = ls - text; h->line_end = p - text;
            h->key = ks; h->key_end = ke; h->val = vs; h->val_end = ve;
        }
    }
    return h->line_end != 0;
}

/* ---- kernel32 ---- */

uint32_t GetPrivateProfileStringA(const char *section, const char *key, const char *deflt,
                                  char *out, uint32_t size, const char *file)
{
    size_t len;
    hit_t h;
    const char *vs = deflt ? deflt : "", *ve = vs + strlen(vs);
    char *text = (section && key && file) ? read_file(file, &len) : NULL;
    if (size == 0) { free(text); return 0; }
    while (ve > vs && ve[-1] == ' ') ve--;          /* trailing blanks of the default go */
    if (text && find(text, section, key, &h)) {
        vs = h.val; ve = h.val_end;
        if (ve - vs >= 2 && (*vs == '"' || *vs == '\'') && ve[-1] == *vs) { vs++; ve--; }
    }
    size_t n = ve - vs;
    if (n > size - 1) n = size - 1;
    memcpy(out, vs, n);
    out[n] = 0;
    free(text);
    errno = 0;
    return (uint32_t)n;
}

uint32_t GetPrivateProfileIntA(const char *section, const char *key, int32_t deflt, const char *file)
{
    char buf[64];
    if (GetPrivateProfileStringA(section, key, "", buf, sizeof buf, file) == 0) return (uint32_t)deflt;
    return (uint32_t)strtol(buf, NULL, 10);          /* leading digits; none gives 0 */
}

int32_t WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    size_t len = 0;
    hit_t h;
    if (!section) { errno = 0; return 1; }           /* flush: nothing is cached */
    if (!key || !value || !file) { errno = 87; return 0; }   /* ERROR_INVALID_PARAMETER */
    char *text = read_file(file, &len);
    if (!text) { text = calloc(1, 1); len = 0; }
    long cut_from, cut_to;
    char *add;
    size_t addn = strlen(section) + strlen(key) + strlen(value) + 8;
    add = malloc(addn);
    if (find(text, section, key, &h)) {              /* replace the key's line, keeping its name */
        cut_from = h.line; cut_to = h.line_end;
        snprintf(add, addn, "%.*s=%s\r\n", (int)(h.key_end - h.key), h.key, value);
    } else if (h.has_sec) {                          /* new key at the end of its section */
        cut_from = cut_to = h.sec_end;
        snprintf(add, addn, "%s=%s\r\n", key, value);
    } else {                                         /* new section at the end of the file */
        cut_from = cut_to = (long)len;
        snprintf(add, addn, "%s[%s]\r\n%s=%s\r\n", (len && text[len - 1] != '\n') ? "\r\n" : "", section, key, value);
    }
    if (cut_from > 0 && text[cut_from - 1] != '\n') {   /* section line was the file's last, without CR LF */
        char *fixed = malloc(strlen(add) + 3);
        sprintf(fixed, "\r\n%s", add);
        free(add);
        add = fixed;
    }
    char *up = unix_path(file);
    FILE *f = fopen(up, "wb");
    free(up);
    int ok = f != NULL;
    if (ok) {
        ok = fwrite(text, 1, cut_from, f) == (size_t)cut_from
          && fwrite(add, 1, strlen(add), f) == strlen(add)
          && fwrite(text + cut_to, 1, len - cut_to, f) == len - cut_to;
        ok = (fclose(f) == 0) && ok;
    }
    free(text);
    free(add);
    errno = ok ? 0 : 5;                              /* ERROR_ACCESS_DENIED */
    return ok;
}

/* ---- user32 ---- */

int32_t HideCaret(int32_t hwnd)
{
    (void)hwnd;
    return 1;
}
