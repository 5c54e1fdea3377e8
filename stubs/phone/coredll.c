/* Stand-in for the phone's native system library CoreDll.dll, built as libCoreDll.so beside the
 * program. The phone is a device this machine lacks; this file answers the calls the program
 * declares in "CoreDll.dll". Keys act on the stand-in phone's state file phone.txt beside this
 * library (see Status.vb); each key, window request and shortcut is reported on standard output
 * and appended to phone.log there. */
#include <errno.h>
#include <libgen.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define IOCTL_HAL_GET_DEVICEID 0x01010054
#define ERROR_NOT_SUPPORTED 50
#define ERROR_INSUFFICIENT_BUFFER 122

/* The folder of this library, as mapped into the process, holds the phone's files. */
static void beside(char *out, size_t size, const char *name)
{
    char line[4400], dir[4096] = ".";
    char *path;
    FILE *maps = fopen("/proc/self/maps", "r");
    while (maps && fgets(line, sizeof line, maps)) {
        path = strchr(line, '/');
        if (path && strstr(path, "/libCoreDll.so")) {
            path[strcspn(path, "\n")] = 0;
            snprintf(dir, sizeof dir, "%s", dirname(path));
            break;
        }
    }
    if (maps)
        fclose(maps);
    snprintf(out, size, "%s/%s", dir, name);
}

static void report(const char *text)
{
    char path[4200];
    FILE *log;
    beside(path, sizeof path, "phone.log");
    printf("phone: %s\n", text);
    fflush(stdout);
    if ((log = fopen(path, "a")) != NULL) {
        fprintf(log, "%s\n", text);
        fclose(log);
    }
}

/* Rewrites name=value in phone.txt, adding the line when it is not there. */
static void set_state(const char *name, const char *value)
{
    char path[4200], temp[4300], line[1024];
    size_t length = strlen(name);
    int found = 0;
    FILE *in, *out;
    beside(path, sizeof path, "phone.txt");
    snprintf(temp, sizeof temp, "%s.new", path);
    if ((out = fopen(temp, "w")) == NULL)
        return;
    if ((in = fopen(path, "r")) != NULL) {
        while (fgets(line, sizeof line, in)) {
            if (strncmp(line, name, length) == 0 && line[length] == '=') {
                fprintf(out, "%s=%s\n", name, value);
                found = 1;
            } else {
                fputs(line, out);
                if (line[strlen(line) - 1] != '\n')
                    fputs("\n", out);
            }
        }
        fclose(in);
    }
    if (!found)
        fprintf(out, "%s=%s\n", name, value);
    fclose(out);
    rename(temp, path);
}

/* The end key (115) ends the current call; the talk key (114) answers it. */
void keybd_event(unsigned char key, unsigned char scan, int flags, int extra)
{
    char text[64];
    int up = flags & 2;
    snprintf(text, sizeof text, "key %d %s", key, up ? "up" : "down");
    report(text);
    if (up)
        return;
    if (key == 115) {
        set_state("incomingcall", "False");
        set_state("talking", "False");
    } else if (key == 114) {
        set_state("incomingcall", "False");
        set_state("talking", "True");
    }
}

int ShowWindow(void *window, int command)
{
    char text[64];
    snprintf(text, sizeof text, "ShowWindow %d", command);
    report(text);
    return 1;
}

/* Writes the shortcut in the phone's "length#target" form; the phone's backslashes become slashes. */
int SHCreateShortcut(const char *shortcut, const char *target)
{
    char path[4096], text[8400];
    char *c;
    FILE *file;
    snprintf(path, sizeof path, "%s", shortcut);
    for (c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    snprintf(text, sizeof text, "SHCreateShortcut %s %s", path, target);
    report(text);
    if ((file = fopen(path, "w")) == NULL)
        return 0;
    fprintf(file, "%zu#%s", strlen(target), target);
    fclose(file);
    return 1;
}

/* The device ID comes from this machine's identity: the 16 bytes of /etc/machine-id, the first
 * half as the preset ID and the second as the platform ID, after the five-field header. */
int KernelIoControl(int code, void *in, int in_size, unsigned char *out, int out_size, int *returned)
{
    char hex[40] = "";
    unsigned char id[16];
    unsigned int header[5] = {20 + 16, 20, 8, 28, 8};
    FILE *file;
    int i;
    if (code != IOCTL_HAL_GET_DEVICEID) {
        errno = ERROR_NOT_SUPPORTED;
        return 0;
    }
    if ((file = fopen("/etc/machine-id", "r")) == NULL) {
        errno = ERROR_NOT_SUPPORTED;
        return 0;
    }
    if (fscanf(file, "%32s", hex) != 1 || strlen(hex) != 32) {
        fclose(file);
        errno = ERROR_NOT_SUPPORTED;
        return 0;
    }
    fclose(file);
    for (i = 0; i < 16; i++)
        sscanf(hex + 2 * i, "%2hhx", &id[i]);
    if (out_size < (int)header[0]) {
        if (out_size >= 4)
            memcpy(out, &header[0], 4);
        *returned = 0;
        errno = ERROR_INSUFFICIENT_BUFFER;
        return 0;
    }
    memcpy(out, header, sizeof header);
    memcpy(out + 20, id, 16);
    *returned = header[0];
    return 1;
}
