/* Stand-in for the two ini-file functions of Windows' KERNEL32 that Module1 declares
 * (GetPrivateProfileStringA, WritePrivateProfileStringA). A VB Declare loads a native library,
 * so this one piece is C: the build compiles it to libKERNEL32.so beside brilavio.exe, where
 * Mono looks for "KERNEL32". Paths may use '\' separators; sections and keys match without
 * regard to case. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define MAX_LINES 4096
#define LINE_LEN 1024

static void unix_path(const char *in, char *out, size_t size)
{
    size_t i;
    for (i = 0; in[i] && i + 1 < size; i++)
        out[i] = in[i] == '\\' ? '/' : in[i];
    out[i] = '\0';
}

/* Strips the line ending and surrounding white space in place. */
static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s))
        s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return s;
}

/* Reads the file into lines (without their endings); returns the count, -1 when it is missing. */
static int read_lines(const char *file, char lines[][LINE_LEN])
{
    char path[4096];
    FILE *f;
    int n = 0;
    unix_path(file, path, sizeof path);
    f = fopen(path, "r");
    if (!f)
        return -1;
    while (n < MAX_LINES && fgets(lines[n], LINE_LEN, f)) {
        lines[n][strcspn(lines[n], "\r\n")] = '\0';
        n++;
    }
    fclose(f);
    return n;
}

/* 1 when the line is the header of the section; 0 for another header; -1 for no header. */
static int is_section(const char *line, const char *section)
{
    char buf[LINE_LEN], *s;
    strcpy(buf, line);
    s = trim(buf);
    if (*s != '[')
        return -1;
    s[strcspn(s, "]")] = '\0';
    return strcasecmp(trim(s + 1), section) == 0;
}

/* The value when the line is "key=value" for this key, else NULL; buf holds the copy. */
static char *key_value(const char *line, const char *key, char *buf)
{
    char *eq;
    strcpy(buf, line);
    eq = strchr(buf, '=');
    if (!eq)
        return NULL;
    *eq = '\0';
    return strcasecmp(trim(buf), key) == 0 ? trim(eq + 1) : NULL;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *file)
{
    static char lines[MAX_LINES][LINE_LEN];
    char buf[LINE_LEN];
    const char *value = def ? def : "";
    int n = read_lines(file, lines), i, in_section = 0, len;
    for (i = 0; i < n; i++) {
        int header = is_section(lines[i], section);
        char *v;
        if (header >= 0)
            in_section = header;
        else if (in_section && (v = key_value(lines[i], key, buf)) != NULL) {
            value = v;
            break;
        }
    }
    if (size <= 0)
        return 0;
    len = (int)strlen(value);
    if (len > size - 1)
        len = size - 1;
    memcpy(buffer, value, len);
    buffer[len] = '\0';
    return len;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    static char lines[MAX_LINES][LINE_LEN];
    char buf[LINE_LEN], path[4096];
    int n = read_lines(file, lines), i, in_section = 0, found = -1, insert_at = -1;
    const char *v = value ? value : "";
    FILE *f;
    if (n < 0)
        n = 0;
    for (i = 0; i < n; i++) {
        int header = is_section(lines[i], section);
        if (header >= 0) {
            in_section = header;
            if (header)
                insert_at = i + 1;
        } else if (in_section) {
            if (key_value(lines[i], key, buf)) {
                found = i;
                break;
            }
            if (*trim(strcpy(buf, lines[i])))
                insert_at = i + 1;
        }
    }
    unix_path(file, path, sizeof path);
    f = fopen(path, "w");
    if (!f)
        return 0;
    for (i = 0; i < n; i++) {
        if (found < 0 && i == insert_at)
            fprintf(f, "%s=%s\r\n", key, v);
        if (i == found)
            fprintf(f, "%s=%s\r\n", key, v);
        else
            fprintf(f, "%s\r\n", lines[i]);
    }
    if (found < 0 && insert_at == n)
        fprintf(f, "%s=%s\r\n", key, v);
    if (found < 0 && insert_at < 0)
        fprintf(f, "[%s]\r\n%s=%s\r\n", section, key, v);
    return fclose(f) == 0;
}
