/*
 * Stand-in for Windows' kernel32.dll, built into libkernel32.so beside talriTec.exe off Windows,
 * where Mono finds it for the program's `Lib "kernel32"` declaration. It holds the one function the
 * program calls, WritePrivateProfileStringA, and does its real work on the INI file: it creates the
 * file when it is missing, adds the section and the key, or replaces the key's value where it
 * stands, keeping every other line. Sections and keys are matched without regard to case.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static const char *trim(const char *s, size_t *len)
{
    while (*s == ' ' || *s == '\t') s++;
    *len = strcspn(s, "\r\n");
    while (*len > 0 && (s[*len - 1] == ' ' || s[*len - 1] == '\t')) (*len)--;
    return s;
}

static int same(const char *s, size_t len, const char *name)
{
    return strlen(name) == len && strncasecmp(s, name, len) == 0;
}

int WritePrivateProfileStringA(const char *lpAppName, const char *lpKeyName, const char *lpString, const char *lpFileName)
{
    char *text = NULL, *out, *line, *next;
    size_t size = 0, used = 0, len;
    int inSection = 0, found = 0, sectionSeen = 0;
    FILE *f;

    if (!lpAppName || !lpKeyName || !lpString || !lpFileName) return 0;

    if ((f = fopen(lpFileName, "rb")) != NULL) {
        fseek(f, 0, SEEK_END);
        size = (size_t)ftell(f);
        fseek(f, 0, SEEK_SET);
        text = malloc(size + 1);
        if (!text || fread(text, 1, size, f) != size) { fclose(f); free(text); return 0; }
        fclose(f);
        text[size] = 0;
    }

    out = malloc(size + strlen(lpAppName) + strlen(lpKeyName) + strlen(lpString) + 16);
    if (!out) { free(text); return 0; }

    for (line = text; line && *line && !found; line = next) {
        const char *t = trim(line, &len);
        next = line + strcspn(line, "\n");
        if (*next) next++;
        if (len > 0 && t[0] == '[') {
            if (inSection) {
                /* The section ends here without the key: it goes last in the section. */
                used += sprintf(out + used, "%s=%s\r\n", lpKeyName, lpString);
                found = 1;
            }
            inSection = len >= 2 && t[len - 1] == ']' && same(t + 1, len - 2, lpAppName);
            sectionSeen |= inSection;
        } else if (inSection) {
            size_t k = strcspn(t, "=");
            if (k < len) {
                size_t klen = k;
                while (klen > 0 && (t[klen - 1] == ' ' || t[klen - 1] == '\t')) klen--;
                if (same(t, klen, lpKeyName)) {
                    used += sprintf(out + used, "%s=%s\r\n", lpKeyName, lpString);
                    found = 1;
                    continue;
                }
            }
        }
        memcpy(out + used, line, (size_t)(next - line));
        used += (size_t)(next - line);
    }
    if (line && *line) {
        len = strlen(line);
        memcpy(out + used, line, len);
        used += len;
    }
    if (!found) {
        if (used > 0 && out[used - 1] != '\n') used += sprintf(out + used, "\r\n");
        if (!sectionSeen) used += sprintf(out + used, "[%s]\r\n", lpAppName);
        used += sprintf(out + used, "%s=%s\r\n", lpKeyName, lpString);
    }

    f = fopen(lpFileName, "wb");
    if (f) {
        fwrite(out, 1, used, f);
        fclose(f);
    }
    free(text);
    free(out);
    return f != NULL;
}
