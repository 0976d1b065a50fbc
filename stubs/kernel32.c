/* Stand-in for the two INI functions of the Windows DLL Kernel32 that ModuleIni declares, so
   that .conf files can be read and written off Windows. Mono loads it as libKernel32.so from the
   exe's folder; the build makes it with gcc. Strings arrive as UTF-8. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* Blanks around a name or a value are not part of it. */
static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s)) s++;
    end = s + strlen(s);
    while (end > s && isspace((unsigned char)end[-1])) end--;
    *end = '\0';
    return s;
}

/* A "[name]" line gives the name, anything else NULL. */
static char *section_of(char *line)
{
    char *s = trim(line), *close;
    if (*s != '[' || !(close = strchr(s, ']'))) return NULL;
    *close = '\0';
    return trim(s + 1);
}

/* A "key=value" line gives the key and sets *value, anything else NULL. */
static char *key_of(char *line, char **value)
{
    char *eq = strchr(line, '=');
    if (!eq) return NULL;
    *eq = '\0';
    *value = trim(eq + 1);
    return trim(line);
}

/* Reads the whole file; NULL when it can't be read. */
static char *read_all(const char *path, long *size)
{
    FILE *f = fopen(path, "rb");
    char *text;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    *size = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = malloc(*size + 1);
    *size = (long)fread(text, 1, *size, f);
    text[*size] = '\0';
    fclose(f);
    return text;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *file)
{
    long length;
    char *text = read_all(file, &length), *line, *next, *name, *value, *found = NULL;
    int in_section = 0, n, chars = 0, i;
    const char *result = def ? def : "";
    for (line = text; line && *line; line = next) {
        next = line + strcspn(line, "\n");
        if (*next) *next++ = '\0';
        if ((name = section_of(line))) in_section = strcasecmp(name, section) == 0;
        else if (in_section && (name = key_of(line, &value)) && strcasecmp(name, key) == 0) {
            n = (int)strlen(value);
            if (n >= 2 && value[0] == '"' && value[n - 1] == '"') {
                value[n - 1] = '\0';
                value++;
            }
            found = value;
            break;
        }
    }
    if (found) result = found;
    n = (int)strlen(result);
    if (size <= 0) n = 0;
    else if (n > size - 1) n = size - 1;
    memcpy(buffer, result, n);
    if (size > 0) buffer[n] = '\0';
    /* The caller counts characters, so UTF-8 continuation bytes don't count. */
    for (i = 0; i < n; i++)
        if (((unsigned char)buffer[i] & 0xC0) != 0x80) chars++;
    free(text);
    return chars;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    long length = 0, start = -1, end = -1, insert = -1;
    char *text = read_all(file, &length), *copy, *line, *next, *name, *rest;
    int in_section = 0;
    FILE *f;
    if (!text) text = calloc(1, 1), length = 0;
    /* Finds the key's line, or else the end of the section's last non-blank line. */
    copy = strdup(text);
    for (line = copy; *line; line = next) {
        next = line + strcspn(line, "\n");
        if (*next) *next++ = '\0';
        if ((name = section_of(line))) in_section = strcasecmp(name, section) == 0;
        else if (in_section) {
            if (*trim(line)) insert = next - copy;
            if ((name = key_of(line, &rest)) && strcasecmp(name, key) == 0) {
                start = line - copy;
                end = next - copy;
                break;
            }
            continue;
        }
        if (in_section) insert = next - copy;
    }
    free(copy);
    f = fopen(file, "wb");
    if (!f) {
        free(text);
        return 0;
    }
    if (start >= 0) {
        fwrite(text, 1, start, f);
        fprintf(f, "%s=%s\n", key, value);
        fputs(text + end, f);
    } else if (insert >= 0) {
        fwrite(text, 1, insert, f);
        if (insert > 0 && text[insert - 1] != '\n') fputc('\n', f);
        fprintf(f, "%s=%s\n", key, value);
        fputs(text + insert, f);
    } else {
        fputs(text, f);
        if (length > 0 && text[length - 1] != '\n') fputc('\n', f);
        fprintf(f, "[%s]\n%s=%s\n", section, key, value);
    }
    free(text);
    return fclose(f) == 0;
}
