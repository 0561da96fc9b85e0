/* Stand-in for the shell32.dll calls of the file list: ShellExecuteA opens a file with the
 * desktop's opener (xdg-open); SHObjectProperties, the file's properties sheet, has no desktop
 * counterpart here and only writes the file's properties to standard error. */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <unistd.h>
#include <time.h>
#include <sys/stat.h>
#include <sys/wait.h>

long ShellExecuteA(void *hwnd, const char *verb, const char *file, const char *params, const char *dir, int show)
{
    (void)hwnd; (void)verb; (void)params; (void)dir; (void)show;
    if (!file || access(file, F_OK) != 0) return 2; /* ERROR_FILE_NOT_FOUND */
    pid_t pid = fork();
    if (pid == 0) {
        if (fork() == 0) {
            execlp("xdg-open", "xdg-open", file, (char *)NULL);
            _exit(127);
        }
        _exit(0);
    }
    if (pid < 0) return 31; /* SE_ERR_NOASSOC */
    waitpid(pid, NULL, 0);
    return 42;
}

int SHObjectProperties(void *hwnd, int type, const char *path, const char *page)
{
    struct stat st;
    (void)hwnd; (void)type; (void)page;
    if (!path || stat(path, &st) != 0) return 0;
    fprintf(stderr, "%s: %lld bytes, modified %s", path, (long long)st.st_size, ctime(&st.st_mtime));
    return 1;
}
