/* Stand-in for the Windows API functions that Module1 declares from kernel32 and user32:
   GetPrivateProfileStringA and WritePrivateProfileStringA read and write INI files, and
   WinHelpA stands for the help viewer, which this machine lacks. App.config maps "kernel32"
   and "user32" to this library for Mono. A backslash in a path is taken as the separator. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static void unix_path(const char *name, char *path, size_t size)
{
    snprintf(path, size, "%s", name);
    for (char *p = path; *p; p++)
        if (*p == '\\')
            *p = '/';
}

static char *trim(char *text)
{
    while (*text == ' ' || *text == '\t')
        text++;
    char *end = text + strlen(text);
    while (end > text && strchr(" \t\r\n", end[-1]))
        *--end = '\0';
    return text;
}

/* Returns the section name when the line is "[section]", else NULL. */
static char *section_of(char *line)
{
    char *text = trim(line);
    char *close = strchr(text, ']');
    if (*text != '[' || close == NULL)
        return NULL;
    *close = '\0';
    return trim(text + 1);
}

/* Returns the value when the line is "key=value" for this key, else NULL. */
static char *value_of(char *line, const char *key)
{
    char *equals = strchr(line, '=');
    if (equals == NULL)
        return NULL;
    *equals = '\0';
    if (strcasecmp(trim(line), key) != 0)
        return NULL;
    return trim(equals + 1);
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *fallback,
                             char *buffer, int size, const char *file)
{
    char path[4096], line[1024];
    const char *found = fallback;
    int in_section = 0;
    unix_path(file, path, sizeof path);
    FILE *ini = fopen(path, "r");
    while (ini != NULL && found == fallback && fgets(line, sizeof line, ini) != NULL) {
        char copy[1024], *name, *value;
        strcpy(copy, line);
        if ((name = section_of(copy)) != NULL)
            in_section = strcasecmp(name, section) == 0;
        else if (in_section && (value = value_of(line, key)) != NULL)
            found = value;
    }
    snprintf(buffer, size, "%s", found);
    if (ini != NULL)
        fclose(ini);
    return (int)strlen(buffer);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *file)
{
    char path[4096], line[1024], copy[1024], *name;
    char *text = NULL;
    size_t length = 0;
    int in_section = 0, section_seen = 0, written = 0;
    unix_path(file, path, sizeof path);
    FILE *ini = fopen(path, "r");
    FILE *out = open_memstream(&text, &length);
    while (ini != NULL && fgets(line, sizeof line, ini) != NULL) {
        strcpy(copy, line);
        if ((name = section_of(copy)) != NULL) {
            if (in_section && !written)
                written = fprintf(out, "%s=%s\n", key, value);
            in_section = strcasecmp(name, section) == 0;
            section_seen |= in_section;
        } else if (in_section && !written && value_of(copy, key) != NULL) {
            written = fprintf(out, "%s=%s\n", key, value);
            continue;
        }
        fputs(line, out);
        if (line[strlen(line) - 1] != '\n')
            fputc('\n', out);
    }
    if (!section_seen)
        fprintf(out, "[%s]\n", section);
    if (!written)
        fprintf(out, "%s=%s\n", key, value);
    fclose(out);
    if (ini != NULL)
        fclose(ini);
    ini = fopen(path, "w");
    if (ini == NULL) {
        free(text);
        return 0;
    }
    fputs(text, ini);
    free(text);
    return fclose(ini) == 0;
}

int WinHelpA(int window, const char *file, int command, const char *data)
{
    return 1;
}
