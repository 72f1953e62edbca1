/*
 * Stand-in for the shell32, user32 and advapi32 calls of DALRERA.WinTools under Mono (the
 * dllmap in DALRERA/App.config points them here).
 * The recycle bin is the user's trash ($XDG_DATA_HOME/Trash, else ~/.local/share/Trash): counted
 * and emptied for real. ExitWindowsEx powers nothing off: it appends the request to
 * exitwindows.log in the current folder. The privilege calls succeed.
 */
#define _XOPEN_SOURCE 700
#include <ftw.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

typedef struct { int32_t cbSize; int64_t i64Size; int64_t i64NumItems; } SHQUERYRBINFO;

static int64_t total_size, total_items;

static void trash_path(char *buf, size_t len, const char *sub)
{
    const char *data = getenv("XDG_DATA_HOME");
    if (data && *data)
        snprintf(buf, len, "%s/Trash/%s", data, sub);
    else
        snprintf(buf, len, "%s/.local/share/Trash/%s", getenv("HOME") ? getenv("HOME") : ".", sub);
}

static int count_one(const char *path, const struct stat *st, int type, struct FTW *ftw)
{
    if (ftw->level == 1)
        total_items++;
    if (type == FTW_F)
        total_size += st->st_size;
    return 0;
}

static int remove_one(const char *path, const struct stat *st, int type, struct FTW *ftw)
{
    return ftw->level > 0 ? remove(path) : 0;
}

int SHQueryRecycleBinW(const uint16_t *root, SHQUERYRBINFO *info)
{
    char dir[4096];
    trash_path(dir, sizeof dir, "files");
    total_size = total_items = 0;
    nftw(dir, count_one, 16, FTW_PHYS);
    info->i64Size = total_size;
    info->i64NumItems = total_items;
    return 0;
}

int SHEmptyRecycleBinW(void *hwnd, const uint16_t *root, unsigned flags)
{
    char dir[4096];
    trash_path(dir, sizeof dir, "files");
    nftw(dir, remove_one, 16, FTW_DEPTH | FTW_PHYS);
    trash_path(dir, sizeof dir, "info");
    nftw(dir, remove_one, 16, FTW_DEPTH | FTW_PHYS);
    return 0;
}

int ExitWindowsEx(unsigned flags, unsigned reason)
{
    FILE *log = fopen("exitwindows.log", "a");
    if (!log)
        return 0;
    fprintf(log, "ExitWindowsEx flags=%u reason=%u\n", flags, reason);
    fclose(log);
    return 1;
}

int OpenProcessToken(void *process, unsigned access, void **token)
{
    *token = process;
    return 1;
}

int LookupPrivilegeValueW(const uint16_t *system, const uint16_t *name, int64_t *luid)
{
    *luid = 19; /* the shutdown privilege's number on Windows */
    return 1;
}

int AdjustTokenPrivileges(void *token, int disable, void *state, unsigned len, void *prev, void *retlen)
{
    return 1;
}
