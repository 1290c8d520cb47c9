/*
 * Stand-in for the nixie-tube clock on a serial port. It opens a pseudo-terminal, links its slave
 * side at the path it is given (e.g. /dev/ttyUSB0, which Mono then lists as a serial port), reads
 * each line the program sends, checks that it is a $GPRMC sentence with a correct XOR checksum and
 * prints the UTC date and time the clock would show, or why it refused the line.
 * Build: gcc -o stubs/nixieclock stubs/nixieclock.c      Run: stubs/nixieclock /dev/ttyUSB0
 */
#define _XOPEN_SOURCE 600
#define _DEFAULT_SOURCE
#include <fcntl.h>
#include <signal.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <termios.h>
#include <unistd.h>

static const char *link_path;

static void remove_link(int sig)
{
    unlink(link_path);
    _exit(sig == 0 ? 0 : 128 + sig);
}

/* Returns the n-th comma-separated field (0 = "$GPRMC") of sentence, or "" when missing. */
static const char *field(const char *sentence, int n, char *out, size_t size)
{
    const char *p = sentence;
    while (n-- > 0 && (p = strchr(p, ',')) != NULL) p++;
    if (p == NULL) p = "";
    size_t len = strcspn(p, ",*");
    snprintf(out, size, "%.*s", (int)(len < size ? len : size - 1), p);
    return out;
}

static void show(const char *line)
{
    const char *star = strrchr(line, '*');
    char time[16], status[4], date[16];
    unsigned sum = 0;

    if (strncmp(line, "$GPRMC,", 7) != 0 || star == NULL) {
        printf("nixie clock: refused \"%s\": not a $GPRMC sentence\n", line);
        return;
    }
    for (const char *p = line + 1; p < star; p++) sum ^= (unsigned char)*p;
    if (star[1] == '\0' || strtoul(star + 1, NULL, 16) != sum) {
        printf("nixie clock: refused \"%s\": checksum should be %X\n", line, sum);
        return;
    }
    field(line, 1, time, sizeof time);
    field(line, 2, status, sizeof status);
    field(line, 9, date, sizeof date);
    if (strlen(time) < 6 || strlen(date) != 6 || strcmp(status, "A") != 0) {
        printf("nixie clock: refused \"%s\": no valid time and date\n", line);
        return;
    }
    printf("nixie clock: 20%.2s/%.2s/%.2s %.2s:%.2s:%.2s UTC\n", date + 4, date + 2, date, time, time + 2, time + 4);
}

int main(int argc, char **argv)
{
    struct termios tio;
    char line[256], c;
    size_t len = 0;

    if (argc != 2) {
        fprintf(stderr, "usage: %s LINK\n", argv[0]);
        return 2;
    }
    link_path = argv[1];
    int master = posix_openpt(O_RDWR | O_NOCTTY);
    if (master < 0 || grantpt(master) < 0 || unlockpt(master) < 0) {
        perror("posix_openpt");
        return 1;
    }
    /* Holding the slave open keeps the master readable between the program's opens and closes. */
    int slave = open(ptsname(master), O_RDWR | O_NOCTTY);
    if (slave < 0 || tcgetattr(slave, &tio) < 0) {
        perror(ptsname(master));
        return 1;
    }
    cfmakeraw(&tio);
    tcsetattr(slave, TCSANOW, &tio);
    unlink(link_path);
    if (symlink(ptsname(master), link_path) < 0) {
        perror(link_path);
        return 1;
    }
    signal(SIGINT, remove_link);
    signal(SIGTERM, remove_link);
    setvbuf(stdout, NULL, _IOLBF, 0);
    printf("nixie clock: listening on %s (%s)\n", link_path, ptsname(master));

    while (read(master, &c, 1) == 1) {
        if (c == '\n') {
            while (len > 0 && line[len - 1] == '\r') len--;
            line[len] = '\0';
            if (len > 0) show(line);
            len = 0;
        } else if (len < sizeof line - 1) {
            line[len++] = c;
        }
    }
    remove_link(0);
    return 0;
}
