/*
 * Stand-in for the Windows system libraries (kernel32, user32, comdlg32, shell32, ole32, mpr)
 * that the program declares. Only the functions that its jobs reach on this machine, each doing
 * the work here; dialogs and message boxes ask on standard error and read the answer from
 * standard input. Plugged in through the dllmap entries of the program's App.config.
 */
#define _GNU_SOURCE
#include <ctype.h>
#include <errno.h>
#include <fcntl.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/mman.h>
#include <sys/stat.h>
#include <sys/syscall.h>
#include <unistd.h>

extern char **environ;

/* Maps a Windows path as MONO_IOMAP does: "\" becomes "/", repeated separators fold into one
   and a drive letter is dropped. */
static void map_path(const char *in, char *out, size_t size)
{
    size_t n = 0;
    if (isalpha((unsigned char)in[0]) && in[1] == ':') in += 2;
    for (; *in && n + 1 < size; in++) {
        char c = *in == '\\' ? '/' : *in;
        if (c == '/' && n > 0 && out[n - 1] == '/') continue;
        out[n++] = c;
    }
    out[n] = 0;
}

/* Reads one answer line from standard input, without buffering, so that the caller owns the
   rest of the stream. Returns 0 on an empty line or at the end of input. */
static int read_answer(char *buf, size_t size)
{
    size_t n = 0;
    char c;
    while (read(0, &c, 1) == 1 && c != '\n')
        if (n + 1 < size) buf[n++] = c;
    while (n > 0 && buf[n - 1] == '\r') n--;
    buf[n] = 0;
    return n > 0;
}

/* Memory that a 32-bit Integer can hold the address of, as the program keeps it. */
static void *low_alloc(size_t size)
{
    size_t total = ((size + 16 + 4095) / 4096) * 4096;
    for (uintptr_t at = 0x10000000; at + total < 0x7fffffff; at += 0x100000) {
        void *p = mmap((void *)at, total, PROT_READ | PROT_WRITE,
                       MAP_PRIVATE | MAP_ANONYMOUS | MAP_FIXED_NOREPLACE, -1, 0);
        if (p == (void *)at) {
            *(size_t *)p = total;
            return (char *)p + 16;
        }
        if (p != MAP_FAILED) munmap(p, total);
    }
    return NULL;
}

static void low_free(uint32_t addr)
{
    if (addr) munmap((char *)(uintptr_t)addr - 16, *(size_t *)((char *)(uintptr_t)addr - 16));
}

/* ---- kernel32 ---- */

int GetWindowsDirectory(char *buf, int size)
{
    const char *dir = getenv("WINDIR");
    if (!dir || !*dir) dir = "C:\\Windows";
    int len = (int)strlen(dir);
    if (len >= size) return len + 1;
    memcpy(buf, dir, len + 1);
    return len;
}

int ExpandEnvironmentStringsW(const char *src, char *dst, int size)
{
    char out[32768];
    size_t n = 0;
    while (*src && n + 1 < sizeof out) {
        const char *end = *src == '%' ? strchr(src + 1, '%') : NULL;
        if (end && end > src + 1) {
            char name[1024];
            size_t len = (size_t)(end - src - 1);
            if (len < sizeof name) {
                memcpy(name, src + 1, len);
                name[len] = 0;
                const char *value = getenv(name);
                if (value) {
                    n += (size_t)snprintf(out + n, sizeof out - n, "%s", value);
                    if (n >= sizeof out) n = sizeof out - 1;
                    src = end + 1;
                    continue;
                }
            }
        }
        out[n++] = *src++;
    }
    out[n] = 0;
    if ((int)n < size) memcpy(dst, out, n + 1);
    return (int)n + 1;
}

/* WIN32_FIND_DATA: only the attributes (first field) and the name are filled in. */
int FindFirstFileA(const char *path, unsigned char *data)
{
    char p[4096];
    struct stat st;
    map_path(path, p, sizeof p);
    if (stat(p, &st) != 0) return -1;
    const char *name = strrchr(p, '/') ? strrchr(p, '/') + 1 : p;
    uint32_t attr = S_ISDIR(st.st_mode) ? 0x10 : 0x20;
    if (name[0] == '.' && name[1] && strcmp(name, "..")) attr |= 0x2;
    memcpy(data, &attr, 4);
    snprintf((char *)data + 44, 260, "%s", name);
    return 1;
}

int FindClose(int handle)
{
    return handle != -1;
}

/* Copies the file and its write time, as Windows does; 0 on failure. */
int CopyFileA(const char *from, const char *to, int fail_if_exists)
{
    char src[4096], dst[4096], buf[65536];
    struct stat st;
    ssize_t n = 0;
    map_path(from, src, sizeof src);
    map_path(to, dst, sizeof dst);
    int in = open(src, O_RDONLY);
    if (in < 0) return 0;
    if (fstat(in, &st) != 0 || S_ISDIR(st.st_mode)) { close(in); return 0; }
    int out = open(dst, O_WRONLY | O_CREAT | O_TRUNC | (fail_if_exists ? O_EXCL : 0), st.st_mode & 0777);
    if (out < 0) { close(in); return 0; }
    while ((n = read(in, buf, sizeof buf)) > 0)
        if (write(out, buf, (size_t)n) != n) { n = -1; break; }
    struct timespec times[2] = { st.st_atim, st.st_mtim };
    futimens(out, times);
    close(in);
    return close(out) == 0 && n == 0;
}

int GetCurrentThreadId(void)
{
    return (int)syscall(SYS_gettid);
}

/* No drive letters and no network drives here: every letter is "no root directory". */
int GetDriveTypeA(const char *root)
{
    (void)root;
    return 1;
}

int GetComputerNameA(char *buf, int *size)
{
    char name[256];
    if (gethostname(name, sizeof name) != 0) return 0;
    name[sizeof name - 1] = 0;
    int len = (int)strlen(name);
    if (len >= *size) { *size = len + 1; return 0; }
    memcpy(buf, name, len + 1);
    *size = len;
    return 1;
}

uint32_t LocalAlloc(int flags, int bytes)
{
    (void)flags; /* mmap hands out zeroed memory */
    return (uint32_t)(uintptr_t)low_alloc((size_t)bytes);
}

uint32_t LocalFree(uint32_t mem)
{
    low_free(mem);
    return 0;
}

void RtlMoveMemory(uint32_t dest, const void *src, int len)
{
    memmove((void *)(uintptr_t)dest, src, (size_t)len);
}

/* ---- mpr ---- */

int WNetGetConnectionA(const char *local, char *remote, int *size)
{
    (void)local; (void)remote; (void)size;
    return 2250; /* ERROR_NOT_CONNECTED */
}

/* ---- user32 ---- */

int GetWindowLongA(void *hwnd, int index)
{
    (void)hwnd; (void)index;
    return 0;
}

/* No CBT events exist here: the hook gets a handle and is never called. */
int SetWindowsHookExA(int id, void *proc, int module, int thread)
{
    static int next = 0;
    (void)id; (void)proc; (void)module; (void)thread;
    return ++next;
}

int UnhookWindowsHookEx(int hook)
{
    return hook != 0;
}

int MessageBox(void *hwnd, const char *text, const char *caption, int style)
{
    static const char *names[] = { "", "OK", "Cancel", "Abort", "Retry", "Ignore", "Yes", "No" };
    static const int sets[6][4] = { {1}, {1, 2}, {3, 4, 5}, {6, 7, 2}, {6, 7}, {4, 2} };
    const int *buttons = sets[(style & 0xF) < 6 ? (style & 0xF) : 0];
    char answer[64];
    (void)hwnd;
    fprintf(stderr, "[MessageBox] %s\n%s\n[", caption ? caption : "", text ? text : "");
    for (int i = 0; i < 4 && buttons[i]; i++) fprintf(stderr, i ? " %s" : "%s", names[buttons[i]]);
    fprintf(stderr, "]\n");
    if (read_answer(answer, sizeof answer))
        for (int i = 0; i < 4 && buttons[i]; i++)
            if (strcasecmp(answer, names[buttons[i]]) == 0) return buttons[i];
    return buttons[0];
}

/* ---- comdlg32 ---- */

struct OpenFileName {
    int32_t size, owner, instance;
    char *filter, *custom_filter;
    int32_t custom_size, filter_index;
    char *file;
    int32_t file_size;
    char *file_title;
    int32_t title_size;
    char *init_dir, *title;
    int32_t flags;
    int16_t file_offset, file_ext;
    char *def_ext;
    int32_t cust_data, hook;
    char *template_name;
};

/* One chosen file: a bare name is taken from the starting folder. */
int GetOpenFileNameW(struct OpenFileName *ofn)
{
    char answer[4096], path[4096];
    const char *proposed = ofn->file ? ofn->file : "";
    int len = (int)strcspn(proposed, " ");
    fprintf(stderr, "[Open] %s\nFolder: %s\nFile: %.*s\n", ofn->title ? ofn->title : "",
            ofn->init_dir ? ofn->init_dir : "", len, proposed);
    if (!read_answer(answer, sizeof answer)) return 0;
    if (strpbrk(answer, "\\/") || !ofn->init_dir || !*ofn->init_dir)
        snprintf(path, sizeof path, "%s", answer);
    else
        snprintf(path, sizeof path, "%s%s", ofn->init_dir, answer);
    char *slash = strrchr(path, '\\'), *other = strrchr(path, '/');
    if (other > slash) slash = other;
    int offset = slash ? (int)(slash - path) + 1 : 0;
    if ((int)strlen(path) >= ofn->file_size || (int)strlen(path + offset) >= ofn->title_size) return 0;
    strcpy(ofn->file, path);
    strcpy(ofn->file_title, path + offset);
    ofn->file_offset = (int16_t)offset;
    return 1;
}

/* ---- shell32 and ole32 ---- */

/* BROWSEINFO as the program packs it: Integer fields, the callback pointer, then lParam, which
   holds the start folder. */
int SHBrowseForFolder(unsigned char *info)
{
    uint32_t title, start;
    char answer[4096];
    memcpy(&title, info + 12, 4);
    memcpy(&start, info + 20 + sizeof(void *), 4);
    fprintf(stderr, "[Browse] %s\n", title ? (char *)(uintptr_t)title : "");
    if (start) fprintf(stderr, "Folder: %s\n", (char *)(uintptr_t)start);
    if (!read_answer(answer, sizeof answer)) return 0;
    char *pidl = low_alloc(strlen(answer) + 1);
    if (pidl) strcpy(pidl, answer);
    return (int)(uintptr_t)pidl;
}

int SHGetPathFromIDList(uint32_t pidl, char *buf)
{
    if (!pidl) return 0;
    snprintf(buf, 260, "%s", (char *)(uintptr_t)pidl);
    return 1;
}

void CoTaskMemFree(uint32_t mem)
{
    low_free(mem);
}

struct ShellExecuteInfo {
    int32_t size, mask;
    void *hwnd;
    char *verb, *file, *parameters, *directory;
    int32_t show;
    void *instance, *id_list;
    char *class_name;
    void *key_class;
    int32_t hot_key;
    void *icon, *process;
};

/* Hands an existing file to the machine's opener where one is installed. */
int ShellExecuteEx(struct ShellExecuteInfo *info)
{
    char path[4096];
    struct stat st;
    fprintf(stderr, "[ShellExecute] %s %s\n", info->verb ? info->verb : "", info->file ? info->file : "");
    map_path(info->file ? info->file : "", path, sizeof path);
    if (stat(path, &st) != 0) {
        errno = 2; /* ERROR_FILE_NOT_FOUND */
        return 0;
    }
    pid_t pid;
    char *argv[] = { "xdg-open", path, NULL };
    posix_spawnp(&pid, "xdg-open", NULL, NULL, argv, environ);
    return 1;
}
