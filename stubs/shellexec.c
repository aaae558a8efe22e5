/*
 * Stand-in for the Windows shell's handling of a URI scheme (steam://, com.epicgames.launcher://,
 * ms-windows-store://) when A's AdHelper shell-executes a store link. Debian's Mono 6.8 looks the
 * link up as a program on its path and never hands it to xdg-open; loaded with LD_PRELOAD, this
 * library lets such a path pass as a program and runs `xdg-open LINK` in its place, so the link
 * reaches stubs/xdg-open. Paths without "://" go to the C library untouched.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

/* The link in a path such as "/some/dir/steam://openurl/...", or NULL. */
static const char *link_in(const char *path)
{
    const char *start = path ? strstr(path, "://") : NULL;
    if (start == NULL)
        return NULL;
    while (start > path && start[-1] != '/')
        start--;
    return start;
}

int access(const char *path, int mode)
{
    static int (*next)(const char *, int);
    if (link_in(path))
        return 0;
    if (!next)
        next = dlsym(RTLD_NEXT, "access");
    return next(path, mode);
}

int stat(const char *path, struct stat *buf)
{
    static int (*next)(const char *, struct stat *);
    if (link_in(path)) {
        memset(buf, 0, sizeof *buf);
        buf->st_mode = S_IFREG | 0755;
        return 0;
    }
    if (!next)
        next = dlsym(RTLD_NEXT, "stat");
    return next(path, buf);
}

int execve(const char *path, char *const argv[], char *const envp[])
{
    static int (*next)(const char *, char *const[], char *const[]);
    const char *link = link_in(path);
    if (!next)
        next = dlsym(RTLD_NEXT, "execve");
    if (link) {
        char *const shell[] = { "sh", "-c", "exec xdg-open \"$0\"", (char *)link, NULL };
        return next("/bin/sh", shell, envp);
    }
    return next(path, argv, envp);
}
