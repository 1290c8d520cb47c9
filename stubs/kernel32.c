/*
 * Stand-in for Windows' kernel32 under Mono: the three functions NCNS declares with Lib "kernel32".
 * Mono finds it as libkernel32.so through LD_LIBRARY_PATH.
 * - GetPrivateProfileSectionW / WritePrivateProfileSectionW read and write a real INI file.
 * - SetLocalTime leaves this machine's clock alone and writes the time it was asked for on stderr.
 *   As Windows refuses it without the right to change the time, it refuses anyone but root.
 * Mono hands the section name and path over as UTF-8 C strings (the path with Windows '\'), and
 * the section block to write as UTF-16, because that parameter is marked LPWStr.
 * Build: gcc -shared -fPIC -o stubs/libkernel32.so stubs/kernel32.c
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <stdint.h>
#include <errno.h>
#include <unistd.h>

typedef struct {
    int16_t year, month, dayOfWeek, day, hour, minute, second, milliseconds;
} SYSTEMTIME;

/* The program builds its paths as StartupPath & "\NCNS.ini". */
static char *unix_path(const char *path)
{
    char *p = strdup(path);
    for (char *c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

static void chomp(char *line)
{
    size_t n = strlen(line);
    while (n > 0 && (line[n - 1] == '\n' || line[n - 1] == '\r')) line[--n] = '\0';
}

/* Returns 1 and leaves the section name in name when line is a [section] header. */
static int section_header(const char *line, char *name, size_t size)
{
    const char *end;
    if (line[0] != '[' || (end = strchr(line, ']')) == NULL) return 0;
    snprintf(name, size, "%.*s", (int)(end - line - 1), line + 1);
    return 1;
}

/* Copies the section's key=value lines into buffer, each ended by a NUL, with one more NUL at the
 * end. Returns the characters copied without the last NUL, or size - 2 when the buffer is short. */
int GetPrivateProfileSectionW(const char *section, char *buffer, int size, const char *file)
{
    char *path = unix_path(file);
    FILE *fp = fopen(path, "r");
    char line[1024], name[256];
    int len = 0, inside = 0;

    free(path);
    if (size < 2) return 0;
    if (fp != NULL) {
        while (fgets(line, sizeof line, fp) != NULL) {
            chomp(line);
            if (section_header(line, name, sizeof name)) {
                inside = strcasecmp(name, section) == 0;
                continue;
            }
            if (!inside || line[0] == '\0' || line[0] == ';') continue;
            int n = (int)strlen(line);
            if (len + n + 2 > size) {
                fclose(fp);
                buffer[size - 2] = buffer[size - 1] = '\0';
                return size - 2;
            }
            memcpy(buffer + len, line, n + 1);
            len += n + 1;
        }
        fclose(fp);
    }
    buffer[len] = '\0';
    if (len == 0) buffer[1] = '\0';
    return len;
}

/* Writes one UTF-16 entry (up to its NUL) to fp as UTF-8; returns where the next entry starts. */
static const uint16_t *put_utf16(FILE *fp, const uint16_t *s)
{
    for (; *s; s++) {
        uint32_t c = *s;
        if (c >= 0xD800 && c < 0xDC00 && s[1] >= 0xDC00 && s[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++s - 0xDC00);
        if (c < 0x80) fputc((int)c, fp);
        else if (c < 0x800) fprintf(fp, "%c%c", 0xC0 | (c >> 6), 0x80 | (c & 0x3F));
        else if (c < 0x10000) fprintf(fp, "%c%c%c", 0xE0 | (c >> 12), 0x80 | ((c >> 6) & 0x3F), 0x80 | (c & 0x3F));
        else fprintf(fp, "%c%c%c%c", 0xF0 | (c >> 18), 0x80 | ((c >> 12) & 0x3F), 0x80 | ((c >> 6) & 0x3F), 0x80 | (c & 0x3F));
    }
    return s + 1;
}

static void put_section(FILE *fp, const char *section, const uint16_t *block)
{
    fprintf(fp, "[%s]\n", section);
    while (*block) {
        block = put_utf16(fp, block);
        fputc('\n', fp);
    }
}

/* Replaces the section's lines with the block's NUL-separated entries (ended by two NULs),
 * creating the file or the section when missing and keeping the other sections. */
int WritePrivateProfileSectionW(const char *section, const uint16_t *block, const char *file)
{
    char *path = unix_path(file);
    char *tmp = malloc(strlen(path) + 5);
    FILE *in = fopen(path, "r"), *out;
    char line[1024], name[256];
    int inside = 0, written = 0;

    sprintf(tmp, "%s.tmp", path);
    out = fopen(tmp, "w");
    if (out == NULL) {
        if (in != NULL) fclose(in);
        free(tmp);
        free(path);
        return 0;
    }
    if (in != NULL) {
        while (fgets(line, sizeof line, in) != NULL) {
            chomp(line);
            if (section_header(line, name, sizeof name)) {
                inside = strcasecmp(name, section) == 0;
                if (inside && !written) {
                    put_section(out, section, block);
                    written = 1;
                }
                if (inside) continue;
            }
            if (!inside) fprintf(out, "%s\n", line);
        }
        fclose(in);
    }
    if (!written) put_section(out, section, block);
    int ok = fclose(out) == 0 && rename(tmp, path) == 0;
    free(tmp);
    free(path);
    return ok;
}

int SetLocalTime(const SYSTEMTIME *st)
{
    if (geteuid() != 0) {
        errno = 1314; /* ERROR_PRIVILEGE_NOT_HELD; Mono hands errno to Marshal.GetLastWin32Error */
        return 0;
    }
    fprintf(stderr, "SetLocalTime: %04d/%02d/%02d %02d:%02d:%02d.%03d\n", st->year, st->month, st->day,
            st->hour, st->minute, st->second, st->milliseconds);
    fflush(stderr);
    return 1;
}
