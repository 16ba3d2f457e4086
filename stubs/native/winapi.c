/*
 * Stand-in for the three Windows calls that DriverCore declares from kernel32 and shell32:
 * ExpandEnvironmentStringsA, ExtractIconA and ShellExecuteA. It is built only off Windows and
 * placed beside the program as libkernel32.so, libshell32.so and libShell32.so, the names Mono
 * probes for those libraries. It is not Windows: it expands from this process's environment,
 * has no icons, and opens files with xdg-open.
 */
#include <spawn.h>
#include <stdint.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>

extern char **environ;

/* Expands each %NAME% from the environment; an unknown name is kept as written. Returns the
 * characters needed with the terminator, and copies only when they fit in nSize. */
intptr_t ExpandEnvironmentStringsA(const char *src, char *dst, intptr_t nSize)
{
    size_t cap = strlen(src) + 1, len = 0;
    char *out = malloc(cap);
    const char *p = src;
    while (*p) {
        const char *end = (*p == '%') ? strchr(p + 1, '%') : NULL;
        const char *val = NULL;
        size_t take = 1;
        if (end) {
            char name[256];
            size_t n = (size_t)(end - p - 1);
            if (n > 0 && n < sizeof name) {
                memcpy(name, p + 1, n);
                name[n] = '\0';
                val = getenv(name);
            }
            if (val) take = n + 2;
        }
        const char *piece = val ? val : p;
        size_t plen = val ? strlen(val) : 1;
        if (len + plen + 1 > cap) {
            cap = (len + plen + 1) * 2;
            out = realloc(out, cap);
        }
        memcpy(out + len, piece, plen);
        len += plen;
        p += take;
    }
    out[len] = '\0';
    if (dst && (intptr_t)(len + 1) <= nSize) memcpy(dst, out, len + 1);
    free(out);
    return (intptr_t)(len + 1);
}

/* The stand-in Windows holds no icons: 0 means no icon at that index. */
intptr_t ExtractIconA(void *hInst, const char *file, intptr_t index)
{
    (void)hInst; (void)file; (void)index;
    return 0;
}

/* Opens the file with xdg-open. Returns 42 when it was handed on, 2 (file not found) when it is
 * missing, 31 (no association) when this machine has no xdg-open. */
intptr_t ShellExecuteA(void *hwnd, const char *op, const char *file, const char *params,
                       const char *dir, int show)
{
    (void)hwnd; (void)op; (void)params; (void)dir; (void)show;
    if (!file) return 2;
    char *path = strdup(file);
    for (char *c = path; *c; c++)
        if (*c == '\\') *c = '/';
    intptr_t result = 42;
    if (access(path, F_OK) != 0) {
        result = 2;
    } else {
        pid_t pid;
        char *argv[] = { "xdg-open", path, NULL };
        if (posix_spawnp(&pid, "xdg-open", NULL, NULL, argv, environ) != 0) result = 31;
    }
    free(path);
    return result;
}
