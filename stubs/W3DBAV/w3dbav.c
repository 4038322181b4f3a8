/* Stand-in for the database server's management DLL (W3DBAV90.DLL) and its server, which cannot be
 * had here. It answers the catalog calls that MELVEREL's CPVSServer makes: start and stop a session,
 * connect to and disconnect from a server, count and list the database names with their dictionary
 * and data paths, and create, modify and drop a name. The names are kept in a text file, one
 * "name<TAB>dictionary path<TAB>data path<TAB>flags" line each: the file that W3DBAV_DBNAMES names,
 * else DBNAMES.CFG beside this library. Every server name reaches the one file; no files are made
 * at the paths. Status codes are the DLL's (P_OK, P_E_*). */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define P_OK 0
#define P_E_INVALID_HANDLE 7001
#define P_E_NULL_PTR 7002
#define P_E_BUFFER_TOO_SMALL 7003
#define P_E_FAIL 7004
#define P_E_INVALID_SEQUENCE 7008
#define P_E_DUPLICATE_NAME 7012
#define P_E_NOT_EXIST 7013
#define P_E_INVALID_NAME 7018
#define P_LOCAL_DB_CONNECTION -1
#define P_DBFLAG_NA 0x80000000u

#define MAX_DBS 256
#define MAX_TEXT 1024
#define MAX_CONNECTIONS 64

typedef struct { char name[MAX_TEXT], dict[MAX_TEXT], data[MAX_TEXT]; unsigned flags; } DbName;

static DbName dbs[MAX_DBS];
static int dbCount;
static int open_handles[MAX_CONNECTIONS];

static const char *catalog_path(void)
{
    static char path[4096];
    const char *env = getenv("W3DBAV_DBNAMES");
    Dl_info info;
    if (env && *env) return env;
    if (dladdr((void *)catalog_path, &info) && info.dli_fname) {
        const char *slash = strrchr(info.dli_fname, '/');
        int dir = slash ? (int)(slash - info.dli_fname) + 1 : 0;
        snprintf(path, sizeof path, "%.*sDBNAMES.CFG", dir, info.dli_fname);
        return path;
    }
    return "DBNAMES.CFG";
}

static void load(void)
{
    char line[4 * MAX_TEXT];
    FILE *f = fopen(catalog_path(), "r");
    dbCount = 0;
    if (!f) return;
    while (dbCount < MAX_DBS && fgets(line, sizeof line, f)) {
        DbName *d = &dbs[dbCount];
        char *name = strtok(line, "\t\n"), *dict = strtok(NULL, "\t\n"), *data = strtok(NULL, "\t\n"), *flags = strtok(NULL, "\t\n");
        if (!name) continue;
        snprintf(d->name, MAX_TEXT, "%s", name);
        snprintf(d->dict, MAX_TEXT, "%s", dict && strcmp(dict, "-") ? dict : "");
        snprintf(d->data, MAX_TEXT, "%s", data && strcmp(data, "-") ? data : "");
        d->flags = flags ? (unsigned)strtoul(flags, NULL, 10) : 0;
        dbCount++;
    }
    fclose(f);
}

static int save(void)
{
    FILE *f = fopen(catalog_path(), "w");
    int i;
    if (!f) return P_E_FAIL;
    for (i = 0; i < dbCount; i++)
        fprintf(f, "%s\t%s\t%s\t%u\n", dbs[i].name, *dbs[i].dict ? dbs[i].dict : "-", *dbs[i].data ? dbs[i].data : "-", dbs[i].flags);
    return fclose(f) == 0 ? P_OK : P_E_FAIL;
}

static int find(const char *name)
{
    int i;
    for (i = 0; i < dbCount; i++)
        if (strcasecmp(dbs[i].name, name) == 0) return i;
    return -1;
}

static int valid_handle(int h)
{
    return h == P_LOCAL_DB_CONNECTION || (h > 0 && h <= MAX_CONNECTIONS && open_handles[h - 1]);
}

static int valid_name(const char *name)
{
    return *name && strlen(name) < MAX_TEXT && !strpbrk(name, "\t\n");
}

/* The text and its terminating NUL go into buf when it is large enough; *size takes the length
 * that the text needs either way. */
static int copy_out(const char *text, int *size, char *buf)
{
    int need = (int)strlen(text) + 1;
    if (*size < need) { *size = need; return P_E_BUFFER_TOO_SMALL; }
    memcpy(buf, text, need);
    *size = need;
    return P_OK;
}

short PvStart(void *reserved) { (void)reserved; return P_OK; }
short PvStop(void *reserved) { (void)reserved; return P_OK; }

short PvConnectServer(const char *server, const char *user, const char *password, int *handle)
{
    int i;
    (void)user; (void)password;
    if (!server || !handle) return P_E_NULL_PTR;
    for (i = 0; i < MAX_CONNECTIONS; i++)
        if (!open_handles[i]) { open_handles[i] = 1; *handle = i + 1; return P_OK; }
    return P_E_FAIL;
}

short PvDisconnect(int *handle)
{
    if (!handle) return P_E_NULL_PTR;
    if (*handle <= 0 || *handle > MAX_CONNECTIONS || !open_handles[*handle - 1]) return P_E_INVALID_HANDLE;
    open_handles[*handle - 1] = 0;
    return P_OK;
}

short PvGetDbNamesData(int h, int *count)
{
    if (!count) return P_E_NULL_PTR;
    if (!valid_handle(h)) return P_E_INVALID_HANDLE;
    load();
    *count = dbCount;
    return P_OK;
}

int PvGetDbName(int h, int sequence, int *size, char *buf)
{
    if (!size || !buf) return P_E_NULL_PTR;
    if (!valid_handle(h)) return P_E_INVALID_HANDLE;
    load();
    if (sequence < 1 || sequence > dbCount) return P_E_INVALID_SEQUENCE;
    return copy_out(dbs[sequence - 1].name, size, buf);
}

short PvGetDbDataPath(int h, const char *name, int *size, char *buf)
{
    int i;
    if (!name || !size || !buf) return P_E_NULL_PTR;
    if (!valid_handle(h)) return P_E_INVALID_HANDLE;
    load();
    if ((i = find(name)) < 0) return P_E_NOT_EXIST;
    return copy_out(dbs[i].data, size, buf);
}

short PvGetDbDictionaryPath(int h, const char *name, int *size, char *buf)
{
    int i;
    if (!name || !size || !buf) return P_E_NULL_PTR;
    if (!valid_handle(h)) return P_E_INVALID_HANDLE;
    load();
    if ((i = find(name)) < 0) return P_E_NOT_EXIST;
    return copy_out(dbs[i].dict, size, buf);
}

short PvCreateDatabase(int h, const char *name, const char *dict, const char *data, unsigned flags)
{
    DbName *d;
    if (!name || !dict || !data) return P_E_NULL_PTR;
    if (!valid_handle(h)) return P_E_INVALID_HANDLE;
    if (!valid_name(name) || strlen(dict) >= MAX_TEXT || strlen(data) >= MAX_TEXT) return P_E_INVALID_NAME;
    load();
    if (find(name) >= 0) return P_E_DUPLICATE_NAME;
    if (dbCount == MAX_DBS) return P_E_FAIL;
    d = &dbs[dbCount++];
    snprintf(d->name, MAX_TEXT, "%s", name);
    snprintf(d->dict, MAX_TEXT, "%s", dict);
    snprintf(d->data, MAX_TEXT, "%s", data);
    d->flags = flags == P_DBFLAG_NA ? 0 : flags;
    return save();
}

short PvDropDatabase(int h, const char *name, short option)
{
    int i;
    (void)option;
    if (!name) return P_E_NULL_PTR;
    if (!valid_handle(h)) return P_E_INVALID_HANDLE;
    load();
    if ((i = find(name)) < 0) return P_E_NOT_EXIST;
    memmove(&dbs[i], &dbs[i + 1], (size_t)(dbCount - i - 1) * sizeof(DbName));
    dbCount--;
    return save();
}

/* An empty new name or path leaves that one as it is; P_DBFLAG_NA leaves the flags. */
short PvModifyDatabase(int h, const char *existing, const char *newName, const char *dict, const char *data, int flags)
{
    int i, other;
    if (!existing || !newName || !dict || !data) return P_E_NULL_PTR;
    if (!valid_handle(h)) return P_E_INVALID_HANDLE;
    if ((*newName && !valid_name(newName)) || strlen(dict) >= MAX_TEXT || strlen(data) >= MAX_TEXT) return P_E_INVALID_NAME;
    load();
    if ((i = find(existing)) < 0) return P_E_NOT_EXIST;
    if (*newName && (other = find(newName)) >= 0 && other != i) return P_E_DUPLICATE_NAME;
    if (*newName) snprintf(dbs[i].name, MAX_TEXT, "%s", newName);
    if (*dict) snprintf(dbs[i].dict, MAX_TEXT, "%s", dict);
    if (*data) snprintf(dbs[i].data, MAX_TEXT, "%s", data);
    if ((unsigned)flags != P_DBFLAG_NA) dbs[i].flags = (unsigned)flags;
    return save();
}
