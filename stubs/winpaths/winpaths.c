/*
 * winpaths.c - a stand-in for Windows' drive paths, for developing this
 * program under Mono on Linux.  DEVELOPMENT AID ONLY; it is not part of the
 * program and is never shipped.
 *
 * The program keeps its files under C:\Taltedex_\ and C:\Hermes_\ and joins
 * folders and files with "\".  Under Mono "\" is an ordinary file-name
 * character, so "C:\Taltedex_\x\a.xml" would become one oddly named file in
 * the working folder (Mono even turns it into "/cwd/C:\Taltedex_\x\a.xml").
 * Preloaded into the program's Mono process only, this library rewrites every
 * path that contains a backslash just before libc sees it:
 *
 *   - a drive "X:\..." (also "X:/..." after it), at the start of the path or
 *     right after a "/" or "\" (e.g. "/work/dir/C:\Taltedex_\x" as produced by
 *     Path.GetFullPath) becomes "$WINPATHS_ROOT/X/..." (letter upper-cased;
 *     everything before the drive is dropped; "." and ".." are resolved
 *     lexically and never climb above the drive folder);
 *   - every other backslash becomes "/":
 *       "/tmp/out\file.xml" -> "/tmp/out/file.xml"
 *       "..\..\SatEnvio.xml" -> "../../SatEnvio.xml"
 *   - as on Windows, names below the drive are matched ignoring (ASCII)
 *     case: a component that does not exist as written is replaced by an
 *     existing entry of its folder that differs only in case (so
 *     "c:\TALTEDEX_\x" finds "$WINPATHS_ROOT/C/Taltedex_/x");
 *   - paths without a backslash are passed on untouched (so Mono's start-up,
 *     /proc, /usr/lib/mono, X11, fonts ... are unaffected).
 *
 * mkdir of a drive-mapped path creates its missing parent folders (on an
 * installed machine the folders under C:\ exist), and so does creating a file
 * (open/openat/creat with O_CREAT, fopen/freopen with "w"/"a"/"x") under a
 * drive-mapped path.
 *
 * Environment:
 *   WINPATHS_ROOT   folder holding the drive folders C/, D/, ...  If unset,
 *                   $HOME/winpaths is used (or /tmp/winpaths-root without
 *                   HOME).  A relative value is taken relative to the
 *                   working folder at start-up.
 *   WINPATHS_DEBUG  if set to a non-empty value other than "0", each rewrite
 *                   is logged to stderr as "winpaths: <old> -> <new>".
 *
 * Build:
 *   gcc -shared -fPIC -O2 -Wall -o libwinpaths.so winpaths.c -ldl
 * Use:
 *   WINPATHS_ROOT=$HOME/winpaths LD_PRELOAD=/path/to/libwinpaths.so mono App.exe
 *
 * Interposed (via dlsym(RTLD_NEXT)): open open64 openat openat64 creat creat64
 * __open_2 __open64_2 __openat_2 __openat64_2 fopen fopen64 freopen freopen64
 * stat stat64 lstat lstat64 fstatat fstatat64 __xstat __xstat64 __lxstat
 * __lxstat64 __fxstatat __fxstatat64 statx access faccessat euidaccess eaccess
 * mkdir mkdirat rmdir unlink unlinkat rename renameat renameat2 link linkat
 * symlink symlinkat readlink readlinkat realpath canonicalize_file_name opendir
 * scandir scandir64 chdir chmod fchmodat chown lchown fchownat utime utimes
 * lutimes futimesat utimensat truncate truncate64 statfs statfs64 statvfs
 * statvfs64 mknod mkfifo pathconf getxattr lgetxattr setxattr lsetxattr
 * listxattr llistxattr removexattr lremovexattr inotify_add_watch.
 * Not covered: direct syscall(2) use, exec*, dlopen, glob, ftw/nftw, mkstemp
 * family, bind/connect of unix sockets, and libc-internal calls (e.g. the
 * opendir inside glob) - none of these are used with such paths here.
 */
#define _GNU_SOURCE
#undef _FORTIFY_SOURCE
#undef _FILE_OFFSET_BITS

#include <dirent.h>
#include <dlfcn.h>
#include <errno.h>
#include <fcntl.h>
#include <limits.h>
#include <pthread.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/inotify.h>
#include <sys/stat.h>
#include <sys/statfs.h>
#include <sys/statvfs.h>
#include <sys/time.h>
#include <sys/types.h>
#include <sys/xattr.h>
#include <unistd.h>
#include <utime.h>

#define WP_EXPORT __attribute__((visibility("default")))
#define WP_BUF (PATH_MAX + 64)

/* ---------------------------------------------------------------------- */
/* configuration                                                           */

static char wp_root[PATH_MAX];
static size_t wp_root_len;
static int wp_debug;
static pthread_once_t wp_once = PTHREAD_ONCE_INIT;

static void wp_init(void)
{
    const char *r = getenv("WINPATHS_ROOT");
    char tmp[PATH_MAX];

    if (r == NULL || *r == '\0') {
        const char *home = getenv("HOME");
        if (home != NULL && *home == '/')
            snprintf(tmp, sizeof tmp, "%s/winpaths", home);
        else
            snprintf(tmp, sizeof tmp, "/tmp/winpaths-root");
    } else if (r[0] != '/') {
        char cwd[PATH_MAX];
        if (getcwd(cwd, sizeof cwd) == NULL)
            strcpy(cwd, "/");
        snprintf(tmp, sizeof tmp, "%s/%s", cwd, r);
    } else {
        snprintf(tmp, sizeof tmp, "%s", r);
    }
    /* no backslashes in the root itself, no trailing slashes */
    for (char *p = tmp; *p; p++)
        if (*p == '\\')
            *p = '/';
    size_t n = strlen(tmp);
    while (n > 1 && tmp[n - 1] == '/')
        tmp[--n] = '\0';
    memcpy(wp_root, tmp, n + 1);
    wp_root_len = n;

    const char *d = getenv("WINPATHS_DEBUG");
    wp_debug = (d != NULL && *d != '\0' && strcmp(d, "0") != 0);
}

static void *wp_sym(const char *name)
{
    void *p = dlsym(RTLD_NEXT, name);
    if (p == NULL) /* compat-only symbols such as __xstat in glibc >= 2.33 */
        p = dlvsym(RTLD_NEXT, name, "GLIBC_2.2.5");
    return p;
}

#define REAL(name, fail)                                                     \
    static __typeof__(name) *real_fn;                                        \
    if (real_fn == NULL)                                                     \
        real_fn = (__typeof__(name) *)wp_sym(#name);                         \
    if (real_fn == NULL) {                                                   \
        errno = ENOSYS;                                                      \
        return fail;                                                         \
    }

/* ---------------------------------------------------------------------- */
/* the rewrite                                                             */

/* mkdir -p the parent folder of path (an absolute mapped path) */
static void wp_make_parents(const char *path)
{
    static int (*r_mkdir)(const char *, mode_t);
    static int (*r_stat)(const char *, struct stat *);
    char buf[WP_BUF];
    struct stat st;

    if (r_mkdir == NULL)
        r_mkdir = (int (*)(const char *, mode_t))wp_sym("mkdir");
    if (r_stat == NULL)
        r_stat = (int (*)(const char *, struct stat *))wp_sym("stat");
    if (r_mkdir == NULL || r_stat == NULL)
        return;

    size_t n = strlen(path);
    if (n >= sizeof buf)
        return;
    memcpy(buf, path, n + 1);
    while (n > 1 && buf[n - 1] == '/') /* "a/b/" -> parent of "a/b" */
        buf[--n] = '\0';
    char *slash = strrchr(buf, '/');
    if (slash == NULL || slash == buf)
        return;
    *slash = '\0';
    if (r_stat(buf, &st) == 0)
        return; /* parent exists (or is not a folder: let the call fail) */

    int saved = errno;
    for (char *p = buf + 1; *p; p++) {
        if (*p == '/') {
            *p = '\0';
            r_mkdir(buf, 0777);
            *p = '/';
        }
    }
    r_mkdir(buf, 0777);
    errno = saved;
}

#define WP_MKPARENTS 1

/* Windows file names are case-insensitive: when a component of a mapped
 * drive path does not exist as written, use an existing entry of its folder
 * that matches ignoring (ASCII) case.  buf[base..] holds "/comp/comp...". */
static void wp_fold_case(char *buf, size_t base)
{
    static int (*r_lstat)(const char *, struct stat *);
    static DIR *(*r_opendir)(const char *);
    struct stat st;
    int saved = errno;

    if (r_lstat == NULL)
        r_lstat = (int (*)(const char *, struct stat *))wp_sym("lstat");
    if (r_opendir == NULL)
        r_opendir = (DIR * (*)(const char *)) wp_sym("opendir");
    if (r_lstat == NULL || r_opendir == NULL || r_lstat(buf, &st) == 0)
        goto out; /* exists as written: the usual case, one lstat */

    for (char *p = buf + base; *p == '/';) {
        char *comp = p + 1;
        char *end = strchr(comp, '/');
        if (end == NULL)
            end = comp + strlen(comp);
        if (end == comp)
            break; /* trailing slash */
        size_t cl = (size_t)(end - comp);
        char save = *end;
        *end = '\0';
        if (r_lstat(buf, &st) != 0) {
            int found = 0;
            if (errno == ENOENT) {
                *p = '\0';
                DIR *d = r_opendir(buf[0] ? buf : "/");
                *p = '/';
                if (d != NULL) {
                    struct dirent *e;
                    while ((e = readdir(d)) != NULL) {
                        if (strlen(e->d_name) == cl && strcasecmp(e->d_name, comp) == 0) {
                            memcpy(comp, e->d_name, cl);
                            found = 1;
                            break;
                        }
                    }
                    closedir(d);
                }
            }
            if (!found) {
                *end = save;
                break; /* the rest does not exist: keep it as written */
            }
        }
        *end = save;
        p = end;
    }
out:
    errno = saved;
}

/* Finds a drive "X:\" or "X:/" at the start or right after '/' or '\'.
 * Returns the index of the last one, or -1. */
static long wp_find_drive(const char *in)
{
    long found = -1;
    for (long i = 0; in[i] && in[i + 1]; i++) {
        char c = in[i];
        if (((c >= 'A' && c <= 'Z') || (c >= 'a' && c <= 'z')) &&
            in[i + 1] == ':' && (in[i + 2] == '\\' || in[i + 2] == '/') &&
            (i == 0 || in[i - 1] == '/' || in[i - 1] == '\\'))
            found = i;
    }
    return found;
}

/* Sets *out to the path libc should see: in itself when it has no
 * backslash, else the rewritten path in buf (size WP_BUF).
 * Returns 0, or -1 with errno set. */
static int wp_map(const char *in, char *buf, const char **out, int flags)
{
    *out = in;
    if (in == NULL || strchr(in, '\\') == NULL)
        return 0;

    pthread_once(&wp_once, wp_init);

    long d = wp_find_drive(in);
    if (d < 0) {
        size_t n = strlen(in);
        if (n >= WP_BUF) {
            errno = ENAMETOOLONG;
            return -1;
        }
        for (size_t i = 0; i <= n; i++)
            buf[i] = (in[i] == '\\') ? '/' : in[i];
    } else {
        /* "$ROOT/X" then the components, "." and ".." resolved lexically */
        char drive = in[d];
        if (drive >= 'a' && drive <= 'z')
            drive = (char)(drive - 'a' + 'A');
        if (wp_root_len + 3 >= WP_BUF) {
            errno = ENAMETOOLONG;
            return -1;
        }
        size_t len = wp_root_len;
        memcpy(buf, wp_root, len);
        if (len == 1) /* root "/" */
            len = 0;
        buf[len++] = '/';
        buf[len++] = drive;
        buf[len] = '\0';
        size_t base = len; /* never go above "$ROOT/X" */

        const char *p = in + d + 3;
        int trailing = 0;
        while (*p) {
            while (*p == '\\' || *p == '/')
                p++;
            if (*p == '\0') {
                trailing = 1;
                break;
            }
            const char *e = p;
            while (*e && *e != '\\' && *e != '/')
                e++;
            size_t cl = (size_t)(e - p);
            if (cl == 1 && p[0] == '.') {
                /* skip */
            } else if (cl == 2 && p[0] == '.' && p[1] == '.') {
                while (len > base && buf[len - 1] != '/')
                    len--;
                if (len > base)
                    len--; /* the '/' */
                buf[len] = '\0';
            } else {
                if (len + 1 + cl + 2 >= WP_BUF) {
                    errno = ENAMETOOLONG;
                    return -1;
                }
                buf[len++] = '/';
                memcpy(buf + len, p, cl);
                len += cl;
                buf[len] = '\0';
            }
            p = e;
        }
        if (trailing && len > base) {
            buf[len++] = '/';
            buf[len] = '\0';
        }
        wp_fold_case(buf, base);
        if (flags & WP_MKPARENTS)
            wp_make_parents(buf);
    }
    *out = buf;
    if (wp_debug) {
        char msg[2 * WP_BUF + 32];
        int m = snprintf(msg, sizeof msg, "winpaths: %s -> %s\n", in, buf);
        if (m > 0) {
            ssize_t ignored = write(2, msg, (size_t)m < sizeof msg ? (size_t)m : sizeof msg - 1);
            (void)ignored;
        }
    }
    return 0;
}

#define MAP(var, src, flags, fail)                                           \
    char var##_buf[WP_BUF];                                                  \
    const char *var;                                                         \
    if (wp_map((src), var##_buf, &var, (flags)) < 0)                         \
        return fail;

static int wp_fopen_creates(const char *mode)
{
    return mode != NULL && (strchr(mode, 'w') || strchr(mode, 'a') || strchr(mode, 'x'));
}

/* ---------------------------------------------------------------------- */
/* open family                                                             */

#define OPEN_MODE(flags, mode)                                               \
    mode_t mode = 0;                                                         \
    if ((flags) & (O_CREAT | __O_TMPFILE)) {                                 \
        va_list ap;                                                          \
        va_start(ap, flags);                                                 \
        mode = (mode_t)va_arg(ap, int);                                      \
        va_end(ap);                                                          \
    }

WP_EXPORT int open(const char *path, int flags, ...)
{
    OPEN_MODE(flags, mode);
    REAL(open, -1);
    MAP(m, path, (flags & O_CREAT) ? WP_MKPARENTS : 0, -1);
    return real_fn(m, flags, mode);
}

WP_EXPORT int open64(const char *path, int flags, ...)
{
    OPEN_MODE(flags, mode);
    REAL(open64, -1);
    MAP(m, path, (flags & O_CREAT) ? WP_MKPARENTS : 0, -1);
    return real_fn(m, flags, mode);
}

WP_EXPORT int openat(int dirfd, const char *path, int flags, ...)
{
    OPEN_MODE(flags, mode);
    REAL(openat, -1);
    MAP(m, path, (flags & O_CREAT) ? WP_MKPARENTS : 0, -1);
    return real_fn(dirfd, m, flags, mode);
}

WP_EXPORT int openat64(int dirfd, const char *path, int flags, ...)
{
    OPEN_MODE(flags, mode);
    REAL(openat64, -1);
    MAP(m, path, (flags & O_CREAT) ? WP_MKPARENTS : 0, -1);
    return real_fn(dirfd, m, flags, mode);
}

int __open_2(const char *path, int flags);
int __open64_2(const char *path, int flags);
int __openat_2(int dirfd, const char *path, int flags);
int __openat64_2(int dirfd, const char *path, int flags);

WP_EXPORT int __open_2(const char *path, int flags)
{
    REAL(__open_2, -1);
    MAP(m, path, (flags & O_CREAT) ? WP_MKPARENTS : 0, -1);
    return real_fn(m, flags);
}

WP_EXPORT int __open64_2(const char *path, int flags)
{
    REAL(__open64_2, -1);
    MAP(m, path, (flags & O_CREAT) ? WP_MKPARENTS : 0, -1);
    return real_fn(m, flags);
}

WP_EXPORT int __openat_2(int dirfd, const char *path, int flags)
{
    REAL(__openat_2, -1);
    MAP(m, path, (flags & O_CREAT) ? WP_MKPARENTS : 0, -1);
    return real_fn(dirfd, m, flags);
}

WP_EXPORT int __openat64_2(int dirfd, const char *path, int flags)
{
    REAL(__openat64_2, -1);
    MAP(m, path, (flags & O_CREAT) ? WP_MKPARENTS : 0, -1);
    return real_fn(dirfd, m, flags);
}

WP_EXPORT int creat(const char *path, mode_t mode)
{
    REAL(creat, -1);
    MAP(m, path, WP_MKPARENTS, -1);
    return real_fn(m, mode);
}

WP_EXPORT int creat64(const char *path, mode_t mode)
{
    REAL(creat64, -1);
    MAP(m, path, WP_MKPARENTS, -1);
    return real_fn(m, mode);
}

WP_EXPORT FILE *fopen(const char *path, const char *mode)
{
    REAL(fopen, NULL);
    MAP(m, path, wp_fopen_creates(mode) ? WP_MKPARENTS : 0, NULL);
    return real_fn(m, mode);
}

WP_EXPORT FILE *fopen64(const char *path, const char *mode)
{
    REAL(fopen64, NULL);
    MAP(m, path, wp_fopen_creates(mode) ? WP_MKPARENTS : 0, NULL);
    return real_fn(m, mode);
}

WP_EXPORT FILE *freopen(const char *path, const char *mode, FILE *f)
{
    REAL(freopen, NULL);
    MAP(m, path, wp_fopen_creates(mode) ? WP_MKPARENTS : 0, NULL);
    return real_fn(m, mode, f);
}

WP_EXPORT FILE *freopen64(const char *path, const char *mode, FILE *f)
{
    REAL(freopen64, NULL);
    MAP(m, path, wp_fopen_creates(mode) ? WP_MKPARENTS : 0, NULL);
    return real_fn(m, mode, f);
}

/* ---------------------------------------------------------------------- */
/* stat family                                                             */

WP_EXPORT int stat(const char *path, struct stat *st)
{
    REAL(stat, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, st);
}

WP_EXPORT int stat64(const char *path, struct stat64 *st)
{
    REAL(stat64, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, st);
}

WP_EXPORT int lstat(const char *path, struct stat *st)
{
    REAL(lstat, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, st);
}

WP_EXPORT int lstat64(const char *path, struct stat64 *st)
{
    REAL(lstat64, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, st);
}

WP_EXPORT int fstatat(int dirfd, const char *path, struct stat *st, int flags)
{
    REAL(fstatat, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, st, flags);
}

WP_EXPORT int fstatat64(int dirfd, const char *path, struct stat64 *st, int flags)
{
    REAL(fstatat64, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, st, flags);
}

/* pre-2.33 glibc entry points (still used by older binaries) */
int __xstat(int ver, const char *path, struct stat *st);
int __xstat64(int ver, const char *path, struct stat64 *st);
int __lxstat(int ver, const char *path, struct stat *st);
int __lxstat64(int ver, const char *path, struct stat64 *st);
int __fxstatat(int ver, int dirfd, const char *path, struct stat *st, int flags);
int __fxstatat64(int ver, int dirfd, const char *path, struct stat64 *st, int flags);

WP_EXPORT int __xstat(int ver, const char *path, struct stat *st)
{
    REAL(__xstat, -1);
    MAP(m, path, 0, -1);
    return real_fn(ver, m, st);
}

WP_EXPORT int __xstat64(int ver, const char *path, struct stat64 *st)
{
    REAL(__xstat64, -1);
    MAP(m, path, 0, -1);
    return real_fn(ver, m, st);
}

WP_EXPORT int __lxstat(int ver, const char *path, struct stat *st)
{
    REAL(__lxstat, -1);
    MAP(m, path, 0, -1);
    return real_fn(ver, m, st);
}

WP_EXPORT int __lxstat64(int ver, const char *path, struct stat64 *st)
{
    REAL(__lxstat64, -1);
    MAP(m, path, 0, -1);
    return real_fn(ver, m, st);
}

WP_EXPORT int __fxstatat(int ver, int dirfd, const char *path, struct stat *st, int flags)
{
    REAL(__fxstatat, -1);
    MAP(m, path, 0, -1);
    return real_fn(ver, dirfd, m, st, flags);
}

WP_EXPORT int __fxstatat64(int ver, int dirfd, const char *path, struct stat64 *st, int flags)
{
    REAL(__fxstatat64, -1);
    MAP(m, path, 0, -1);
    return real_fn(ver, dirfd, m, st, flags);
}

WP_EXPORT int statx(int dirfd, const char *path, int flags, unsigned int mask, struct statx *st)
{
    REAL(statx, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, flags, mask, st);
}

WP_EXPORT int statfs(const char *path, struct statfs *st)
{
    REAL(statfs, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, st);
}

WP_EXPORT int statfs64(const char *path, struct statfs64 *st)
{
    REAL(statfs64, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, st);
}

WP_EXPORT int statvfs(const char *path, struct statvfs *st)
{
    REAL(statvfs, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, st);
}

WP_EXPORT int statvfs64(const char *path, struct statvfs64 *st)
{
    REAL(statvfs64, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, st);
}

/* ---------------------------------------------------------------------- */
/* access                                                                  */

WP_EXPORT int access(const char *path, int mode)
{
    REAL(access, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, mode);
}

WP_EXPORT int faccessat(int dirfd, const char *path, int mode, int flags)
{
    REAL(faccessat, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, mode, flags);
}

WP_EXPORT int euidaccess(const char *path, int mode)
{
    REAL(euidaccess, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, mode);
}

WP_EXPORT int eaccess(const char *path, int mode)
{
    REAL(eaccess, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, mode);
}

WP_EXPORT long pathconf(const char *path, int name)
{
    REAL(pathconf, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, name);
}

/* ---------------------------------------------------------------------- */
/* folders                                                                 */

WP_EXPORT int mkdir(const char *path, mode_t mode)
{
    REAL(mkdir, -1);
    MAP(m, path, WP_MKPARENTS, -1);
    return real_fn(m, mode);
}

WP_EXPORT int mkdirat(int dirfd, const char *path, mode_t mode)
{
    REAL(mkdirat, -1);
    MAP(m, path, WP_MKPARENTS, -1);
    return real_fn(dirfd, m, mode);
}

WP_EXPORT int rmdir(const char *path)
{
    REAL(rmdir, -1);
    MAP(m, path, 0, -1);
    return real_fn(m);
}

WP_EXPORT int chdir(const char *path)
{
    REAL(chdir, -1);
    MAP(m, path, 0, -1);
    return real_fn(m);
}

WP_EXPORT DIR *opendir(const char *path)
{
    REAL(opendir, NULL);
    MAP(m, path, 0, NULL);
    return real_fn(m);
}

WP_EXPORT int scandir(const char *path, struct dirent ***list,
                      int (*sel)(const struct dirent *),
                      int (*cmp)(const struct dirent **, const struct dirent **))
{
    REAL(scandir, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, list, sel, cmp);
}

WP_EXPORT int scandir64(const char *path, struct dirent64 ***list,
                        int (*sel)(const struct dirent64 *),
                        int (*cmp)(const struct dirent64 **, const struct dirent64 **))
{
    REAL(scandir64, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, list, sel, cmp);
}

WP_EXPORT int inotify_add_watch(int fd, const char *path, uint32_t mask)
{
    REAL(inotify_add_watch, -1);
    MAP(m, path, 0, -1);
    return real_fn(fd, m, mask);
}

/* ---------------------------------------------------------------------- */
/* removing, renaming, links                                               */

WP_EXPORT int unlink(const char *path)
{
    REAL(unlink, -1);
    MAP(m, path, 0, -1);
    return real_fn(m);
}

WP_EXPORT int unlinkat(int dirfd, const char *path, int flags)
{
    REAL(unlinkat, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, flags);
}

WP_EXPORT int rename(const char *from, const char *to)
{
    REAL(rename, -1);
    MAP(a, from, 0, -1);
    MAP(b, to, 0, -1);
    return real_fn(a, b);
}

WP_EXPORT int renameat(int fd1, const char *from, int fd2, const char *to)
{
    REAL(renameat, -1);
    MAP(a, from, 0, -1);
    MAP(b, to, 0, -1);
    return real_fn(fd1, a, fd2, b);
}

WP_EXPORT int renameat2(int fd1, const char *from, int fd2, const char *to, unsigned int flags)
{
    REAL(renameat2, -1);
    MAP(a, from, 0, -1);
    MAP(b, to, 0, -1);
    return real_fn(fd1, a, fd2, b, flags);
}

WP_EXPORT int link(const char *from, const char *to)
{
    REAL(link, -1);
    MAP(a, from, 0, -1);
    MAP(b, to, 0, -1);
    return real_fn(a, b);
}

WP_EXPORT int linkat(int fd1, const char *from, int fd2, const char *to, int flags)
{
    REAL(linkat, -1);
    MAP(a, from, 0, -1);
    MAP(b, to, 0, -1);
    return real_fn(fd1, a, fd2, b, flags);
}

WP_EXPORT int symlink(const char *target, const char *linkpath)
{
    REAL(symlink, -1);
    MAP(a, target, 0, -1);
    MAP(b, linkpath, 0, -1);
    return real_fn(a, b);
}

WP_EXPORT int symlinkat(const char *target, int dirfd, const char *linkpath)
{
    REAL(symlinkat, -1);
    MAP(a, target, 0, -1);
    MAP(b, linkpath, 0, -1);
    return real_fn(a, dirfd, b);
}

WP_EXPORT ssize_t readlink(const char *path, char *buf, size_t size)
{
    REAL(readlink, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, buf, size);
}

WP_EXPORT ssize_t readlinkat(int dirfd, const char *path, char *buf, size_t size)
{
    REAL(readlinkat, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, buf, size);
}

WP_EXPORT char *realpath(const char *path, char *resolved)
{
    REAL(realpath, NULL);
    MAP(m, path, 0, NULL);
    return real_fn(m, resolved);
}

WP_EXPORT char *canonicalize_file_name(const char *path)
{
    REAL(canonicalize_file_name, NULL);
    MAP(m, path, 0, NULL);
    return real_fn(m);
}

/* ---------------------------------------------------------------------- */
/* attributes, times, size                                                 */

WP_EXPORT int chmod(const char *path, mode_t mode)
{
    REAL(chmod, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, mode);
}

WP_EXPORT int fchmodat(int dirfd, const char *path, mode_t mode, int flags)
{
    REAL(fchmodat, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, mode, flags);
}

WP_EXPORT int chown(const char *path, uid_t u, gid_t g)
{
    REAL(chown, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, u, g);
}

WP_EXPORT int lchown(const char *path, uid_t u, gid_t g)
{
    REAL(lchown, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, u, g);
}

WP_EXPORT int fchownat(int dirfd, const char *path, uid_t u, gid_t g, int flags)
{
    REAL(fchownat, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, u, g, flags);
}

WP_EXPORT int utime(const char *path, const struct utimbuf *t)
{
    REAL(utime, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, t);
}

WP_EXPORT int utimes(const char *path, const struct timeval t[2])
{
    REAL(utimes, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, t);
}

WP_EXPORT int lutimes(const char *path, const struct timeval t[2])
{
    REAL(lutimes, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, t);
}

WP_EXPORT int futimesat(int dirfd, const char *path, const struct timeval t[2])
{
    REAL(futimesat, -1);
    MAP(m, path, 0, -1);
    return real_fn(dirfd, m, t);
}

WP_EXPORT int utimensat(int dirfd, const char *path, const struct timespec t[2], int flags)
{
    REAL(utimensat, -1);
    MAP(m, path, 0, -1); /* path may be NULL (futimens): passed on as is */
    return real_fn(dirfd, m, t, flags);
}

WP_EXPORT int truncate(const char *path, off_t len)
{
    REAL(truncate, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, len);
}

WP_EXPORT int truncate64(const char *path, off64_t len)
{
    REAL(truncate64, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, len);
}

WP_EXPORT int mknod(const char *path, mode_t mode, dev_t dev)
{
    REAL(mknod, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, mode, dev);
}

WP_EXPORT int mkfifo(const char *path, mode_t mode)
{
    REAL(mkfifo, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, mode);
}

/* ---------------------------------------------------------------------- */
/* extended attributes                                                     */

WP_EXPORT ssize_t getxattr(const char *path, const char *name, void *v, size_t n)
{
    REAL(getxattr, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, name, v, n);
}

WP_EXPORT ssize_t lgetxattr(const char *path, const char *name, void *v, size_t n)
{
    REAL(lgetxattr, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, name, v, n);
}

WP_EXPORT int setxattr(const char *path, const char *name, const void *v, size_t n, int f)
{
    REAL(setxattr, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, name, v, n, f);
}

WP_EXPORT int lsetxattr(const char *path, const char *name, const void *v, size_t n, int f)
{
    REAL(lsetxattr, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, name, v, n, f);
}

WP_EXPORT ssize_t listxattr(const char *path, char *list, size_t n)
{
    REAL(listxattr, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, list, n);
}

WP_EXPORT ssize_t llistxattr(const char *path, char *list, size_t n)
{
    REAL(llistxattr, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, list, n);
}

WP_EXPORT int removexattr(const char *path, const char *name)
{
    REAL(removexattr, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, name);
}

WP_EXPORT int lremovexattr(const char *path, const char *name)
{
    REAL(lremovexattr, -1);
    MAP(m, path, 0, -1);
    return real_fn(m, name);
}
