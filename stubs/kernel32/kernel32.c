/* Stand-in for the Windows kernel32 functions the code calls under Mono, where there is no kernel32 and each call
 * throws. commonSC: TestLicence.search_DD -> GetVolumeInformation (DllImport("kernel32.dll")), without which the
 * licence check of a registered serial always fails. The main program: IniFile -> GetPrivateProfileString and
 * WritePrivateProfileString (UTF-16 strings, CharSet.Unicode), below. This gives the volume serial of the file system that holds
 * the given path (a drive letter such as C:\ stands for /), from statvfs's f_fsid, and returns 0 when that fails,
 * as the Windows function does. Built by kernel32.csproj into libkernel32.so (gcc). */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/statvfs.h>

int GetVolumeInformation(const char *rootPathName, char *volumeNameBuffer, unsigned int volumeNameSize,
                         unsigned int *volumeSerialNumber, unsigned int *maximumComponentLength,
                         unsigned int *fileSystemFlags, char *fileSystemNameBuffer, unsigned int fileSystemNameSize)
{
    struct statvfs st;
    const char *path = rootPathName;
    if (path == NULL || path[0] == '\0' || (path[1] == ':' && (path[2] == '\\' || path[2] == '/' || path[2] == '\0')))
        path = "/";
    if (statvfs(path, &st) != 0)
        return 0;
    if (volumeSerialNumber) *volumeSerialNumber = (unsigned int)(st.f_fsid ^ ((unsigned long long)st.f_fsid >> 32));
    if (maximumComponentLength) *maximumComponentLength = (unsigned int)st.f_namemax;
    if (fileSystemFlags) *fileSystemFlags = 0;
    if (volumeNameBuffer && volumeNameSize > 0) volumeNameBuffer[0] = '\0';
    if (fileSystemNameBuffer && fileSystemNameSize > 0) fileSystemNameBuffer[0] = '\0';
    return 1;
}

/* UTF-16 (the managed strings) to a new UTF-8 string, and back into a buffer of n units (truncated, 0-ended). */
static char *utf8(const unsigned short *w)
{
    size_t n = 0, i = 0;
    while (w && w[n]) n++;
    char *s = malloc(4 * n + 1), *p = s;
    for (; i < n; i++) {
        unsigned int c = w[i];
        if (c >= 0xD800 && c < 0xDC00 && i + 1 < n) c = 0x10000 + ((c - 0xD800) << 10) + (w[++i] - 0xDC00);
        if (c < 0x80) *p++ = c;
        else if (c < 0x800) { *p++ = 0xC0 | c >> 6; *p++ = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { *p++ = 0xE0 | c >> 12; *p++ = 0x80 | (c >> 6 & 0x3F); *p++ = 0x80 | (c & 0x3F); }
        else { *p++ = 0xF0 | c >> 18; *p++ = 0x80 | (c >> 12 & 0x3F); *p++ = 0x80 | (c >> 6 & 0x3F); *p++ = 0x80 | (c & 0x3F); }
    }
    *p = 0;
    return s;
}

static unsigned int utf16(const char *s, unsigned short *w, unsigned int n)
{
    unsigned int k = 0;
    const unsigned char *p = (const unsigned char *)s;
    while (*p && k + 1 < n) {
        unsigned int c = *p++;
        if (c >= 0xF0) { c = (c & 7) << 18; c |= (*p++ & 0x3F) << 12; c |= (*p++ & 0x3F) << 6; c |= *p++ & 0x3F; }
        else if (c >= 0xE0) { c = (c & 15) << 12; c |= (*p++ & 0x3F) << 6; c |= *p++ & 0x3F; }
        else if (c >= 0xC0) { c = (c & 31) << 6; c |= *p++ & 0x3F; }
        if (c >= 0x10000) { if (k + 2 >= n) break; c -= 0x10000; w[k++] = 0xD800 + (c >> 10); c = 0xDC00 + (c & 0x3FF); }
        w[k++] = c;
    }
    if (n) w[k] = 0;
    return k;
}

/* A Windows path as a path here: backslashes read as slashes, as MONO_IOMAP does for the managed code. */
static char *chemin(const unsigned short *w)
{
    char *s = utf8(w), *c;
    for (c = s; *c; c++) if (*c == '\\') *c = '/';
    return s;
}

/* The INI file's text (UTF-8, a BOM skipped), or NULL when it cannot be read. */
static char *lire(const char *chemin)
{
    FILE *f = fopen(chemin, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *t = calloc(n + 1, 1);
    if (fread(t, 1, n, f) != (size_t)n) n = 0;
    fclose(f);
    t[n] = 0;
    if (!strncmp(t, "\xEF\xBB\xBF", 3)) memmove(t, t + 3, n - 2);
    return t;
}

/* Finds key in [section] of the text: start and end of its line, or, when missing, where a line for it goes
 * (the end of the section, or -1 when the section is missing). */
static long chercher(const char *t, const char *section, const char *cle, long *fin)
{
    long i = 0, finSection = -1;
    int dans = 0;
    size_t ls = strlen(section), lc = strlen(cle);
    *fin = -1;
    while (t[i]) {
        long debut = i;
        while (t[i] && t[i] != '\n') i++;
        if (t[i]) i++;
        const char *l = t + debut;
        while (*l == ' ' || *l == '\t') l++;
        if (*l == '[') {
            if (dans) break;
            dans = !strncasecmp(l + 1, section, ls) && l[1 + ls] == ']';
            if (dans) finSection = i;
        } else if (dans && *l && *l != '\r' && *l != '\n') {
            finSection = i;
            if (!strncasecmp(l, cle, lc)) {
                const char *q = l + lc;
                while (*q == ' ' || *q == '\t') q++;
                if (*q == '=') { *fin = i; return debut; }
            }
        }
    }
    return finSection;
}

int GetPrivateProfileString(const unsigned short *section, const unsigned short *key, const unsigned short *def,
                            unsigned short *retVal, unsigned int size, const unsigned short *filePath)
{
    char *s = utf8(section), *k = utf8(key), *d = utf8(def), *p = chemin(filePath), *t = lire(p), *v = NULL;
    long fin, debut = t ? chercher(t, s, k, &fin) : -1;
    if (t && fin >= 0) {
        char *q = strchr(t + debut, '=') + 1;
        long e = fin;
        while (*q == ' ' || *q == '\t') q++;
        while (e > q - t && (t[e - 1] == '\n' || t[e - 1] == '\r' || t[e - 1] == ' ' || t[e - 1] == '\t')) e--;
        v = strndup(q, e - (q - t));
    }
    unsigned int n = utf16(v ? v : d, retVal, size);
    free(s); free(k); free(d); free(p); free(t); free(v);
    return n;
}

/* Sets key in [section] (the line replaced, added at the end of the section, or the section added); the file
 * is made when missing, not its folder: 0 then, as on Windows. */
long WritePrivateProfileString(const unsigned short *section, const unsigned short *key, const unsigned short *val,
                               const unsigned short *filePath)
{
    char *s = utf8(section), *k = utf8(key), *v = utf8(val), *p = chemin(filePath), *t = lire(p);
    if (!t) t = calloc(1, 1);
    long fin, debut = chercher(t, s, k, &fin), n = strlen(t);
    FILE *f = fopen(p, "wb");
    if (f) {
        if (fin >= 0) {
            fwrite(t, 1, debut, f);
            fprintf(f, "%s=%s\r\n", k, v);
            fputs(t + fin, f);
        } else if (debut >= 0) {
            fwrite(t, 1, debut, f);
            if (debut > 0 && t[debut - 1] != '\n') fputs("\r\n", f);
            fprintf(f, "%s=%s\r\n", k, v);
            fputs(t + debut, f);
        } else {
            fputs(t, f);
            if (n > 0 && t[n - 1] != '\n') fputs("\r\n", f);
            fprintf(f, "[%s]\r\n%s=%s\r\n", s, k, v);
        }
        fclose(f);
    }
    free(s); free(k); free(v); free(p); free(t);
    return f != NULL;
}
