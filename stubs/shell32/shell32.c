/* Stand-in for shell32.dll's FindExecutableA, which Mono loads here as libshell32.so for the
 * Declare in Common.vb. It takes Windows-style paths (backslashes) as well. The one association it
 * knows is .pdf, which opens with the PDF reader stand-in whose full path is given at build time
 * as PDF_READER. */
#include <limits.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

#define SE_ERR_FNF 2
#define SE_ERR_NOASSOC 31
#define RESULT_SIZE 255

long FindExecutableA(const char *file, const char *directory, char *result)
{
    char path[PATH_MAX];
    char *c;
    const char *extension;

    result[0] = '\0';
    strncpy(path, file, PATH_MAX - 1);
    path[PATH_MAX - 1] = '\0';
    for (c = path; *c; c++)
        if (*c == '\\')
            *c = '/';
    if (access(path, F_OK) != 0)
        return SE_ERR_FNF;
    extension = strrchr(path, '.');
    if (extension == NULL || strcasecmp(extension, ".pdf") != 0)
        return SE_ERR_NOASSOC;
    strncpy(result, PDF_READER, RESULT_SIZE - 1);
    result[RESULT_SIZE - 1] = '\0';
    return 42;
}
