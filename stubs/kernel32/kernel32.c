/* Stand-in for KERNEL32's GetPrivateProfileStringA and WritePrivateProfileStringA: reads and writes
   "[section]" and "key=value" lines of an INI file, names matched without regard to case. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* One line of an INI text, blanks trimmed: a section header's name, or a key and its value. */
struct line {
    const char *name, *value;
    size_t name_length, value_length;
    int header;
};

/* A backslash in a file name is a path separator, as on Windows. */
static FILE *open_ini(const char *name, const char *mode) {
    char *path = strdup(name);
    for (char *c = path; *c; c++)
        if (*c == '\\') *c = '/';
    FILE *file = fopen(path, mode);
    free(path);
    return file;
}

/* The whole file, or an empty string where there is none. */
static char *read_all(const char *name) {
    char *text = calloc(1, 1), block[4096];
    size_t length = 0, got;
    FILE *file = open_ini(name, "rb");
    if (!file) return text;
    while ((got = fread(block, 1, sizeof block, file)) > 0) {
        text = realloc(text, length + got + 1);
        memcpy(text + length, block, got);
        text[length += got] = 0;
    }
    fclose(file);
    return text;
}

static size_t trim(const char **begin, const char *end) {
    while (*begin < end && isspace((unsigned char)**begin)) (*begin)++;
    while (end > *begin && isspace((unsigned char)end[-1])) end--;
    return end - *begin;
}

/* Reads the line that starts at text; returns where the next one starts. */
static const char *parse(const char *text, struct line *line) {
    const char *end = strchr(text, '\n'), *close, *equals;
    if (!end) end = text + strlen(text);
    line->name = text;
    line->name_length = trim(&line->name, end);
    line->value = NULL;
    close = memchr(line->name, ']', line->name_length);
    line->header = line->name_length && line->name[0] == '[' && close;
    if (line->header) {
        line->name++;
        line->name_length = close - line->name;
    } else if ((equals = memchr(line->name, '=', line->name_length))) {
        line->value = equals + 1;
        line->value_length = trim(&line->value, end);
        line->name_length = trim(&line->name, equals);
    }
    return *end ? end + 1 : end;
}

static int put(FILE *file, const char *key, const char *value) {
    fprintf(file, "%s=%s\n", key, value);
    return 1;
}

static int same(const char *a, size_t length, const char *name) {
    return strlen(name) == length && strncasecmp(a, name, length) == 0;
}

/* Copies the key's value, or the default where the file, section or key is missing, into the
   buffer, cut to size - 1 characters and NUL-terminated; returns its length. */
unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *fallback,
                                      char *buffer, unsigned int size, const char *file_name) {
    char *text = read_all(file_name);
    const char *value = fallback ? fallback : "";
    size_t length = strlen(value);
    struct line line;
    int in_section = 0;
    for (const char *at = text; *at; ) {
        at = parse(at, &line);
        if (line.header) in_section = same(line.name, line.name_length, section);
        else if (in_section && line.value && same(line.name, line.name_length, key)) {
            value = line.value;
            length = line.value_length;
            break;
        }
    }
    if (size == 0) length = 0;
    else if (length > size - 1) length = size - 1;
    memcpy(buffer, value, length);
    if (size) buffer[length] = 0;
    free(text);
    return length;
}

/* Replaces the key's value, or adds the key at the end of its section, and the section at the end
   of the file where it is missing; creates the file where there is none. */
int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file_name) {
    char *text = read_all(file_name);
    FILE *file = open_ini(file_name, "wb");
    struct line line;
    int in_section = 0, done = 0;
    if (!file) {
        free(text);
        return 0;
    }
    for (const char *at = text, *next; *at; at = next) {
        next = parse(at, &line);
        if (line.header && in_section && !done) done = put(file, key, value);
        if (line.header) in_section = same(line.name, line.name_length, section);
        else if (in_section && !done && line.value && same(line.name, line.name_length, key)) {
            done = put(file, key, value);
            continue;
        }
        fwrite(at, 1, next - at, file);
    }
    if (!done) {
        if (*text && text[strlen(text) - 1] != '\n') fputc('\n', file);
        if (!in_section) fprintf(file, "[%s]\n", section);
        put(file, key, value);
    }
    free(text);
    return fclose(file) == 0;
}
