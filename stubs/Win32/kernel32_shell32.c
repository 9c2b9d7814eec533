/* Stands in for the Windows DLLs kernel32.dll, advapi32.dll, shell32.dll, ole32.dll and
 * shlwapi.dll that Welnemex 3000 (004) declares: each call does its Linux equivalent
 * (clock, temp folder, login name, folders, disk space, memory, sleep, debug output to stderr)
 * or gives the neutral answer of a machine without the Windows shell. Strings are ANSI in the
 * declarations, which Mono passes as UTF-8. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <ftw.h>
#include <poll.h>
#include <pwd.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <sys/statvfs.h>
#include <sys/sysinfo.h>
#include <sys/wait.h>
#include <time.h>
#include <unistd.h>

extern char **environ;

/* Copies s into buf of size n as the A-functions do: the length without the NUL on success,
 * the size needed (with the NUL) when buf is too small. */
static int put(char *buf, int n, const char *s)
{
    int len = (int)strlen(s);
    if (!buf || n <= len) return len + 1;
    memcpy(buf, s, len + 1);
    return len;
}

__attribute__((visibility("hidden"))) const char *win32_home(void)
{
    const char *h = getenv("HOME");
    struct passwd *pw;
    if ((!h || !*h) && (pw = getpwuid(getuid()))) h = pw->pw_dir;
    return h ? h : "/";
}

/* ---- kernel32 ---- */
int GetTempPathA(int n, char *buf)
{
    char path[4096];
    const char *t = getenv("TMPDIR");
    if (!t || !*t) t = "/tmp";
    snprintf(path, sizeof path, "%s%s", t, t[strlen(t) - 1] == '/' ? "" : "/");
    return put(buf, n, path);
}

int GetSystemDirectoryA(char *buf, int n) { return put(buf, n, "/usr/lib"); }
int GetWindowsDirectoryA(char *buf, int n) { return put(buf, n, "/usr/share"); } /* holds fonts/ */

int GetThreadLocale(void) { return 1033; }          /* en-US */
int GetUserDefaultLCID(void) { return 1033; }
int GetLastError(void) { return 0; }

void OutputDebugStringA(const char *s)
{
    if (!s) return;
    size_t len = strlen(s);
    fprintf(stderr, len && s[len - 1] == '\n' ? "%s" : "%s\n", s);
    fflush(stderr);
}

void Sleep(int ms)
{
    struct timespec ts = { ms / 1000, (long)(ms % 1000) * 1000000L };
    while (nanosleep(&ts, &ts) == -1) {}
}

int GetTickCount(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return (int)(uint32_t)((uint64_t)ts.tv_sec * 1000 + ts.tv_nsec / 1000000);
}

typedef struct { short year, month, day_of_week, day, hour, minute, second, ms; } SYSTEMTIME;

void GetSystemTime(SYSTEMTIME *st)
{
    struct timespec ts;
    struct tm tm;
    clock_gettime(CLOCK_REALTIME, &ts);
    gmtime_r(&ts.tv_sec, &tm);
    st->year = tm.tm_year + 1900; st->month = tm.tm_mon + 1; st->day_of_week = tm.tm_wday;
    st->day = tm.tm_mday; st->hour = tm.tm_hour; st->minute = tm.tm_min;
    st->second = tm.tm_sec; st->ms = ts.tv_nsec / 1000000;
}

/* MEMORYSTATUS of 004: eight 32-bit fields, so sizes are capped at 2 GB - 1. The virtual
 * figures are those of a 32-bit process (2 GB), less what this process holds in memory. */
typedef struct { int length, load, total_phys, avail_phys, total_page, avail_page,
                 total_virtual, avail_virtual; } MEMORYSTATUS;

static int cap(unsigned long long v) { return v > 0x7FFFFFFF ? 0x7FFFFFFF : (int)v; }

void GlobalMemoryStatus(MEMORYSTATUS *m)
{
    struct sysinfo si;
    unsigned long long unit, total, avail, rss = 0, pages;
    FILE *f = fopen("/proc/self/statm", "r");
    if (f) { if (fscanf(f, "%*u %llu", &pages) == 1) rss = pages * sysconf(_SC_PAGESIZE); fclose(f); }
    sysinfo(&si);
    unit = si.mem_unit ? si.mem_unit : 1;
    total = si.totalram * unit; avail = (si.freeram + si.bufferram) * unit;
    m->length = sizeof *m;
    m->load = total ? (int)(100 - avail * 100 / total) : 0;
    m->total_phys = cap(total); m->avail_phys = cap(avail);
    m->total_page = cap(total + si.totalswap * unit);
    m->avail_page = cap(avail + si.freeswap * unit);
    m->total_virtual = 0x7FFE0000;
    m->avail_virtual = rss < 0x7FFE0000ULL ? 0x7FFE0000 - (int)rss : 0;
}

/* LARGE_INTEGER pairs (low, high) are laid out like a 64-bit number. A root that is no
 * Linux path (such as "C:\") is measured on the current folder's volume. */
int GetDiskFreeSpaceExA(const char *root, unsigned long long *avail,
                        unsigned long long *total, unsigned long long *free_bytes)
{
    struct statvfs v;
    if ((!root || statvfs(root, &v) != 0) && statvfs(".", &v) != 0) return 0;
    if (avail) *avail = (unsigned long long)v.f_bavail * v.f_frsize;
    if (total) *total = (unsigned long long)v.f_blocks * v.f_frsize;
    if (free_bytes) *free_bytes = (unsigned long long)v.f_bfree * v.f_frsize;
    return 1;
}

int LoadLibraryA(const char *name) { return name && dlopen(name, RTLD_LAZY) ? 1 : 0; }

static int tls_slots;
int TlsAlloc(void) { return __sync_fetch_and_add(&tls_slots, 1); }
int TlsFree(int index) { return 1; }

/* ---- advapi32 ---- */
int GetUserNameA(char *buf, int *size)
{
    struct passwd *pw = getpwuid(geteuid());
    const char *name = pw ? pw->pw_name : getenv("USER");
    if (!name) name = "";
    int len = (int)strlen(name), ok = buf && *size > len;
    if (ok) memcpy(buf, name, len + 1);
    *size = len + 1;                                  /* with the NUL, as Windows counts */
    return ok;
}

/* No Windows token: the call fails and callers fall back to their default. */
int GetTokenInformation(void *token, int cls, void *info, unsigned len, unsigned *ret_len)
{
    if (ret_len) *ret_len = 0;
    return 0;
}

/* ---- shell32 ---- */
int SHGetSpecialFolderPathA(void *owner, char *buf, int csidl, int create)
{
    char path[4096];
    const char *home = win32_home(), *xdg;
    switch (csidl) {
    case 0x00: case 0x10: case 0x19:                  /* desktop folders */
        snprintf(path, sizeof path, "%s/Desktop", home); break;
    case 0x05: case 0x2E:                             /* My Documents, Common Documents */
        snprintf(path, sizeof path, "%s/Documents", home); break;
    case 0x1A:                                        /* CSIDL_APPDATA */
        if ((xdg = getenv("XDG_CONFIG_HOME")) && *xdg) snprintf(path, sizeof path, "%s", xdg);
        else snprintf(path, sizeof path, "%s/.config", home);
        break;
    case 0x1C:                                        /* CSIDL_LOCAL_APPDATA */
        if ((xdg = getenv("XDG_DATA_HOME")) && *xdg) snprintf(path, sizeof path, "%s", xdg);
        else snprintf(path, sizeof path, "%s/.local/share", home);
        break;
    default: return 0;
    }
    if (create) mkdir(path, 0777);
    if (strlen(path) >= 260) return 0;                /* MAX_PATH buffer */
    strcpy(buf, path);
    return 1;
}

/* Opens the file or address with the desktop's handler (xdg-open), whatever the verb; the
 * parameters are not passed on. > 32 means success. The opener runs in a grandchild so that no
 * zombie is left behind. */
int ShellExecuteA(int hwnd, const char *op, const char *file, const char *params,
                  const char *dir, int show)
{
    if (!file || !*file) return 2;                    /* ERROR_FILE_NOT_FOUND */
    pid_t pid = fork(), grandchild;
    if (pid == 0) {
        char *argv[] = { "xdg-open", (char *)file, NULL };
        if (dir && *dir && chdir(dir) != 0) _exit(1);
        _exit(posix_spawnp(&grandchild, "xdg-open", NULL, NULL, argv, environ) ? 1 : 0);
    }
    int status = 1;
    if (pid > 0) waitpid(pid, &status, 0);
    return pid > 0 && WIFEXITED(status) && WEXITSTATUS(status) == 0 ? 42 : 31; /* SE_ERR_NOASSOC */
}

static int remove_entry(const char *path, const struct stat *st, int flag, struct FTW *ftw)
{
    return remove(path);
}

typedef struct { int hwnd, func; const char *from, *to; short flags; int aborted, mappings;
                 const char *title; } SHFILEOPSTRUCT;

/* FO_DELETE (3) removes the file or folder named in pFrom. Windows takes a NUL-separated list
 * there, but Mono passes a string only up to its first NUL, so only the first name arrives.
 * The recycle bin has no counterpart here. Other operations are not supported. */
int SHFileOperationA(SHFILEOPSTRUCT *op)
{
    op->aborted = 0;
    if (op->func != 3 || !op->from || !*op->from) return 0x78; /* error: operation not done */
    return nftw(op->from, remove_entry, 16, FTW_DEPTH | FTW_PHYS) == 0 ? 0 : 2;
}

/* Mono's embedding interface, from the Mono that loads this library. */
void *mono_domain_get(void), *mono_domain_assembly_open(void *, const char *), *mono_assembly_get_image(void *),
    *mono_class_from_name(void *, const char *, const char *), *mono_class_get_method_from_name(void *, const char *, int),
    *mono_runtime_invoke(void *, void *, void **, void **), *mono_object_unbox(void *);

/* A step of the modal loop that a Windows box runs in the program: Win32Dialogs.exe's Program.Modal, loaded into the
 * program and run on the caller's thread (0 as the box comes up, 1 while it is up, 2 once it is answered). It gives
 * back the owner for the next step: the one it disabled, or none. */
static intptr_t modal(const char *exe, intptr_t owner, int step)
{
    static void *method;
    void *args[] = { &owner, &step }, *exception = NULL, *result;
    if (!method) method = mono_class_get_method_from_name(mono_class_from_name(mono_assembly_get_image(
        mono_domain_assembly_open(mono_domain_get(), exe)), "Win32Dialogs", "Program"), "Modal", 2);
    result = mono_runtime_invoke(method, NULL, args, &exception);
    return result && !exception ? *(intptr_t *)mono_object_unbox(result) : 0;
}

/* Windows shows its boxes itself. Here Win32Dialogs.exe (stubs/Win32Dialogs), which lies beside this
 * library, shows them: argv[2...] are its arguments, argv[0] and argv[1] are filled with the Mono that
 * runs the caller and the program. The caller waits for it, as for a modal box, and runs the box's modal
 * loop meanwhile; its exit code is the answer and what it writes (the folder chosen) goes into out. -1
 * where it is not run: in a test run ($WELNEMEX_TEST_DIALOGS set), where nobody can answer, or where it
 * cannot be started. */
__attribute__((visibility("hidden"))) int win32_dialog(char **argv, char *out, int size, int owner)
{
    char mono[4096], exe[4096];
    const char *slash;
    Dl_info self;
    int fd[2], status, len = 0, failed;
    ssize_t r = readlink("/proc/self/exe", mono, sizeof mono - 1);
    intptr_t disabled = 0;
    pid_t pid;
    posix_spawn_file_actions_t fa;
    struct pollfd box = { .events = POLLIN };
    if (getenv("WELNEMEX_TEST_DIALOGS") || r <= 0 || !dladdr((void *)win32_dialog, &self)
        || !(slash = strrchr(self.dli_fname, '/'))) return -1;
    mono[r] = 0;
    snprintf(exe, sizeof exe, "%.*s/Win32Dialogs.exe", (int)(slash - self.dli_fname), self.dli_fname);
    if (access(exe, R_OK) != 0 || pipe2(fd, O_CLOEXEC) != 0) return -1;
    argv[0] = mono; argv[1] = exe;
    posix_spawn_file_actions_init(&fa);
    posix_spawn_file_actions_adddup2(&fa, fd[1], 1);
    failed = posix_spawn(&pid, mono, &fa, NULL, argv, environ);
    posix_spawn_file_actions_destroy(&fa);
    close(fd[1]);
    box.fd = fd[0];
    if (!failed) disabled = modal(exe, owner, 0);
    while (!failed && ((r = poll(&box, 1, 40)) == 0 || (r > 0 && (r = read(fd[0], out + len, size - 1 - len)) > 0)
                       || (r < 0 && errno == EINTR)))
        if (r > 0) len += r; else if (r == 0) modal(exe, disabled, 1);
    if (!failed) modal(exe, disabled, 2);
    close(fd[0]);
    out[len] = 0;
    while (!failed && waitpid(pid, &status, 0) < 0)
        if (errno != EINTR) failed = 1;
    return !failed && WIFEXITED(status) ? WEXITSTATUS(status) : -1;
}

/* The folder dialog gives the folder chosen, or nothing on Cancel; a test run "picks" the folder named
 * by $WELNEMEX_PICK_FOLDER, and "cancels" when it names no folder. The item is 1; its path is read again. */
typedef struct { int owner, root; char *display; const char *title; int flags, callback, param, image; } BROWSEINFO;
static char chosen_folder[260];
static const char *picked_folder(void)
{
    const char *d = getenv("WELNEMEX_PICK_FOLDER");
    struct stat st;
    return d && *d && stat(d, &st) == 0 && S_ISDIR(st.st_mode) && strlen(d) < 260 ? d : NULL;
}
int SHBrowseForFolderA(BROWSEINFO *info)
{
    char *args[] = { NULL, NULL, "folder", (char *)(info->title ? info->title : ""), NULL };
    const char *d;
    if (win32_dialog(args, chosen_folder, sizeof chosen_folder, info->owner) < 0)
        strcpy(chosen_folder, (d = picked_folder()) ? d : "");
    return *chosen_folder ? 1 : 0;
}
int SHGetPathFromIDListA(int pidl, char *path)
{
    if (pidl != 1 || !*chosen_folder || !path) return 0;
    strcpy(path, chosen_folder);
    return 1;
}

/* ---- ole32 ---- */
void CoTaskMemFree(int pv) {}

/* ---- shlwapi: W form, so the extension is UTF-16 ---- */
int AssocIsDangerous(const unsigned short *ext)
{
    static const char *risky[] = { ".exe", ".com", ".bat", ".cmd", ".scr", ".pif", ".vbs",
        ".vbe", ".js", ".jse", ".wsf", ".wsh", ".msi", ".msp", ".cpl", ".hta", ".jar",
        ".ps1", ".reg", ".lnk", ".sh", ".desktop", NULL };
    char a[16];
    int i;
    for (i = 0; ext && ext[i] && i < 15; i++) a[i] = ext[i] < 128 ? (char)ext[i] : '?';
    a[i] = 0;
    for (i = 0; risky[i]; i++) if (!strcasecmp(a, risky[i])) return 1;
    return 0;
}
