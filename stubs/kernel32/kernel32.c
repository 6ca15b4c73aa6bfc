/*
 * Stand-in for the two profile functions of Windows' kernel32 that clsINIFile calls,
 * GetPrivateProfileStringA and WritePrivateProfileStringA, built into libkernel32.so so that
 * Mono finds it for "kernel32". It reads and writes the named INI file for real. Section and key
 * names match in any case of letters; spaces around names and values are dropped. A null key
 * name lists the section's keys (Get) or deletes the section (Write); a null value deletes the
 * key. A write that fails returns 0.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

/* Where the section and the key stand in the file; -1 where they are missing. */
struct place {
    long section_start, section_end; /* the header line through the line before the next header */
    long insert_at;                  /* just past the section's last line that is not blank */
    long key_start, key_end;         /* the key's line, through its line end */
    long value_start, value_end;     /* the key's value, trimmed */
};

/* The whole file in memory, or an empty buffer where it is missing. */
static char *read_file(const char *filename, long *length)
{
    FILE *f = fopen(filename, "rb");
    char *data;
    *length = 0;
    if (f == NULL)
        return calloc(1, 1);
    fseek(f, 0, SEEK_END);
    *length = ftell(f);
    fseek(f, 0, SEEK_SET);
    data = malloc(*length + 1);
    *length = (long)fread(data, 1, *length, f);
    data[*length] = '\0';
    fclose(f);
    return data;
}

/* Narrows [*start, *end) to leave out the spaces around it. */
static void trim(const char *data, long *start, long *end)
{
    while (*start < *end && isspace((unsigned char)data[*start]))
        (*start)++;
    while (*end > *start && isspace((unsigned char)data[*end - 1]))
        (*end)--;
}

/* Whether data[start, end) is name, in any case of letters and with spaces around name dropped. */
static int same_name(const char *data, long start, long end, const char *name)
{
    long name_start = 0, name_end = (long)strlen(name);
    trim(name, &name_start, &name_end);
    return end - start == name_end - name_start &&
           strncasecmp(data + start, name + name_start, end - start) == 0;
}

/*
 * The line at pos: [*start, *stop) is its text, trimmed, and the return value where the next
 * line begins. *equals is the position of its '=' where it holds a key, else -1.
 */
static long read_line(const char *data, long length, long pos, long *start, long *stop, long *equals)
{
    const char *newline = memchr(data + pos, '\n', length - pos);
    const char *sign;
    long end = newline ? newline - data : length;
    *start = pos;
    *stop = end;
    trim(data, start, stop);
    sign = memchr(data + *start, '=', *stop - *start);
    *equals = (sign != NULL && data[*start] != '[') ? sign - data : -1;
    return newline ? end + 1 : length;
}

static void find(const char *data, long length, const char *section, const char *key, struct place *p)
{
    long pos = 0, next, start, stop, equals, key_end;
    p->section_start = p->section_end = p->insert_at = p->key_start = -1;
    for (; pos < length; pos = next) {
        next = read_line(data, length, pos, &start, &stop, &equals);
        if (start < stop && data[start] == '[') {
            long name_start = start + 1, name_end = stop;
            if (p->section_start >= 0) {
                p->section_end = pos;
                return;
            }
            if (data[name_end - 1] == ']')
                name_end--;
            trim(data, &name_start, &name_end);
            if (same_name(data, name_start, name_end, section)) {
                p->section_start = pos;
                p->insert_at = next;
            }
        } else if (p->section_start >= 0 && start < stop) {
            p->insert_at = next;
            key_end = equals;
            trim(data, &start, &key_end);
            if (equals >= 0 && key != NULL && p->key_start < 0 && same_name(data, start, key_end, key)) {
                p->key_start = pos;
                p->key_end = next;
                p->value_start = equals + 1;
                p->value_end = stop;
                trim(data, &p->value_start, &p->value_end);
            }
        }
    }
    if (p->section_start >= 0)
        p->section_end = length;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                             char *buffer, int size, const char *filename)
{
    long length, count, pos, next, start, stop, equals;
    char *data = read_file(filename, &length);
    const char *value = def ? def : "";
    struct place p;
    find(data, length, section, key, &p);
    if (key == NULL) {
        /* Each key name ends in a null, and one more null ends the list; the count leaves it out. */
        count = 0;
        for (pos = p.section_start; pos >= 0 && pos < p.section_end && count < size - 1; pos = next) {
            next = read_line(data, length, pos, &start, &stop, &equals);
            if (equals < 0)
                continue;
            trim(data, &start, &equals);
            for (; start < equals && count < size - 2; start++)
                buffer[count++] = data[start];
            buffer[count++] = '\0';
        }
        if (size > 0)
            buffer[count] = '\0';
        free(data);
        return (int)count;
    }
    count = (long)strlen(value);
    if (p.key_start >= 0) {
        value = data + p.value_start;
        count = p.value_end - p.value_start;
    }
    if (count > size - 1)
        count = size > 0 ? size - 1 : 0;
    if (size > 0) {
        memcpy(buffer, value, count);
        buffer[count] = '\0';
    }
    free(data);
    return (int)count;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                               const char *filename)
{
    long length, cut_from, keep_from;
    char *data = read_file(filename, &length);
    FILE *f;
    int written, deleting = key == NULL || value == NULL;
    struct place p;
    find(data, length, section, key, &p);
    if (deleting) {
        /* Deletes the section, or the key's line; a missing one leaves the file as it was. */
        cut_from = key == NULL ? p.section_start : p.key_start;
        keep_from = key == NULL ? p.section_end : p.key_end;
        if (cut_from < 0) {
            free(data);
            return 1;
        }
    } else if (p.key_start >= 0) {
        cut_from = p.value_start;
        keep_from = p.value_end;
    } else {
        cut_from = keep_from = p.insert_at >= 0 ? p.insert_at : length;
    }
    f = fopen(filename, "wb");
    if (f == NULL) {
        free(data);
        return 0;
    }
    fwrite(data, 1, cut_from, f);
    if (!deleting && p.key_start >= 0) {
        fputs(value, f);
    } else if (!deleting) {
        if (cut_from > 0 && data[cut_from - 1] != '\n')
            fputc('\n', f);
        if (p.section_start < 0)
            fprintf(f, "[%s]\n", section);
        fprintf(f, "%s=%s\n", key, value);
    }
    fwrite(data + keep_from, 1, length - keep_from, f);
    written = fclose(f) == 0;
    free(data);
    return written;
}
