/* Stand-in for the shell32.dll entry points brilaNo declares. No program associations or shell
 * icons are known here: FindExecutable and ShellExecute answer "no association" (31, an error
 * code as the callers check: <= 32; the result buffer is left as the caller filled it),
 * SHGetFileInfo finds no icon (0). */
#include <stddef.h>

#define SE_ERR_FNF 2
#define SE_ERR_NOASSOC 31

long FindExecutable(const char *file, const char *dir, char *result)
{
    (void)file; (void)dir; (void)result;
    return SE_ERR_NOASSOC;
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
