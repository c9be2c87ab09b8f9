/*
 * Stand-in for the two kernel32 INI calls that OplSettings declares (Windows DLLs are not to be had here).
 * Built into libkernel32.so beside every program and test assembly, where DllImport("kernel32") finds it.
 * It does the real work on a plain INI file: [SECTION] lines and key=value lines.
 * Mono hands Visual Basic's Declare strings to native code as UTF-8 char* and copies the buffer back,
 * so plain char* is taken here. The file name comes with '\' separators, as on Windows.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *name)
{
    char *path = strdup(name), *p;
    for (p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
    return path;
}

static char *read_all(const char *path)
{
    FILE *f = fopen(path, "rb");
    long size;
    char *text;
    if (!f)
        return NULL;
    fseek(f, 0, SEEK_END);
    size = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = malloc(size + 1);
    size = (long)fread(text, 1, size, f);
    text[size] = '\0';
    fclose(f);
    return text;
}

static void trim(char **start, char **end)
{
    while (*start < *end && (**start == ' ' || **start == '\t'))
        (*start)++;
    while (*end > *start && ((*end)[-1] == ' ' || (*end)[-1] == '\t' || (*end)[-1] == '\r'))
        (*end)--;
}

static int same(const char *a, const char *a_end, const char *b)
{
    size_t n = (size_t)(a_end - a);
    return n == strlen(b) && strncasecmp(a, b, n) == 0;
}

/* Finds key in section. Sets the value span, the end of the section (where a new key goes) and
 * whether the section exists; returns the start of the key's line, or NULL. */
static char *find_key(char *text, const char *section, const char *key,
                      char **value, char **value_end, char **section_end, int *has_section)
{
    char *line = text, *found = NULL;
    int in_section = 0;
    *has_section = 0;
    *section_end = text + strlen(text);
    while (*line) {
        char *eol = strchr(line, '\n');
        char *next = eol ? eol + 1 : line + strlen(line);
        char *start = line, *end = eol ? eol : next;
        trim(&start, &end);
        if (start < end && *start == '[') {
            if (in_section) {
                *section_end = line;
                return found;
            }
            if (end[-1] == ']' && same(start + 1, end - 1, section))
                in_section = *has_section = 1;
        } else if (in_section && !found) {
            char *eq = memchr(start, '=', (size_t)(end - start));
            if (eq) {
                char *k = start, *k_end = eq, *v = eq + 1, *v_end = end;
                trim(&k, &k_end);
                trim(&v, &v_end);
                if (same(k, k_end, key)) {
                    found = line;
                    *value = v;
                    *value_end = v_end;
                }
            }
        }
        line = next;
    }
    return found;
}

int GetPrivateProfileStringW(const char *section, const char *key, const char *deflt,
                             char *buffer, int size, const char *filename)
{
    char *path = unix_path(filename), *text = read_all(path);
    const char *result = deflt ? deflt : "";
    size_t length = strlen(result);
    char *value, *value_end, *section_end;
    int has_section, copied;
    if (text && find_key(text, section, key, &value, &value_end, &section_end, &has_section)) {
        result = value;
        length = (size_t)(value_end - value);
    }
    if (size <= 0) {
        copied = 0;
    } else {
        copied = length < (size_t)size ? (int)length : size - 1;
        memcpy(buffer, result, (size_t)copied);
        buffer[copied] = '\0';
    }
    free(text);
    free(path);
    return copied;
}

int WritePrivateProfileStringW(const char *section, const char *key, const char *string,
                               const char *filename)
{
    char *path = unix_path(filename), *text = read_all(path);
    char *value, *value_end, *section_end, *line;
    int has_section;
    FILE *f;
    if (!text)
        text = strdup("");
    line = find_key(text, section, key, &value, &value_end, &section_end, &has_section);
    f = fopen(path, "wb");
    if (!f) {
        free(text);
        free(path);
        return 0;
    }
    if (line) {
        char *eol = strchr(line, '\n');
        fwrite(text, 1, (size_t)(line - text), f);
        fprintf(f, "%s=%s\n", key, string);
        if (eol)
            fputs(eol + 1, f);
    } else if (has_section) {
        fwrite(text, 1, (size_t)(section_end - text), f);
        if (section_end > text && section_end[-1] != '\n')
            fputc('\n', f);
        fprintf(f, "%s=%s\n", key, string);
        fputs(section_end, f);
    } else {
        fputs(text, f);
        if (*text && text[strlen(text) - 1] != '\n')
            fputc('\n', f);
        fprintf(f, "[%s]\n%s=%s\n", section, key, string);
    }
    fclose(f);
    free(text);
    free(path);
    return 1;
}
