/* Stand-in for the one kernel32 function GALVALIA calls under Mono: WritePrivateProfileStringA.
 * A plain INI writer: creates the file and the section when missing, replaces the key's value
 * or adds the key at the end of its section. Windows path separators are taken as '/'. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *read_all(const char *path, size_t *len)
{
    FILE *f = fopen(path, "rb");
    char *buf;
    long n;
    *len = 0;
    if (!f) return calloc(1, 1);
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = calloc(n + 1, 1);
    if (buf) *len = fread(buf, 1, n, f);
    fclose(f);
    return buf;
}

/* True when the text from s to stop, trimmed, is name (case ignored). */
static int name_is(const char *s, const char *stop, const char *name)
{
    size_t n = strlen(name);
    while (s < stop && (*s == ' ' || *s == '\t')) s++;
    while (stop > s && (stop[-1] == ' ' || stop[-1] == '\t')) stop--;
    return (size_t)(stop - s) == n && strncasecmp(s, name, n) == 0;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file)
{
    char path[4096], *text, *p, *line_end, *insert = NULL, *key_start = NULL, *key_end = NULL;
    size_t len, i;
    int in_section = 0;
    FILE *f;

    if (!section || !key || !file || strlen(file) >= sizeof path) return 0;
    if (!value) value = "";
    for (i = 0; file[i]; i++) path[i] = file[i] == '\\' ? '/' : file[i];
    path[i] = 0;

    text = read_all(path, &len);
    if (!text) return 0;
    for (p = text; *p; p = line_end) {
        char *eol = strchr(p, '\n'), *q = p;
        line_end = eol ? eol + 1 : p + strlen(p);
        while (*q == ' ' || *q == '\t') q++;
        if (*q == '[') {
            char *close = memchr(q, ']', line_end - q);
            if (in_section) break;
            in_section = close && name_is(q + 1, close, section);
            if (in_section) insert = line_end;
        } else if (in_section) {
            char *eq = memchr(p, '=', line_end - p);
            if (eq && name_is(p, eq, key)) { key_start = p; key_end = line_end; break; }
            if (q < line_end && *q != '\r' && *q != '\n') insert = line_end;
        }
    }

    f = fopen(path, "wb");
    if (!f) { free(text); return 0; }
    if (key_start) {
        fwrite(text, 1, key_start - text, f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(key_end, f);
    } else if (insert) {
        fwrite(text, 1, insert - text, f);
        if (insert > text && insert[-1] != '\n') fputs("\r\n", f);
        fprintf(f, "%s=%s\r\n", key, value);
        fputs(insert, f);
    } else {
        fputs(text, f);
        if (len && text[len - 1] != '\n') fputs("\r\n", f);
        fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, value);
    }
    fclose(f);
    free(text);
    return 1;
}
