/* Stands in for the Windows shell, explorer.exe, which the program starts with an address or a
 * folder to show (e.g. the Google sign-out page). It hands the first argument to the desktop's
 * handler (xdg-open) where there is one; otherwise it only tells on stderr what it was asked to
 * open. It is native, and found on PATH (the start script puts its folder there), because Mono
 * starts a managed .exe found on PATH by its bare name, which fails outside its folder. */
#include <stdio.h>
#include <unistd.h>

int main(int argc, char **argv)
{
    if (argc > 1) {
        char *open[] = { "xdg-open", argv[1], NULL };
        execvp("xdg-open", open);
        fprintf(stderr, "[explorer] %s\n", argv[1]);
    }
    return 0;
}
