/* Stand-in for elevate.exe, which runs a program with administrator rights on Windows. There are no
   such rights here: it runs the program given after -wait with the arguments after it, waits for it
   and ends with its exit code, or with 1 when it can't be started. As on Windows, a program named
   without a folder is looked for in the working folder first, then on the PATH. */

#include <spawn.h>
#include <stdio.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

extern char **environ;

int main(int argc, char **argv)
{
    int first = (argc > 1 && strcmp(argv[1], "-wait") == 0) ? 2 : 1;
    pid_t child;
    int status;
    if (first >= argc)
        return 1;
    if ((access(argv[first], X_OK) == 0 ? posix_spawn : posix_spawnp)(&child, argv[first], NULL, NULL, argv + first, environ) != 0)
    {
        fprintf(stderr, "elevate: can't start %s\n", argv[first]);
        return 1;
    }
    if (waitpid(child, &status, 0) < 0 || !WIFEXITED(status))
        return 1;
    return WEXITSTATUS(status);
}
