/* Stand-in for the two kernel32.dll profile (INI file) calls that Form_Main makes, for Linux and
 * Mono: GetPrivateProfileSectionA and GetPrivateProfileIntA, on a real INI file. Section and key
 * names compare without case; a Windows path is read with its backslashes as slashes, relative to
 * the working folder. */
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *trim(char *s)
{
    char *e;
    while (isspace((unsigned char)*s))
        s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1]))
        *--e = 0;
    return s;
}

/* Opens the file at the first line after the header [section], or returns NULL. */
static FILE *open_section(const char *section, const char *path)
{
    char name[4096], line[1024], *s;
    size_t i;
    FILE *f;

    for (i = 0; path[i] && i < sizeof(name) - 1; i++)
        name[i] = path[i] == '\\' ? '/' : path[i];
    name[i] = 0;
    if (!(f = fopen(name, "r")))
        return NULL;
    while (fgets(line, sizeof(line), f)) {
        s = trim(line);
        if (*s == '[' && s[strlen(s) - 1] == ']') {
            s[strlen(s) - 1] = 0;
            if (!strcasecmp(trim(s + 1), section))
                return f;
        }
    }
    fclose(f);
    return NULL;
}

/* Reads the section's next entry into line; 0 at the next section or the end of the file. */
static char *next_entry(FILE *f, char *line, int size)
{
    char *s;
    while (fgets(line, size, f)) {
        s = trim(line);
        if (*s == '[')
            return NULL;
        if (*s && *s != ';')
            return s;
    }
    return NULL;
}

/* Copies the section's entries into buf, each ended by a zero, with one more zero after the
 * last. Returns the count of characters copied, without that last zero. */
uint32_t GetPrivateProfileSectionA(const char *section, char *buf, uint32_t size, const char *path)
{
    char line[1024], *s;
    uint32_t n = 0, len;
    FILE *f;

    if (size < 2)
        return 0;
    if ((f = open_section(section, path))) {
        while ((s = next_entry(f, line, sizeof(line)))) {
            len = strlen(s);
            if (n + len + 2 > size)
                break;
            memcpy(buf + n, s, len + 1);
            n += len + 1;
        }
        fclose(f);
    }
    buf[n] = 0;
    if (n == 0)
        buf[1] = 0;
    return n;
}

/* Returns the key's number in the section, or def where the file, section or key is missing. */
uint32_t GetPrivateProfileIntA(const char *section, const char *key, uint32_t def, const char *path)
{
    char line[1024], *s, *eq;
    FILE *f;

    if (!(f = open_section(section, path)))
        return def;
    while ((s = next_entry(f, line, sizeof(line)))) {
        if ((eq = strchr(s, '=')) != NULL) {
            *eq = 0;
            if (!strcasecmp(trim(s), key)) {
                s = trim(eq + 1);
                fclose(f);
                return (uint32_t)strtol(s, NULL, strncasecmp(s, "0x", 2) ? 10 : 16);
            }
        }
    }
    fclose(f);
    return def;
}
