/*
 * Stand-in for coredll.dll, the Windows Mobile phone's system library, for QuickNotes under Mono.
 * Mono loads it as libcoredll.so from the program's folder for Declare ... Lib "coredll.dll".
 * Only the functions that the program calls:
 *  - the registry (RegOpenKeyEx, RegCloseKey, RegQueryValueEx, RegSetValueEx), kept as string
 *    values in the plain text file "registry" of WINMOBILE_HOME, a line a value:
 *    key<TAB>name<TAB>value; the file is read at each call, so what one run writes the next reads;
 *  - LocalAlloc and LocalFree;
 *  - ShellExecuteEx, which opens lpFile with the desktop's opener (xdg-open, or the program that
 *    WINMOBILE_OPENER names), without waiting;
 *  - GetFocus and SendMessage, for the keypad's input mode, which has no desktop meaning: they
 *    do nothing and return 0.
 */
#include <iconv.h>
#include <spawn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>

extern char **environ;

#define ERROR_SUCCESS 0
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INVALID_HANDLE 6
#define ERROR_MORE_DATA 234
#define REG_SZ 1
#define MAX_KEYS 64
#define MAX_LINE 4096

/* Open keys: a handle is the index of its key's path plus one; the same key gets the same handle,
 * so handles that are never closed do not run out. */
static char *keys[MAX_KEYS];

static const char *key_path(int handle)
{
    return (handle > 0 && handle <= MAX_KEYS) ? keys[handle - 1] : NULL;
}

static void home_path(char *out, size_t size, const char *name)
{
    const char *home = getenv("WINMOBILE_HOME");
    if (home && *home) {
        snprintf(out, size, "%s", home);
    } else {
        snprintf(out, size, "%s/.winmobile", getenv("HOME") ? getenv("HOME") : ".");
    }
    mkdir(out, 0755);
    if (name) {
        size_t len = strlen(out);
        snprintf(out + len, size - len, "/%s", name);
    }
}

/* Whether a line of the registry file, key<TAB>name<TAB>value, holds key/name; value points past it. */
static int line_holds(char *line, const char *key, const char *name, char **value)
{
    line[strcspn(line, "\r\n")] = 0;
    char *tab1 = strchr(line, '\t');
    char *tab2 = tab1 ? strchr(tab1 + 1, '\t') : NULL;
    if (!tab2) return 0;
    *tab1 = *tab2 = 0;
    *value = tab2 + 1;
    return strcasecmp(line, key) == 0 && strcasecmp(tab1 + 1, name) == 0;
}

/* Finds key/name in the registry file; copies the value into value (at most size bytes). */
static int registry_read(const char *key, const char *name, char *value, size_t size)
{
    char path[1024], line[MAX_LINE], *stored;
    int found = 0;
    home_path(path, sizeof path, "registry");
    FILE *f = fopen(path, "r");
    if (!f) return 0;
    while (fgets(line, sizeof line, f)) {
        if (line_holds(line, key, name, &stored)) {
            snprintf(value, size, "%s", stored);
            found = 1;
        }
    }
    fclose(f);
    return found;
}

/* Writes the registry file again with key/name set to value. */
static int registry_write(const char *key, const char *name, const char *value)
{
    char path[1024], temp[1100], line[MAX_LINE], copy[MAX_LINE], *stored;
    home_path(path, sizeof path, "registry");
    snprintf(temp, sizeof temp, "%s.new", path);
    FILE *out = fopen(temp, "w");
    if (!out) return 0;
    FILE *in = fopen(path, "r");
    if (in) {
        while (fgets(line, sizeof line, in)) {
            snprintf(copy, sizeof copy, "%s", line);
            if (!line_holds(line, key, name, &stored)) fputs(copy, out);
        }
        fclose(in);
    }
    fprintf(out, "%s\t%s\t%s\n", key, name, value);
    fclose(out);
    return rename(temp, path) == 0;
}

int RegOpenKeyEx(int root, const char *subkey, int options, int sam, int *result)
{
    char key[1024];
    int i, free_slot = -1;
    (void)options;
    (void)sam;
    snprintf(key, sizeof key, "%08X\\%s", (unsigned int)root, subkey ? subkey : "");
    for (i = 0; i < MAX_KEYS; i++) {
        if (keys[i] && strcasecmp(keys[i], key) == 0) {
            *result = i + 1;
            return ERROR_SUCCESS;
        }
        if (!keys[i] && free_slot < 0) free_slot = i;
    }
    if (free_slot < 0) return ERROR_INVALID_HANDLE;
    keys[free_slot] = strdup(key);
    *result = free_slot + 1;
    return ERROR_SUCCESS;
}

int RegCloseKey(int handle)
{
    return key_path(handle) ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
}

/* size counts the bytes of a UTF-16 buffer on the phone; here the buffer holds 8-bit text, so each
 * byte of the value is counted as one UTF-16 character of two bytes. */
int RegQueryValueEx(int handle, const char *name, const char *reserved, int *type, char *data, int *size)
{
    char value[MAX_LINE];
    const char *key = key_path(handle);
    (void)reserved;
    if (!key) return ERROR_INVALID_HANDLE;
    if (!registry_read(key, name ? name : "", value, sizeof value)) return ERROR_FILE_NOT_FOUND;
    *type = REG_SZ;
    int length = (int)strlen(value) + 1;
    int needed = length * 2;
    if (!data || *size < needed) {
        *size = needed;
        return ERROR_MORE_DATA;
    }
    memcpy(data, value, length);
    *size = needed;
    return ERROR_SUCCESS;
}

/* size counts UTF-16 bytes on the phone; the string arrives as 8-bit text, so it is taken to its end. */
int RegSetValueEx(int handle, const char *name, int reserved, int type, const char *data, int size)
{
    const char *key = key_path(handle);
    (void)reserved;
    (void)type;
    (void)size;
    if (!key) return ERROR_INVALID_HANDLE;
    return registry_write(key, name ? name : "", data ? data : "") ? ERROR_SUCCESS : ERROR_FILE_NOT_FOUND;
}

void *LocalAlloc(int flags, int size)
{
    (void)flags;
    return calloc(1, size > 0 ? (size_t)size : 1);
}

void LocalFree(void *ptr)
{
    free(ptr);
}

/* SHELLEXECUTEINFO as Mono lays it out: natural alignment, pointers of the machine's size. */
typedef struct {
    unsigned int cbSize;
    unsigned int fMask;
    void *hwnd;
    void *lpVerb;
    const unsigned short *lpFile;
    void *lpParameters;
    void *lpDirectory;
    int nShow;
    void *hInstApp;
    void *lpIDList;
    void *lpClass;
    void *hkeyClass;
    unsigned int dwHotKey;
    void *hIcon;
    void *hProcess;
} SHELLEXECUTEINFO;

int ShellExecuteEx(SHELLEXECUTEINFO *info)
{
    char file[4096], *in, *out = file;
    size_t in_left = 0, out_left = sizeof file - 1;
    if (!info || !info->lpFile) return 0;
    /* UTF-16 to UTF-8, backslashes turned into slashes. */
    while (info->lpFile[in_left]) in_left++;
    in_left *= 2;
    in = (char *)info->lpFile;
    iconv_t cd = iconv_open("UTF-8", "UTF-16LE");
    if (cd == (iconv_t)-1) return 0;
    iconv(cd, &in, &in_left, &out, &out_left);
    iconv_close(cd);
    *out = 0;
    for (out = file; *out; out++) {
        if (*out == '\\') *out = '/';
    }

    const char *opener = getenv("WINMOBILE_OPENER");
    if (!opener || !*opener) opener = "xdg-open";
    char *argv[] = { (char *)opener, file, NULL };
    pid_t pid;
    return posix_spawnp(&pid, opener, NULL, NULL, argv, environ) == 0;
}

int GetFocus(void)
{
    return 0;
}

int SendMessage(int hwnd, int msg, int wparam, int lparam)
{
    (void)hwnd;
    (void)msg;
    (void)wparam;
    (void)lparam;
    return 0;
}
