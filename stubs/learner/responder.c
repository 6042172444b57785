/* Stands in for the IR Learner device: answers its serial protocol on a pty.
   Frames both ways: F2, ID byte, F3, command, F4, data, F5 F5.
   TIRLLIR -> RIRLLIR START, then SIGNAL; TIRLRIR -> RIRLLIR IRCODE:<capture>, then END;
   any other command (TIRLSND) -> its reply command (R + the rest) echoing the data.
   Usage: responder PTY CAPTUREFILE (capture: 4 hex digits carrier divisor, then level/count pairs). */
#include <ctype.h>
#include <fcntl.h>
#include <stdio.h>
#include <string.h>
#include <termios.h>
#include <unistd.h>

static int fd;

static void reply(unsigned char id, const char *cmd, const char *data)
{
    unsigned char f[70000];
    size_t n = 0;
    f[n++] = 0xF2; f[n++] = id; f[n++] = 0xF3;
    memcpy(f + n, cmd, strlen(cmd)); n += strlen(cmd);
    f[n++] = 0xF4;
    memcpy(f + n, data, strlen(data)); n += strlen(data);
    f[n++] = 0xF5; f[n++] = 0xF5;
    write(fd, f, n);
    printf("-> %s %s\n", cmd, data);
    fflush(stdout);
}

int main(int argc, char **argv)
{
    static char code[65536] = "IRCODE:";
    static unsigned char buf[65536];
    size_t len = 0, k = 7;
    int c;
    if (argc < 3) { fprintf(stderr, "usage: %s PTY CAPTUREFILE\n", argv[0]); return 2; }
    FILE *cap = fopen(argv[2], "r");
    if (!cap) { perror(argv[2]); return 1; }
    while ((c = fgetc(cap)) != EOF && k < sizeof code - 1)
        if (isxdigit(c)) code[k++] = toupper(c);
    fclose(cap);
    fd = open(argv[1], O_RDWR | O_NOCTTY);
    if (fd < 0) { perror(argv[1]); return 1; }
    struct termios t;
    tcgetattr(fd, &t);
    cfmakeraw(&t);
    tcsetattr(fd, TCSANOW, &t);
    for (;;) {
        ssize_t r = read(fd, buf + len, sizeof buf - len);
        if (r <= 0) return 0;
        len += r;
        /* Handles every complete frame in the buffer and keeps a partial one for the next read. */
        for (;;) {
            unsigned char *s = memchr(buf, 0xF2, len), *c4, *e;
            if (!s) { len = 0; break; }
            len -= s - buf;
            memmove(buf, s, len);
            if (len < 3 || !(c4 = memchr(buf + 3, 0xF4, len - 3))) break;
            for (e = c4 + 1; e + 1 < buf + len && !(e[0] == 0xF5 && e[1] == 0xF5); e++);
            if (e + 1 >= buf + len) break;
            char cmd[256] = "", data[65536] = "";
            snprintf(cmd, sizeof cmd, "%.*s", (int)(c4 - buf - 3), (char *)buf + 3);
            snprintf(data, sizeof data, "%.*s", (int)(e - c4 - 1), (char *)c4 + 1);
            unsigned char id = buf[1];
            printf("<- %s %s\n", cmd, data);
            if (strcmp(cmd, "TIRLLIR") == 0) {
                reply(id, "RIRLLIR", "START");
                usleep(300000);
                reply(id, "RIRLLIR", "SIGNAL");
            } else if (strcmp(cmd, "TIRLRIR") == 0) {
                reply(id, "RIRLLIR", code);
                reply(id, "RIRLLIR", "END");
            } else {
                cmd[0] = 'R';
                reply(id, cmd, data);
            }
            len -= e + 2 - buf;
            memmove(buf, e + 2, len);
        }
    }
}
