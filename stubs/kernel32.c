/* Stand-in for Windows' kernel32.dll: only GetPrivateProfileStringA, which reads a key of an
   INI file's section, else gives the default. */
#include <ctype.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>

static char *trim(char *s)
{
    char *e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1]))
        *--e = 0;
    while (isspace((unsigned char)*s))
        s++;
    return s;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *out, int size, const char *file)
{
    char line[1024], *s, *eq;
    const char *value = def;
    int in = 0, n;
    FILE *f = fopen(file, "r");

    while (f && fgets(line, sizeof line, f)) {
        s = trim(line);
        if (*s == '[' && (eq = strchr(s, ']'))) {
            *eq = 0;
            in = !strcasecmp(trim(s + 1), section);
        } else if (in && *s != ';' && (eq = strchr(s, '='))) {
            *eq = 0;
            if (!strcasecmp(trim(s), key)) {
                value = trim(eq + 1);
                break;
            }
        }
    }
    n = strlen(value);
    if (n > size - 1)
        n = size - 1;
    memcpy(out, value, n);
    out[n] = 0;
    if (f)
        fclose(f);
    return n;
}
