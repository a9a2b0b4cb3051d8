/*
 * Stand-in for shell32.dll (built as libshell32.so): the shell calls the program makes.
 * SHAddToRecentDocs with a null path empties the desktop's recent-documents list
 * ($XDG_DATA_HOME/recently-used.xbel); SHEmptyRecycleBinA empties the desktop's trash
 * ($XDG_DATA_HOME/Trash/files and info); SHBrowseForFolder asks for a folder with zenity's
 * folder chooser, and SHGetPathFromIDList hands back the chosen path.
 */
#define _XOPEN_SOURCE 700
#include <ftw.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <unistd.h>

#define BFFM_INITIALIZED 1
#define MAX_PATH 260

typedef int (*browse_callback)(int hWnd, int uMsg, int lParam, void *lpData);

/* Laid out as SpecificDirectoryDialog.BROWSEINFO. */
typedef struct {
    void *hWndOwner;
    void *pIDLRoot;
    char *pszDisplayName;
    char *lpszTitle;
    int ulFlags;
    browse_callback lpfnCallback;
    intptr_t lParam;
    int iImage;
} browse_info;

static char selection[MAX_PATH];

static void data_home(char *path, size_t size, const char *name)
{
    const char *xdg = getenv("XDG_DATA_HOME");
    if (xdg && xdg[0]) snprintf(path, size, "%s/%s", xdg, name);
    else snprintf(path, size, "%s/.local/share/%s", getenv("HOME") ? getenv("HOME") : "", name);
}

void SHAddToRecentDocs(unsigned int flags, const void *pv)
{
    char path[4096];
    FILE *f;
    if (pv) return;
    data_home(path, sizeof path, "recently-used.xbel");
    f = fopen(path, "w");
    if (!f) return;
    fputs("<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<xbel version=\"1.0\"\n"
          "      xmlns:bookmark=\"http://www.freedesktop.org/standards/desktop-bookmarks\"\n"
          "      xmlns:mime=\"http://www.freedesktop.org/standards/shared-mime-info\"\n>\n</xbel>\n", f);
    fclose(f);
}

static int remove_one(const char *path, const struct stat *sb, int type, struct FTW *ftw)
{
    if (ftw->level > 0) remove(path);
    return 0;
}

int SHEmptyRecycleBinA(void *hwnd, const char *rootPath, int flags)
{
    char path[4096];
    data_home(path, sizeof path, "Trash/files");
    nftw(path, remove_one, 16, FTW_DEPTH | FTW_PHYS);
    data_home(path, sizeof path, "Trash/info");
    nftw(path, remove_one, 16, FTW_DEPTH | FTW_PHYS);
    return 0;
}

int SHUpdateRecycleBinIcon(void)
{
    return 0;
}

/* Reached from user32's SendMessageA(BFFM_SETSELECTION): where the chooser opens. */
void shell32_set_selection(const char *path)
{
    snprintf(selection, sizeof selection, "%s/", path);
}

void *SHBrowseForFolder(browse_info *bi)
{
    char chosen[4096], title[1024], start[MAX_PATH + 16];
    int pipefd[2], status;
    ssize_t got = 0, n;
    pid_t pid;

    selection[0] = 0;
    if (bi->lpfnCallback)
        bi->lpfnCallback(1, BFFM_INITIALIZED, 0, (void *)bi->lParam);
    snprintf(title, sizeof title, "--title=%s", bi->lpszTitle ? bi->lpszTitle : "");
    snprintf(start, sizeof start, "--filename=%s", selection);
    if (pipe(pipefd) != 0) return NULL;
    pid = fork();
    if (pid == 0) {
        dup2(pipefd[1], 1);
        close(pipefd[0]);
        if (selection[0]) execlp("zenity", "zenity", "--file-selection", "--directory", title, start, (char *)NULL);
        else execlp("zenity", "zenity", "--file-selection", "--directory", title, (char *)NULL);
        _exit(127);
    }
    close(pipefd[1]);
    while (pid > 0 && got < (ssize_t)sizeof chosen - 1 && (n = read(pipefd[0], chosen + got, sizeof chosen - 1 - got)) > 0)
        got += n;
    close(pipefd[0]);
    if (pid < 0 || waitpid(pid, &status, 0) < 0 || !WIFEXITED(status) || WEXITSTATUS(status) != 0) return NULL;
    chosen[got] = 0;
    chosen[strcspn(chosen, "\n")] = 0;
    return strdup(chosen);
}

int SHGetPathFromIDList(const char *pidl, char *buffer)
{
    if (!pidl) return 0;
    snprintf(buffer, MAX_PATH, "%s", pidl);
    return 1;
}
