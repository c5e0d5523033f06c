/*
 * Stand-in for shell32.dll's SHFileOperationA on machines without Windows.
 * Built into libshell32.so beside MirrorMe.exe, where Mono finds it for "shell32.dll".
 * It does the work of FO_COPY and FO_DELETE for the paths that WindowsFile hands it.
 */
#define _XOPEN_SOURCE 700
#include <errno.h>
#include <fcntl.h>
#include <ftw.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

#define FO_COPY 2
#define FO_DELETE 3
#define FOF_MULTIDESTFILES 0x1

/* Laid out as shell32's SHFILEOPSTRUCTA in a 64-bit process: pointer-sized handles, natural
 * alignment, a 2-byte fFlags and a 4-byte BOOL. */
typedef struct {
    void *hwnd;
    unsigned int wFunc;
    const char *pFrom;
    const char *pTo;
    unsigned short fFlags;
    int fAnyOperationsAborted;
    void *hNameMappings;
    const char *lpszProgressTitle;
} SHFILEOPSTRUCT;

/* A list entry with "\" turned into "/", into a buffer of 4096 bytes. */
static void unix_path(const char *from, char *to)
{
    snprintf(to, 4096, "%s", from);
    for (char *p = to; *p; p++)
        if (*p == '\\')
            *p = '/';
}

/* Makes every missing folder above the file named by path. */
static int make_parents(const char *path)
{
    char buf[4096];
    snprintf(buf, sizeof buf, "%s", path);
    for (char *p = buf + 1; *p; p++) {
        if (*p != '/')
            continue;
        *p = 0;
        if (mkdir(buf, 0777) != 0 && errno != EEXIST)
            return errno;
        *p = '/';
    }
    return 0;
}

/* Copies one file, overwriting the destination and keeping the last-write time. */
static int copy_file(const char *src, const char *dst)
{
    struct stat st;
    char buf[65536];
    ssize_t n;
    int in, out, err = 0;

    if (stat(src, &st) != 0)
        return errno;
    if ((err = make_parents(dst)) != 0)
        return err;
    if ((in = open(src, O_RDONLY)) < 0)
        return errno;
    if ((out = open(dst, O_WRONLY | O_CREAT | O_TRUNC, st.st_mode & 0777)) < 0) {
        err = errno;
        close(in);
        return err;
    }
    while ((n = read(in, buf, sizeof buf)) > 0)
        if (write(out, buf, n) != n) {
            err = errno ? errno : EIO;
            break;
        }
    if (n < 0)
        err = errno;
    if (!err) {
        struct timespec times[2] = { st.st_atim, st.st_mtim };
        if (futimens(out, times) != 0)
            err = errno;
    }
    close(in);
    if (close(out) != 0 && !err)
        err = errno;
    return err;
}

static int remove_entry(const char *path, const struct stat *st, int flag, struct FTW *ftw)
{
    (void)st; (void)flag; (void)ftw;
    return remove(path) == 0 ? 0 : errno;
}

/* Deletes a file, or a folder with all it holds. */
static int delete_path(const char *path)
{
    struct stat st;
    if (lstat(path, &st) != 0)
        return errno;
    if (S_ISDIR(st.st_mode))
        return nftw(path, remove_entry, 16, FTW_DEPTH | FTW_PHYS);
    return unlink(path) == 0 ? 0 : errno;
}

int SHFileOperationA(SHFILEOPSTRUCT *op)
{
    const char *from = op->pFrom, *to = op->pTo;
    char src[4096], dst[4096];
    int err = 0, done = 0;

    op->fAnyOperationsAborted = 0;
    if (op->wFunc != FO_COPY && op->wFunc != FO_DELETE)
        return EINVAL;
    if (from == NULL || (op->wFunc == FO_COPY && to == NULL))
        return EINVAL;

    /* Each list is entries closed by NUL, with an empty entry at the end. */
    for (; *from; from += strlen(from) + 1, done++) {
        unix_path(from, src);
        if (op->wFunc == FO_DELETE) {
            err = delete_path(src);
        } else {
            if (!*to) {
                err = EINVAL;
                break;
            }
            unix_path(to, dst);
            if (op->fFlags & FOF_MULTIDESTFILES) {
                to += strlen(to) + 1;
            } else {
                const char *name = strrchr(src, '/');
                size_t len = strlen(dst);
                snprintf(dst + len, sizeof dst - len, "/%s", name ? name + 1 : src);
            }
            err = copy_file(src, dst);
        }
        if (err)
            break;
    }
    if (err) {
        /* Stopped partway when some entries were done before the failure. */
        op->fAnyOperationsAborted = done > 0;
    }
    return err;
}
