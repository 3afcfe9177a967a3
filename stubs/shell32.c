/* Stand-in for the Windows shell's ShellExecuteA (shell32.dll), which Mono cannot load.
 * It opens nothing: it prints "<operation> <file>" on standard output, so that a run shows
 * what the program asked the shell to open, and returns 42 (above 32 is success). */
#include <stdio.h>

int ShellExecuteA(int hwnd, const char *operation, const char *file, const char *parameters,
                  const char *directory, int show)
{
    printf("%s %s\n", operation, file);
    fflush(stdout);
    return 42;
}
