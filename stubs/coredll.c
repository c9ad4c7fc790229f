/* Stand-in for coredll.dll, the device's system library: the calls the program makes. */
#include <spawn.h>
#include <sys/wait.h>
#include <unistd.h>

extern char **environ;

/* No native window has the focus here. */
void *GetFocus(void) { return 0; }

/* Starts image (looked up on PATH) with cmdline as its one argument and does not wait for it.
   Returns nonzero when it started. */
int CreateProcess(const char *image, const char *cmdline, void *pa, void *ta, int inherit,
                  int flags, void *env, void *dir, void *startup, void *procinfo)
{
    int status;
    pid_t child = fork();
    if (child == 0) {
        pid_t program;
        char *argv[] = {(char *)image, (char *)cmdline, 0};
        _exit(posix_spawnp(&program, image, 0, 0, argv, environ) != 0);
    }
    return child > 0 && waitpid(child, &status, 0) == child && WIFEXITED(status) && WEXITSTATUS(status) == 0;
}

/* CreateProcess here hands back no handles in procinfo, so there is none to close: 0 fails. */
int CloseHandle(int handle) { return handle != 0; }
