/* Stand-in for the shell32.dll entry points brilaNo declares. The only document program here is
 * the stand-in viewer DocViewer.exe (docviewer.c), installed next to this library: FindExecutable
 * answers its path for every existing file but web pages (no browser is installed),
 * and "no association" (31) otherwise, or "file not found" (2) for a missing file; the callers
 * treat <= 32 as failure. ShellExecute starts nothing (31). SHGetFileInfo finds no icon (0). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

#define SE_ERR_FNF 2
#define SE_ERR_NOASSOC 31
#define FOUND 42
#define RESULT_SIZE 255 /* the callers pass Space(255) */

static void unix_path(const char *path, char *out, size_t size)
{
    size_t i;
    for (i = 0; path[i] && i + 1 < size; i++) out[i] = path[i] == '\\' ? '/' : path[i];
    out[i] = '\0';
}

long FindExecutable(const char *file, const char *dir, char *result)
{
    char path[4096], viewer[4096];
    const char *ext;
    Dl_info info;
    (void)dir;
    if (file == NULL || file[0] == '\0') return SE_ERR_FNF;
    unix_path(file, path, sizeof path);
    if (access(path, F_OK) != 0) return SE_ERR_FNF;
    ext = strrchr(path, '.');
    if (ext != NULL && (strcasecmp(ext, ".htm") == 0 || strcasecmp(ext, ".html") == 0)) return SE_ERR_NOASSOC;
    if (!dladdr((void *)FindExecutable, &info) || info.dli_fname == NULL) return SE_ERR_NOASSOC;
    const char *slash = strrchr(info.dli_fname, '/');
    snprintf(viewer, sizeof viewer, "%.*sDocViewer.exe", slash ? (int)(slash - info.dli_fname + 1) : 0, info.dli_fname);
    if (access(viewer, F_OK) != 0 || result == NULL) return SE_ERR_NOASSOC;
    size_t i;
    for (i = 0; viewer[i] && i + 1 < RESULT_SIZE; i++) result[i] = viewer[i];
    result[i] = '\0';
    return FOUND;
}
long FindExecutableA(const char *file, const char *dir, char *result) { return FindExecutable(file, dir, result); }

long ShellExecute(long hwnd, const char *op, const char *file, const char *params, const char *dir, int show)
{
    (void)hwnd; (void)op; (void)params; (void)dir; (void)show;
    if (file == NULL || file[0] == '\0') return SE_ERR_FNF;
    return SE_ERR_NOASSOC;
}
long ShellExecuteA(long hwnd, const char *op, const char *file, const char *params, const char *dir, int show)
{ return ShellExecute(hwnd, op, file, params, dir, show); }

long SHGetFileInfo(const void *path, int attributes, void *info, int size, int flags)
{ (void)path; (void)attributes; (void)info; (void)size; (void)flags; return 0; }
long SHGetFileInfoA(const void *path, int attributes, void *info, int size, int flags)
{ return SHGetFileInfo(path, attributes, info, size, flags); }
long SHGetFileInfoW(const void *path, int attributes, void *info, int size, int flags)
{ return SHGetFileInfo(path, attributes, info, size, flags); }
