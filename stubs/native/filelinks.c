/* Stand-in for FileLinks.dll, the reference-file link store (frmPKMMain AddFileLink /
 * ResolveFileLink):
 *   RefFileAPI_newLink(path, &ret, linkFile)  writes a link to path into linkFile;
 *   RefFileAPI_updateLink(base, &ret)         reads base + ".lnk" and gives back the linked path,
 *                                             or a text starting with "ERROR" when the link
 *                                             cannot be read or its file is gone.
 * The link file holds one line: the linked path as the program gave it. Strings are ANSI
 * (Declare without a charset; UTF-8 under Mono); ret is replaced with a malloc'ed copy, which
 * the marshaller frees. Backslashes in paths are read as '/', as Mono's IO does with MONO_IOMAP. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

static char *unix_path(const char *path, const char *suffix)
{
    size_t n = strlen(path), m = suffix ? strlen(suffix) : 0;
    char *p = malloc(n + m + 1);
    if (p == NULL) return NULL;
    for (size_t i = 0; i < n; i++) p[i] = path[i] == '\\' ? '/' : path[i];
    if (m) memcpy(p + n, suffix, m);
    p[n + m] = '\0';
    return p;
}

static void answer(char **ret, const char *text)
{
    if (ret == NULL) return;
    char *copy = strdup(text);
    if (copy == NULL) return;
    free(*ret);
    *ret = copy;
}

void RefFileAPI_newLink(const char *path, char **ret, const char *linkFile)
{
    if (path == NULL || linkFile == NULL) { answer(ret, "ERROR: no path"); return; }
    char *file = unix_path(linkFile, NULL);
    FILE *f = file ? fopen(file, "w") : NULL;
    free(file);
    if (f == NULL) { answer(ret, "ERROR: cannot write link"); return; }
    fprintf(f, "%s\n", path);
    fclose(f);
    answer(ret, path);
}

void RefFileAPI_updateLink(const char *base, char **ret)
{
    if (base == NULL) { answer(ret, "ERROR: no path"); return; }
    char *file = unix_path(base, ".lnk");
    FILE *f = file ? fopen(file, "r") : NULL;
    free(file);
    if (f == NULL) { answer(ret, "ERROR: no link"); return; }
    char line[4096];
    char *got = fgets(line, sizeof line, f);
    fclose(f);
    if (got == NULL) { answer(ret, "ERROR: empty link"); return; }
    line[strcspn(line, "\r\n")] = '\0';
    char *target = unix_path(line, NULL);
    struct stat st;
    int found = target != NULL && stat(target, &st) == 0;
    free(target);
    answer(ret, found ? line : "ERROR: linked file not found");
}
