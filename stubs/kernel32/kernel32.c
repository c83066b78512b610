/*
 * Stand-in for the three profile (ini file) functions of the Windows KERNEL32.DLL that
 * EvmeFen's UI.GetIniFileCommon and MelleRa's MakingConnection2 declare: GetPrivateProfileString,
 * WritePrivateProfileString and GetPrivateProfileInt. Mono's dllmap (EvmeFen.dll.config,
 * MelleRa.dll.config) points KERNEL32.DLL at the libkernel32.so built from this file.
 *
 * Mono hands the strings over as UTF-8 (Ansi and Auto alike on Linux). Files are read and written
 * for real: "[section]" headers and "key=value" lines, names matched without regard to case,
 * values trimmed and stripped of one pair of surrounding quotes. A path written the Windows way
 * ("C:\dir\file.ini") has its drive letter dropped and its backslashes turned into slashes
 * (MONO_IOMAP turns the backslashes of managed code's paths into slashes but keeps "C:").
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define MAXLINES 4096
#define MAXLEN 4096

typedef struct { char *text[MAXLINES]; int count; const char *eol; } Lines;

static void map_path(const char *in, char *out)
{
    size_t n = 0;
    if (isalpha((unsigned char)in[0]) && in[1] == ':') in += 2;
    for (; *in && n + 1 < MAXLEN; in++) out[n++] = (*in == '\\') ? '/' : *in;
    out[n] = '\0';
}

/* Copies the line without its leading and trailing blanks into out. */
static char *trimmed(const char *line, char *out)
{
    size_t n;
    while (isspace((unsigned char)*line)) line++;
    n = strlen(line);
    while (n && isspace((unsigned char)line[n - 1])) n--;
    if (n >= MAXLEN) n = MAXLEN - 1;
    memmove(out, line, n);
    out[n] = '\0';
    return out;
}

static void load(const char *file, Lines *l)
{
    char path[MAXLEN], buf[MAXLEN];
    FILE *f;
    l->count = 0;
    l->eol = "\r\n";
    map_path(file, path);
    if (!(f = fopen(path, "rb"))) return;
    while (l->count < MAXLINES && fgets(buf, sizeof buf, f)) {
        size_t n = strlen(buf);
        char *start = buf;
        if (n && buf[n - 1] == '\n') {
            if (l->count == 0 && (n < 2 || buf[n - 2] != '\r')) l->eol = "\n";
            buf[--n] = '\0';
        }
        if (n && buf[n - 1] == '\r') buf[--n] = '\0';
        if (l->count == 0 && !strncmp(buf, "\xEF\xBB\xBF", 3)) start += 3;
        l->text[l->count++] = strdup(start);
    }
    fclose(f);
}

static void release(Lines *l)
{
    while (l->count) free(l->text[--l->count]);
}

/* The name of a "[section]" line, or NULL for any other line. */
static char *section_name(const char *line, char *out)
{
    char *t = trimmed(line, out), *close;
    if (*t != '[' || !(close = strchr(t, ']'))) return NULL;
    *close = '\0';
    return trimmed(t + 1, out);
}

static int find_section(Lines *l, const char *section)
{
    char buf[MAXLEN], *name;
    int i;
    for (i = 0; i < l->count; i++)
        if ((name = section_name(l->text[i], buf)) && !strcasecmp(name, section)) return i;
    return -1;
}

/* Index of the line after the section's last line. */
static int section_end(Lines *l, int start)
{
    char buf[MAXLEN];
    int i;
    for (i = start + 1; i < l->count && !section_name(l->text[i], buf); i++) ;
    return i;
}

/* Index of the key's line inside the section (its trimmed value copied to value), or -1. */
static int find_key(Lines *l, int start, const char *key, char *value)
{
    char buf[MAXLEN], name[MAXLEN], *eq;
    int i, end = section_end(l, start);
    for (i = start + 1; i < end; i++) {
        trimmed(l->text[i], buf);
        if (*buf == ';' || !(eq = strchr(buf, '='))) continue;
        *eq = '\0';
        if (strcasecmp(trimmed(buf, name), key)) continue;
        if (value) trimmed(eq + 1, value);
        return i;
    }
    return -1;
}

static int lookup(const char *section, const char *key, const char *file, char *value)
{
    Lines l;
    int s, found = 0;
    size_t n;
    if (!section || !key || !file) return 0;
    load(file, &l);
    if ((s = find_section(&l, section)) >= 0 && find_key(&l, s, key, value) >= 0) {
        n = strlen(value);
        if (n >= 2 && (value[0] == '"' || value[0] == '\'') && value[n - 1] == value[0]) {
            memmove(value, value + 1, n - 2);
            value[n - 2] = '\0';
        }
        found = 1;
    }
    release(&l);
    return found;
}

int GetPrivateProfileString(const char *lpAppName, const char *lpKeyName, const char *lpDefault,
                            char *lpReturnedString, int nSize, const char *lpFileName)
{
    char value[MAXLEN];
    size_t n;
    if (nSize <= 0) return 0;
    if (!lookup(lpAppName, lpKeyName, lpFileName, value)) trimmed(lpDefault ? lpDefault : "", value);
    n = strlen(value);
    if (n > (size_t)nSize - 1) {
        n = nSize - 1;
        while (n && ((unsigned char)value[n] & 0xC0) == 0x80) n--;   /* no cut inside a character */
    }
    memcpy(lpReturnedString, value, n);
    lpReturnedString[n] = '\0';
    return (int)n;
}

int GetPrivateProfileInt(const char *lpAppName, const char *lpKeyName, int nDefault, const char *lpFileName)
{
    char value[MAXLEN];
    return lookup(lpAppName, lpKeyName, lpFileName, value) ? (int)strtol(value, NULL, 10) : nDefault;
}

/* Sets the key, adding the section and the file where missing. A Nothing string removes the
   key, a Nothing key the whole section. Returns 0 when the file can't be written. */
int WritePrivateProfileString(const char *lpAppName, const char *lpKeyName, const char *lpString,
                              const char *lpFileName)
{
    Lines l;
    char path[MAXLEN], buf[MAXLEN];
    int s, end, k = -1, at, i;
    FILE *f;
    if (!lpAppName || !lpFileName) return 0;
    load(lpFileName, &l);
    s = find_section(&l, lpAppName);
    end = s < 0 ? l.count : section_end(&l, s);
    if (s >= 0 && lpKeyName) k = find_key(&l, s, lpKeyName, NULL);
    /* A new key goes after the section's last non-blank line. */
    for (at = end; s >= 0 && at > s + 1 && !*trimmed(l.text[at - 1], buf); at--) ;
    map_path(lpFileName, path);
    if (!(f = fopen(path, "wb"))) { release(&l); return 0; }
    for (i = 0; i <= l.count; i++) {
        if (s >= 0 && i == at && k < 0 && lpKeyName && lpString)
            fprintf(f, "%s=%s%s", lpKeyName, lpString, l.eol);
        if (i == l.count) break;
        if (s >= 0 && !lpKeyName && i >= s && i < end) continue;
        if (i == k) {
            if (lpString) fprintf(f, "%s=%s%s", lpKeyName, lpString, l.eol);
            continue;
        }
        fprintf(f, "%s%s", l.text[i], l.eol);
    }
    if (s < 0 && lpKeyName && lpString)
        fprintf(f, "[%s]%s%s=%s%s", lpAppName, l.eol, lpKeyName, lpString, l.eol);
    fclose(f);
    release(&l);
    return 1;
}
