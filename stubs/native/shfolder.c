/* Stand-in for shfolder.dll (Declare ... Lib "shfolder" / "shfolder.dll"): SHGetFolderPathA,
 * called by basUtil.getWindowsFolder of both programs for the application-data folders
 * CSIDL_APPDATA (26) and CSIDL_COMMON_APPDATA (35). Both are this user's data folder,
 * $XDG_DATA_HOME or ~/.local/share, created when missing so the caller can make its own
 * subfolder in it. Other folders answer S_FALSE, and the caller falls back to its program folder.
 * pszPath is the caller's MAX_PATH buffer (VB "ByVal ... As String": Mono copies it back). */
#include <errno.h>
#include <pwd.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

#define S_OK 0
#define S_FALSE 1
#define MAX_PATH 260

static int make_dirs(char *path)
{
    char *p;

    for (p = path + 1; *p; p++) {
        if (*p == '/') {
            *p = '\0';
            if (mkdir(path, 0700) != 0 && errno != EEXIST)
                return -1;
            *p = '/';
        }
    }
    if (mkdir(path, 0700) != 0 && errno != EEXIST)
        return -1;
    return 0;
}

int SHGetFolderPathA(int hwndOwner, int nFolder, int hToken, int dwFlags, char *pszPath)
{
    char path[4096];
    const char *base;
    struct passwd *pw;
    struct stat st;

    switch (nFolder & 0xFF) {
    case 26: /* CSIDL_APPDATA */
    case 35: /* CSIDL_COMMON_APPDATA */
        base = getenv("XDG_DATA_HOME");
        if (base && base[0] == '/') {
            strncpy(path, base, sizeof path - 1);
            path[sizeof path - 1] = '\0';
        } else {
            base = getenv("HOME");
            if (!base || !base[0]) {
                pw = getpwuid(getuid());
                base = pw ? pw->pw_dir : NULL;
            }
            if (!base)
                return S_FALSE;
            strncpy(path, base, sizeof path - 1);
            path[sizeof path - 1] = '\0';
            strncat(path, "/.local/share", sizeof path - strlen(path) - 1);
        }
        break;
    default:
        return S_FALSE;
    }

    if (strlen(path) >= MAX_PATH || make_dirs(path) != 0 || stat(path, &st) != 0 || !S_ISDIR(st.st_mode))
        return S_FALSE;
    strcpy(pszPath, path);
    return S_OK;
}
