/* Stand-in for shell32.dll off Windows: ShellExecuteA starts the named program, found on PATH,
   with its parameters as one argument. Built by src/MSTCatalog.vbproj as libshell32.so beside
   the executable, where Mono looks for Lib "shell32.dll". Like ShellExecute it answers above 32
   on success and 2 (file not found) otherwise. */
#include <spawn.h>
#include <stddef.h>

extern char **environ;

int ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters,
                  const char *directory, int show)
{
    pid_t pid;
    char *argv[] = {(char *)file, (char *)parameters, NULL};
    if (parameters == NULL || parameters[0] == '\0')
        argv[1] = NULL;
    return posix_spawnp(&pid, file, NULL, NULL, argv, environ) == 0 ? 42 : 2;
}
