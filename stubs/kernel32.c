/* Stand-in for Windows' kernel32 GetPrivateProfileStringA and WritePrivateProfileStringA,
   which brilanor_module declares: a native library loaded with LD_PRELOAD (Mono sends every
   kernel32.dll entry to the process's own symbols). It reads and writes the .ini file for real. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* The file's lines, without their line ends. */
static char **read_lines(const char *file, int *count)
{
    char **lines = NULL, *line = NULL;
    size_t cap = 0;
    ssize_t len;
    FILE *f = fopen(file, "r");

    *count = 0;
    if (!f)
        return NULL;
    while ((len = getline(&line, &cap, f)) >= 0) {
        while (len > 0 && (line[len - 1] == '\n' || line[len - 1] == '\r'))
            line[--len] = '\0';
        lines = realloc(lines, (*count + 1) * sizeof *lines);
        lines[(*count)++] = strdup(line);
    }
    free(line);
    fclose(f);
    return lines;
}

/* Trims spaces around s in place and returns its first character. */
static char *trim(char *s)
{
    char *end = s + strlen(s);

    while (isspace((unsigned char)*s))
        s++;
    while (end > s && isspace((unsigned char)end[-1]))
        *--end = '\0';
    return s;
}

/* The section's name when the line is a section header, else NULL; "name" is a copy to free. */
static char *section_of(const char *line, char **name)
{
    char *copy = strdup(line), *s = trim(copy), *close;

    if (*s == '[' && (close = strchr(s, ']'))) {
        *close = '\0';
        *name = copy;
        return trim(s + 1);
    }
    free(copy);
    return NULL;
}

/* Whether the line is key=value with the given key; its value goes to "value" (a copy to free). */
static int is_key(const char *line, const char *key, char **value)
{
    char *copy = strdup(line), *eq = strchr(copy, '=');

    if (eq) {
        *eq = '\0';
        if (strcasecmp(trim(copy), key) == 0) {
            if (value)
                *value = strdup(trim(eq + 1));
            free(copy);
            return 1;
        }
    }
    free(copy);
    return 0;
}

static void free_lines(char **lines, int count)
{
    for (int i = 0; i < count; i++)
        free(lines[i]);
    free(lines);
}

unsigned int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                                      char *buf, unsigned int size, const char *file)
{
    int count, in_section = 0;
    char **lines = read_lines(file, &count), *found = NULL, *name, *sect;
    const char *result = def ? def : "";
    size_t n;

    for (int i = 0; i < count && !found && app && key; i++) {
        if ((sect = section_of(lines[i], &name))) {
            in_section = strcasecmp(sect, app) == 0;
            free(name);
        } else if (in_section) {
            is_key(lines[i], key, &found);
        }
    }
    if (found)
        result = found;
    if (size == 0) {
        n = 0;
    } else {
        n = strlen(result);
        if (n > size - 1)
            n = size - 1;
        memcpy(buf, result, n);
        buf[n] = '\0';
    }
    free(found);
    free_lines(lines, count);
    return n;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value,
                               const char *file)
{
    int count, in_section = 0, seen = 0, done = 0, last = -1;
    char **lines = read_lines(file, &count), *name, *sect;
    FILE *f;

    if (!app)
        return 0;
    /* Marks the lines to drop with NULL; "last" is the last entry of the section. */
    for (int i = 0; i < count; i++) {
        if ((sect = section_of(lines[i], &name))) {
            in_section = strcasecmp(sect, app) == 0;
            free(name);
            if (in_section) {
                seen = 1;
                last = i;
            }
            if (in_section && !key) {
                free(lines[i]);
                lines[i] = NULL;
            }
        } else if (in_section) {
            if (!key) {
                free(lines[i]);
                lines[i] = NULL;
            } else if (!done && is_key(lines[i], key, NULL)) {
                free(lines[i]);
                lines[i] = NULL;
                if (value) {
                    lines[i] = malloc(strlen(key) + strlen(value) + 2);
                    sprintf(lines[i], "%s=%s", key, value);
                }
                done = 1;
            } else if (lines[i][strspn(lines[i], " \t")] != '\0') {
                last = i;
            }
        }
    }
    if (!(f = fopen(file, "w"))) {
        free_lines(lines, count);
        return 0;
    }
    for (int i = 0; i < count; i++) {
        if (lines[i])
            fprintf(f, "%s\r\n", lines[i]);
        if (i == last && key && value && !done) {
            fprintf(f, "%s=%s\r\n", key, value);
            done = 1;
        }
    }
    if (key && value && !done) {
        if (!seen)
            fprintf(f, "[%s]\r\n", app);
        fprintf(f, "%s=%s\r\n", key, value);
    }
    fclose(f);
    free_lines(lines, count);
    return 1;
}
