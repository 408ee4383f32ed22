/* Stand-in for the parts of Windows' kernel32.dll that the form declares, built into
   libkernel32.so beside fenriRen.exe: INI files (GetPrivateProfileStringA,
   WritePrivateProfileStringA; sections and keys in any case, backslashes in the path taken as
   Windows separators) and waiting for a process (OpenProcess, WaitForSingleObject, CloseHandle;
   the handle is the process id, so closing it frees nothing). */
#include <ctype.h>
#include <signal.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define WAIT_OBJECT_0 0
#define WAIT_TIMEOUT 0x102
#define INFINITE 0xFFFFFFFF

static FILE *open_ini(const char *file, const char *mode)
{
    char path[4096], *c;
    snprintf(path, sizeof path, "%s", file);
    for (c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    return fopen(path, mode);
}

static char *trim(char *s)
{
    char *end;
    while (isspace((unsigned char)*s))
        s++;
    for (end = s + strlen(s); end > s && isspace((unsigned char)end[-1]);)
        *--end = 0;
    return s;
}

/* Reads one INI line: a section header sets *in (whether it is the wanted section) and
   returns NULL; a key=value line returns its trimmed value and puts its key in *key. */
static char *parse(char *line, const char *section, int *in, char **key)
{
    char *s = trim(line), *eq;
    if (*s == '[') {
        if ((eq = strchr(s, ']')))
            *eq = 0;
        *in = !strcasecmp(trim(s + 1), section);
        return NULL;
    }
    if (!(eq = strchr(s, '=')))
        return NULL;
    *eq = 0;
    *key = trim(s);
    return trim(eq + 1);
}

int32_t GetPrivateProfileStringA(const char *section, const char *key, const char *def,
                                 char *out, int32_t size, const char *file)
{
    char line[4096], *name, *value;
    int in = 0, written;
    FILE *f = open_ini(file, "r");
    const char *result = def ? def : "";
    while (f && fgets(line, sizeof line, f))
        if ((value = parse(line, section, &in, &name)) && in && !strcasecmp(name, key)) {
            result = value;
            break;
        }
    if (size <= 0)
        written = 0;
    else if ((written = snprintf(out, size, "%s", result)) >= size)
        written = size - 1;
    if (f)
        fclose(f);
    return written;
}

int32_t WritePrivateProfileStringA(const char *section, const char *key, const char *value,
                                   const char *file)
{
    char line[4096], copy[4096], *name, *text = NULL;
    size_t length = 0;
    int in = 0, done = 0;
    FILE *out = open_memstream(&text, &length), *f = open_ini(file, "r");
    while (f && fgets(line, sizeof line, f)) {
        snprintf(copy, sizeof copy, "%s", line);
        int was_in = in;
        int is_key = parse(copy, section, &in, &name) && in && !strcasecmp(name, key);
        if (!done && (is_key || (was_in && !in))) { /* the key's line, or the section's end */
            fprintf(out, "%s=%s\r\n", key, value);
            done = 1;
            if (is_key)
                continue;
        }
        fputs(line, out);
    }
    if (f)
        fclose(f);
    fflush(out);
    if (!done)
        fprintf(out, "%s%s%s%s%s=%s\r\n", length && text[length - 1] != '\n' ? "\r\n" : "",
                in ? "" : "[", in ? "" : section, in ? "" : "]\r\n", key, value);
    fclose(out);
    f = open_ini(file, "w");
    if (f) {
        fwrite(text, 1, length, f);
        fclose(f);
    }
    free(text);
    return f != NULL;
}

static int alive(int64_t pid)
{
    char path[64], stat[512], *state;
    size_t n;
    FILE *f;
    if (pid <= 0 || kill((pid_t)pid, 0) != 0)
        return 0;
    snprintf(path, sizeof path, "/proc/%lld/stat", (long long)pid);
    if (!(f = fopen(path, "r")))
        return 0;
    n = fread(stat, 1, sizeof stat - 1, f);
    fclose(f);
    stat[n] = 0;
    state = strrchr(stat, ')');
    return state && state[1] && state[2] != 'Z'; /* a zombie has ended */
}

intptr_t OpenProcess(uint32_t access, int32_t inherit, uint32_t pid)
{
    return alive(pid) ? pid : 0;
}

int32_t CloseHandle(intptr_t handle)
{
    return handle != 0;
}

uint32_t WaitForSingleObject(intptr_t handle, uint32_t milliseconds)
{
    struct timespec tick = {0, 10 * 1000 * 1000};
    int64_t waited;
    for (waited = 0; alive(handle); waited += 10) {
        if (milliseconds != INFINITE && waited >= milliseconds)
            return WAIT_TIMEOUT;
        nanosleep(&tick, NULL);
    }
    return WAIT_OBJECT_0;
}
