/* Stand-in for the kernel32.dll calls the program makes: the INI file calls
 * GetPrivateProfileStringA / WritePrivateProfileStringA on a real text file, and GetTickCount.
 * VB passes the value buffer as a ByVal String padded with spaces and reads the value up to the
 * first space. Windows hands such a buffer back at its full length, what follows the value's NUL
 * included; Mono cuts it at the first NUL. So the rest of the buffer after the value is filled with
 * spaces, and the NUL closes the buffer. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

unsigned int GetTickCount(void)
{
    struct timespec t;
    clock_gettime(CLOCK_MONOTONIC, &t);
    return (unsigned int)(t.tv_sec * 1000 + t.tv_nsec / 1000000);
}

static char *read_all(const char *path)
{
    FILE *f = fopen(path, "rb");
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    long n = ftell(f);
    fseek(f, 0, SEEK_SET);
    char *s = malloc(n + 1);
    s[fread(s, 1, n, f)] = 0;
    fclose(f);
    return s;
}

static char *trim(char *s)
{
    while (*s == ' ' || *s == '\t') s++;
    char *e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r')) *--e = 0;
    return s;
}

/* Finds key in [section]: returns the line where it stands (or NULL) and, through end, where the
 * section ends (NULL when the section is missing). */
static char *find(char *text, const char *section, const char *key, char **end, size_t *len)
{
    int in = 0;
    char *found = NULL;
    *end = NULL;
    for (char *line = text; *line;) {
        char *next = strchr(line, '\n');
        size_t n = next ? (size_t)(next - line + 1) : strlen(line);
        char buf[1024];
        snprintf(buf, sizeof buf, "%.*s", (int)(n < sizeof buf ? n : sizeof buf - 1), line);
        buf[strcspn(buf, "\n")] = 0;
        char *t = trim(buf);
        if (*t == '[') {
            if (in) return found;
            char *close = strchr(t, ']');
            if (close) *close = 0;
            in = strcasecmp(t + 1, section) == 0;
        } else if (in) {
            char *eq = strchr(t, '=');
            if (eq && !found) {
                *eq = 0;
                if (strcasecmp(trim(t), key) == 0) { found = line; *len = n; }
            }
        }
        line += n;
        if (in) *end = line;
    }
    return found;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *out, int size, const char *path)
{
    char *text = read_all(path), *end;
    size_t len;
    const char *value = def ? def : "";
    char buf[1024];
    if (size <= 0) { free(text); return 0; }
    if (text) {
        char *line = find(text, section, key, &end, &len);
        if (line) {
            snprintf(buf, sizeof buf, "%.*s", (int)len, line);
            buf[strcspn(buf, "\n")] = 0;
            value = trim(strchr(buf, '=') + 1);
        }
    }
    int n = (int)strlen(value);
    if (n > size - 1) n = size - 1;
    memcpy(out, value, n);
    memset(out + n, ' ', size - 1 - n);
    out[size - 1] = 0;
    free(text);
    return n;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *path)
{
    char *text = read_all(path), *end;
    size_t len = 0;
    if (!text) text = calloc(1, 1);
    char *line = find(text, section, key, &end, &len);
    FILE *f = fopen(path, "wb");
    if (!f) { free(text); return 0; }
    if (line) {
        fwrite(text, 1, line - text, f);
        if (value) fprintf(f, "%s=%s\n", key, value);
        fputs(line + len, f);
    } else if (end) {
        fwrite(text, 1, end - text, f);
        if (end > text && end[-1] != '\n') fputc('\n', f);
        if (value) fprintf(f, "%s=%s\n", key, value);
        fputs(end, f);
    } else {
        fputs(text, f);
        if (*text && text[strlen(text) - 1] != '\n') fputc('\n', f);
        fprintf(f, "[%s]\n", section);
        if (value) fprintf(f, "%s=%s\n", key, value);
    }
    fclose(f);
    free(text);
    return 1;
}
