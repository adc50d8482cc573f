/*
 * Stand-in for the Windows network API (mpr.dll and netapi32.dll) that basNetShare calls, for
 * Linux under Mono. Built twice, as libmpr.so and libnetapi32.so beside telviVia.exe, which Mono
 * loads for "mpr.dll" and "netapi32". A file server "srv" is the folder /srv, and its shares are
 * the folders in it; under MONO_IOMAP=all the program then reads \\srv\docs as /srv/docs.
 * Only the members the program calls, with the layouts its declarations give.
 */
#include <dirent.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>

#define ERROR_BAD_NETPATH 53
#define ERROR_BAD_NET_NAME 67
#define STYPE_DISKTREE 0
#define STYPE_SPECIAL 0x80000000u

/* SHARE_INFO_2 as the VB structure declares it: Pack 4, and CharSet.Auto strings, which Mono
 * marshals as UTF-8 here. */
#pragma pack(push, 4)
typedef struct {
    char *netname;
    uint32_t type;
    char *remark;
    int32_t permissions;
    int32_t max_uses;
    int32_t current_uses;
    char *path;
    char *passwd;
} SHARE_INFO_2;
#pragma pack(pop)

/* NETRESOURCE with CharSet.Unicode: UTF-16 strings. */
typedef struct {
    int32_t dwScope, dwType, dwDisplayType, dwUsage;
    uint16_t *lpLocalName, *lpRemoteName, *lpComment, *lpProvider;
} NETRESOURCE;

/* A name as a path: backslashes become slashes, and "\\srv\docs" becomes "/srv/docs". */
static void name2path(const char *name, char *path, size_t size)
{
    size_t n = 0;
    while (name && *name == '\\') name++;
    path[n++] = '/';
    for (; name && *name && n + 1 < size; name++) path[n++] = *name == '\\' ? '/' : *name;
    path[n] = 0;
}

/* A UTF-16 string in UTF-8. */
static void utf16to8(const uint16_t *text, char *out, size_t size)
{
    size_t n = 0;
    for (; text && *text && n + 5 < size; text++) {
        uint32_t c = *text;
        if (c >= 0xD800 && c < 0xDC00 && text[1] >= 0xDC00 && text[1] < 0xE000)
            c = 0x10000 + ((c - 0xD800) << 10) + (*++text - 0xDC00);
        if (c < 0x80) out[n++] = (char)c;
        else if (c < 0x800) { out[n++] = 0xC0 | c >> 6; out[n++] = 0x80 | (c & 0x3F); }
        else if (c < 0x10000) { out[n++] = 0xE0 | c >> 12; out[n++] = 0x80 | (c >> 6 & 0x3F); out[n++] = 0x80 | (c & 0x3F); }
        else { out[n++] = 0xF0 | c >> 18; out[n++] = 0x80 | (c >> 12 & 0x3F); out[n++] = 0x80 | (c >> 6 & 0x3F); out[n++] = 0x80 | (c & 0x3F); }
    }
    out[n] = 0;
}

static int is_folder(const char *path)
{
    struct stat st;
    return stat(path, &st) == 0 && S_ISDIR(st.st_mode);
}

/* The folders of /<server> as SHARE_INFO_2 entries, in one buffer with their strings behind them;
 * a name ending in '$' is an admin share. The server name is a Declare's String, which Mono
 * passes as UTF-8 even in a Unicode Declare. */
int NetShareEnum(const char *servername, int level, void **bufptr, int prefmaxlen,
                 int *entriesread, int *totalentries, void **resume_handle)
{
    char server[4096], path[8192];
    struct dirent *entry;
    size_t count = 0, strings = 0;
    DIR *dir;

    (void)level; (void)prefmaxlen; (void)resume_handle;
    *bufptr = NULL;
    *entriesread = *totalentries = 0;
    name2path(servername, server, sizeof server);
    if (!(dir = opendir(server))) return ERROR_BAD_NETPATH;
    while ((entry = readdir(dir))) {
        snprintf(path, sizeof path, "%s/%s", server, entry->d_name);
        if (entry->d_name[0] != '.' && is_folder(path)) { count++; strings += 2 * strlen(path) + 2; }
    }
    SHARE_INFO_2 *info = calloc(1, count * sizeof *info + strings + 1);
    char *text = (char *)(info + count);
    size_t i = 0;
    rewinddir(dir);
    while ((entry = readdir(dir)) && i < count) {
        snprintf(path, sizeof path, "%s/%s", server, entry->d_name);
        if (entry->d_name[0] == '.' || !is_folder(path)) continue;
        size_t len = strlen(entry->d_name);
        info[i].netname = strcpy(text, entry->d_name);
        text += len + 1;
        info[i].type = entry->d_name[len - 1] == '$' ? STYPE_SPECIAL : STYPE_DISKTREE;
        info[i].remark = text++;
        info[i].max_uses = -1;
        info[i].path = strcpy(text, path);
        text += strlen(path) + 1;
        i++;
    }
    closedir(dir);
    *bufptr = info;
    *entriesread = *totalentries = (int)i;
    return 0;
}

int NetApiBufferFree(void *buffer)
{
    free(buffer);
    return 0;
}

/* No client holds a file open here. */
int NetFileEnum(const char *servername, const uint16_t *basepath, const uint16_t *username, int level,
                void **bufptr, int prefmaxlen, int *entriesread, int *totalentries, void *resume_handle)
{
    (void)servername; (void)basepath; (void)username; (void)level; (void)prefmaxlen; (void)resume_handle;
    *bufptr = NULL;
    *entriesread = *totalentries = 0;
    return 0;
}

/* Connects when the share's folder exists; any user and password are taken. */
int WNetAddConnection2W(NETRESOURCE *resource, const char *password, const char *username, int flags)
{
    char name[4096], path[4096];
    (void)password; (void)username; (void)flags;
    utf16to8(resource->lpRemoteName, name, sizeof name);
    name2path(name, path, sizeof path);
    return is_folder(path) ? 0 : ERROR_BAD_NET_NAME;
}

int WNetCancelConnection2W(const char *name, int flags, int force)
{
    (void)name; (void)flags; (void)force;
    return 0;
}
