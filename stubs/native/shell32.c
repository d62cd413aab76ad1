/* Stand-in for shell32.dll (Declare ... Lib "shell32"), the folder chooser of
 * basFolder.GetFolderName (002): SHBrowseForFolder shows a real folder dialog
 * (zenity --file-selection --directory, titled with BROWSEINFO.lpszTitle) and returns a pidl,
 * a non-zero handle to the chosen path (0 on cancel); SHGetPathFromIDList copies that path into
 * the caller's MAX_PATH buffer; SHFree (ordinal 195, Alias "#195") frees the pidl. The pidl is a
 * table index, not a pointer, because the Declares carry it as a 32-bit Integer. */
#include <errno.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

#define MAX_PATH 260

extern char **environ;

/* BROWSEINFOA as basFolder.BROWSEINFO is marshalled (String fields as char*). */
typedef struct {
    void *hwndOwner;
    void *pidlRoot;
    char *pszDisplayName;
    const char *lpszTitle;
    unsigned int ulFlags;
    void *lpfn;
    intptr_t lParam;
    int iImage;
} BROWSEINFOA;

static char **pidls;
static int npidls;

static int pidl_new(char *path)
{
    int i;
    char **grown;

    for (i = 0; i < npidls; i++)
        if (!pidls[i])
            break;
    if (i == npidls) {
        grown = realloc(pidls, (npidls + 8) * sizeof *pidls);
        if (!grown)
            return 0;
        memset(grown + npidls, 0, 8 * sizeof *pidls);
        pidls = grown;
        npidls += 8;
    }
    pidls[i] = path;
    return i + 1;
}

static const char *pidl_path(int pidl)
{
    if (pidl < 1 || pidl > npidls)
        return NULL;
    return pidls[pidl - 1];
}

int SHBrowseForFolder(BROWSEINFOA *lpbi)
{
    char *title = NULL;
    char *argv[5];
    int argc = 0;
    int fds[2];
    posix_spawn_file_actions_t fa;
    pid_t pid;
    char *out = NULL, *grown;
    size_t len = 0, cap = 0;
    ssize_t n;
    int status = 0, waited, pidl;
    const char *name;

    argv[argc++] = "zenity";
    argv[argc++] = "--file-selection";
    argv[argc++] = "--directory";
    if (lpbi->lpszTitle) {
        title = malloc(strlen(lpbi->lpszTitle) + sizeof "--title=");
        if (!title)
            return 0;
        strcpy(title, "--title=");
        strcat(title, lpbi->lpszTitle);
        argv[argc++] = title;
    }
    argv[argc] = NULL;

    if (pipe(fds) != 0) {
        free(title);
        return 0;
    }
    posix_spawn_file_actions_init(&fa);
    posix_spawn_file_actions_adddup2(&fa, fds[1], STDOUT_FILENO);
    posix_spawn_file_actions_addclose(&fa, fds[0]);
    posix_spawn_file_actions_addclose(&fa, fds[1]);
    if (posix_spawnp(&pid, "zenity", &fa, NULL, argv, environ) != 0) {
        posix_spawn_file_actions_destroy(&fa);
        close(fds[0]);
        close(fds[1]);
        free(title);
        return 0;
    }
    posix_spawn_file_actions_destroy(&fa);
    close(fds[1]);
    free(title);

    for (;;) {
        if (len + 256 > cap) {
            grown = realloc(out, cap + 4096);
            if (!grown)
                break;
            out = grown;
            cap += 4096;
        }
        n = read(fds[0], out + len, cap - len - 1);
        if (n < 0 && errno == EINTR)
            continue;
        if (n <= 0)
            break;
        len += n;
    }
    close(fds[0]);

    do
        waited = waitpid(pid, &status, 0);
    while (waited < 0 && errno == EINTR);

    /* zenity prints the chosen folder and exits 0; on cancel it prints nothing and exits 1.
     * (If the runtime reaped the child first, the printed path alone tells.) */
    if (!out || (waited == pid && !(WIFEXITED(status) && WEXITSTATUS(status) == 0))) {
        free(out);
        return 0;
    }
    out[len] = '\0';
    while (len > 0 && (out[len - 1] == '\n' || out[len - 1] == '\r'))
        out[--len] = '\0';
    if (len == 0) {
        free(out);
        return 0;
    }

    if (lpbi->pszDisplayName) {
        name = strrchr(out, '/');
        name = (name && name[1]) ? name + 1 : out;
        strncpy(lpbi->pszDisplayName, name, MAX_PATH - 1);
        lpbi->pszDisplayName[MAX_PATH - 1] = '\0';
    }

    pidl = pidl_new(out);
    if (!pidl)
        free(out);
    return pidl;
}

/* pszPath: the caller's buffer of MAX_PATH characters (char*, as a ByVal String is passed). */
int SHGetPathFromIDList(int pidl, char *pszPath)
{
    const char *path = pidl_path(pidl);

    if (!path || !pszPath || strlen(path) >= MAX_PATH)
        return 0;
    strcpy(pszPath, path);
    return 1;
}

int shfree_impl(int pidl)
{
    if (pidl >= 1 && pidl <= npidls) {
        free(pidls[pidl - 1]);
        pidls[pidl - 1] = NULL;
    }
    return 0;
}

/* SHFree is exported by ordinal 195; Mono looks the Alias "#195" up as a symbol of that name. */
__asm__(".globl \"#195\"\n.type \"#195\", @function\n.set \"#195\", shfree_impl");
