/* Stands in for nothing outside: Mono maps a Windows path (c:\bmo\img\x.jpg, /bmo/img\x.jpg) for its own file calls
 * under MONO_IOMAP, but libgdiplus (System.Drawing's Image.Save, Image.FromFile, New Bitmap(file)) opens the file it
 * is given with fopen as it stands, so a picture landed in a file of that literal name and was not found again.
 * Preloaded into the program (LD_PRELOAD, run.sh and .ci/run), this fopen maps such a path as MONO_IOMAP does
 * (backslashes to slashes, the drive letter dropped) and hands on to the C library's fopen. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

FILE *fopen(const char *path, const char *mode)
{
    static FILE *(*real_fopen)(const char *, const char *);
    if (!real_fopen)
        real_fopen = (FILE *(*)(const char *, const char *))dlsym(RTLD_NEXT, "fopen");
    if (path == NULL || strchr(path, '\\') == NULL)
        return real_fopen(path, mode);
    const char *p = path;
    if (((p[0] >= 'a' && p[0] <= 'z') || (p[0] >= 'A' && p[0] <= 'Z')) && p[1] == ':')
        p += 2;
    char *mapped = strdup(p);
    if (mapped == NULL)
        return real_fopen(path, mode);
    for (char *c = mapped; *c; c++)
        if (*c == '\\')
            *c = '/';
    FILE *f = real_fopen(mapped, mode);
    free(mapped);
    return f;
}
