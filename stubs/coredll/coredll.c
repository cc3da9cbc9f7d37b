/*
 * coredll.c - a STAND-IN for the Windows CE "coredll" registry functions, NOT the real library.
 *
 * It gives 002_OscilinkCE/src/registryuni.vb (Declare ... Lib "Coredll") the six functions it
 * declares, so settings can be kept under Mono on Linux. Mono loads it as libCoredll.so.
 *
 * Storage: a folder per key, a file per value, under the root folder named by the environment
 * variable MELVONEX_REGISTRY (default $HOME/.melvonex-registry).
 *   HKEY_CURRENT_USER\Software\PRITAREX\Pocket Welvovia\Sec, value "tag"
 *   -> <root>/HKEY_CURRENT_USER/Software/PRITAREX/Pocket Welvovia/Sec/tag.sz
 * A value file holds the string's bytes (UTF-8, no terminating NUL). '/' and '%' in names are
 * written as %2F and %25; a key named "." / ".." or ending in ".sz" has those dots written as %2E.
 * Only REG_SZ values are kept. Names are case-sensitive here (unlike Windows).
 *
 * Calling conventions (from registryuni's Declares, which carry no Ansi/Unicode/Auto keyword,
 * so VB uses Ansi): every String arrives as a NUL-terminated UTF-8 char*, even though the entry
 * points end in W. ByVal String is passed as VBByRefStr: after the call Mono copies each buffer
 * back into the caller's String, reading as many UTF-8 bytes as the String had characters.
 *  - A Nothing string would arrive as NULL, but Mono's copy-back then throws in the caller.
 *  - A non-ASCII input string copied back that way is cut inside a UTF-8 sequence and Mono throws
 *    ArgumentException after the call has done its work. So input strings are "settled" after
 *    use: their non-ASCII bytes are overwritten with '?' (registryuni discards them, except
 *    RegQueryValueExW's lpValueName, so a non-ASCII value name can be written but not read back).
 *  - RegSetValueExW's cbData is (Len(s)+1)*2 (UTF-16 bytes with the NUL), not the length of the
 *    UTF-8 data, so it is ignored and strlen(lpData) bytes are stored.
 *  - RegQueryValueExW reports the size in bytes of the stored UTF-8 text, without a NUL (none is
 *    stored: see above). The caller then passes Space(size), which Mono hands
 *    over as size bytes plus a NUL; the text fills it exactly and the copy-back gives the very
 *    string written. A NUL is added only when the buffer is larger. (Counting a NUL would return
 *    s & Chr(0), which registryuni strips, but then its " " test for "empty" would not match.)
 * HKEYs are 32-bit ints: the predefined ones (0x80000000..0x80000006) map to root subfolders,
 * opened keys get small handles 1..MAXH.
 */
#define _XOPEN_SOURCE 700
#include <errno.h>
#include <ftw.h>
#include <pthread.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <unistd.h>

#define ERROR_SUCCESS 0
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_ACCESS_DENIED 5
#define ERROR_INVALID_HANDLE 6
#define ERROR_OUTOFMEMORY 14
#define ERROR_WRITE_FAULT 29
#define ERROR_INVALID_PARAMETER 87
#define ERROR_MORE_DATA 234
#define REG_SZ 1
#define REG_CREATED_NEW_KEY 1
#define REG_OPENED_EXISTING_KEY 2
#define MAXH 256
#define PATHMAX 4096
#define EXPORT __attribute__((visibility("default")))

static const char *predef[] = { "HKEY_CLASSES_ROOT", "HKEY_CURRENT_USER", "HKEY_LOCAL_MACHINE",
    "HKEY_USERS", "HKEY_PERFORMANCE_DATA", "HKEY_CURRENT_CONFIG", "HKEY_DYN_DATA" };
static char *handles[MAXH];          /* handle h (1..MAXH) -> folder path in handles[h-1] */
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

/* Append one name to path, escaped as described above. Returns -1 when it does not fit. */
static int append(char *path, const char *s, size_t len, int key)
{
    size_t o = strlen(path), i;
    int alldots = len > 0;
    for (i = 0; i < len; i++)
        if (s[i] != '.') alldots = 0;
    if (o + 1 >= PATHMAX) return -1;
    path[o++] = '/';
    for (i = 0; i < len; i++) {
        unsigned char c = (unsigned char)s[i];
        int esc = c == '/' || c == '%' ||
            (key && c == '.' && (alldots || (len - i == 3 && !strncmp(s + i, ".sz", 3))));
        if (o + 4 >= PATHMAX) return -1;
        if (esc) o += (size_t)sprintf(path + o, "%%%02X", c);
        else path[o++] = (char)c;
    }
    path[o] = 0;
    return 0;
}

/* Folder of hKey plus the backslash-separated subkey (may be NULL or empty). */
static int keypath(int hKey, const char *sub, char *path)
{
    unsigned int u = (unsigned int)hKey;
    path[0] = 0;
    if (u >= 0x80000000u && u <= 0x80000006u) {
        const char *root = getenv("MELVONEX_REGISTRY"), *home = getenv("HOME");
        int n = (root && *root) ? snprintf(path, PATHMAX, "%s/%s", root, predef[u - 0x80000000u])
            : snprintf(path, PATHMAX, "%s/.melvonex-registry/%s", home ? home : ".",
                       predef[u - 0x80000000u]);
        if (n < 0 || n >= PATHMAX) return ERROR_INVALID_PARAMETER;
    } else {
        pthread_mutex_lock(&lock);
        if (hKey >= 1 && hKey <= MAXH && handles[hKey - 1]) strcpy(path, handles[hKey - 1]);
        pthread_mutex_unlock(&lock);
        if (!path[0]) return ERROR_INVALID_HANDLE;
    }
    while (sub && *sub) {
        size_t len = strcspn(sub, "\\");
        if (len > 0 && append(path, sub, len, 1)) return ERROR_INVALID_PARAMETER;
        sub += len;
        if (*sub) sub++;
    }
    return ERROR_SUCCESS;
}

/* Make every prefix of an input buffer valid UTF-8 for Mono's copy-back (see top). */
static void settle(const char *s)
{
    char *p;
    for (p = (char *)s; p && *p; p++)
        if (*p & 0x80) *p = '?';
}

static int isdir(const char *path)
{
    struct stat st;
    return stat(path, &st) == 0 && S_ISDIR(st.st_mode);
}

static int newhandle(const char *path, int *phk)
{
    int i, rc = ERROR_OUTOFMEMORY;
    if (!phk) return ERROR_INVALID_PARAMETER;
    pthread_mutex_lock(&lock);
    for (i = 0; i < MAXH; i++)
        if (!handles[i]) {
            if ((handles[i] = strdup(path))) { *phk = i + 1; rc = ERROR_SUCCESS; }
            break;
        }
    pthread_mutex_unlock(&lock);
    return rc;
}

EXPORT int RegOpenKeyExW(int hKey, const char *lpSubKey, int ulOptions, int samDesired, int *phkResult)
{
    char path[PATHMAX];
    int rc = keypath(hKey, lpSubKey, path);
    (void)ulOptions; (void)samDesired;
    settle(lpSubKey);
    if (rc) return rc;
    if (!isdir(path)) return ERROR_FILE_NOT_FOUND;
    return newhandle(path, phkResult);
}

EXPORT int RegCreateKeyExW(int hKey, const char *lpSubKey, int Reserved, const char *lpClass,
                           int dwOptions, int samDesired, int *lpSecurityAttributes,
                           int *phkResult, int *lpdwDisposition)
{
    char path[PATHMAX];
    int rc = keypath(hKey, lpSubKey, path), existed;
    char *p;
    (void)Reserved; (void)dwOptions; (void)samDesired; (void)lpSecurityAttributes;
    settle(lpSubKey);
    settle(lpClass);
    if (rc) return rc;
    existed = isdir(path);
    for (p = path + 1; !existed && *p; p++)         /* mkdir -p */
        if (*p == '/') { *p = 0; mkdir(path, 0777); *p = '/'; }
    if (!existed && mkdir(path, 0777) != 0 && !isdir(path)) return ERROR_ACCESS_DENIED;
    if (lpdwDisposition) *lpdwDisposition = existed ? REG_OPENED_EXISTING_KEY : REG_CREATED_NEW_KEY;
    return newhandle(path, phkResult);
}

EXPORT int RegCloseKey(int hKey)
{
    int rc = ERROR_INVALID_HANDLE;
    if ((unsigned int)hKey >= 0x80000000u && (unsigned int)hKey <= 0x80000006u) return ERROR_SUCCESS;
    pthread_mutex_lock(&lock);
    if (hKey >= 1 && hKey <= MAXH && handles[hKey - 1]) {
        free(handles[hKey - 1]);
        handles[hKey - 1] = NULL;
        rc = ERROR_SUCCESS;
    }
    pthread_mutex_unlock(&lock);
    return rc;
}

/* File of value lpValueName of key hKey; settles the name (see top). */
static int valuepath(int hKey, const char *lpValueName, char *path)
{
    const char *name = lpValueName ? lpValueName : "";
    int rc = keypath(hKey, NULL, path);
    if (!rc && (append(path, name, strlen(name), 0) || strlen(path) + 3 >= PATHMAX))
        rc = ERROR_INVALID_PARAMETER;
    if (!rc) strcat(path, ".sz");
    settle(lpValueName);
    return rc;
}

EXPORT int RegSetValueExW(int hKey, const char *lpValueName, int Reserved, int dwType,
                          const char *lpData, int cbData)
{
    char path[PATHMAX], tmp[PATHMAX + 8], *slash;
    size_t len = lpData ? strlen(lpData) : 0;     /* cbData counts UTF-16 bytes: see top */
    FILE *f;
    int rc = valuepath(hKey, lpValueName, path), ok;
    (void)Reserved; (void)cbData;
    if (!rc && dwType != REG_SZ) rc = ERROR_INVALID_PARAMETER;
    if (!rc) {
        slash = strrchr(path, '/');
        *slash = 0;
        if (!isdir(path)) rc = ERROR_FILE_NOT_FOUND;
        *slash = '/';
    }
    if (!rc) {
        snprintf(tmp, sizeof tmp, "%s.tmp", path);    /* write then rename: no half-written value */
        if (!(f = fopen(tmp, "wb"))) rc = ERROR_ACCESS_DENIED;
        else {
            ok = fwrite(lpData ? lpData : "", 1, len, f) == len;
            if (fclose(f) != 0) ok = 0;
            if (!ok || rename(tmp, path) != 0) { unlink(tmp); rc = ERROR_WRITE_FAULT; }
        }
    }
    settle(lpData);
    return rc;
}

EXPORT int RegQueryValueExW(int hKey, const char *lpValueName, int lpReserved, int *lpType,
                            char *lpData, int *lpcbData)
{
    char path[PATHMAX];
    FILE *f;
    long len;
    int rc = valuepath(hKey, lpValueName, path);
    (void)lpReserved;
    if (rc) return rc;
    if (!(f = fopen(path, "rb"))) return ERROR_FILE_NOT_FOUND;
    if (fseek(f, 0, SEEK_END) != 0 || (len = ftell(f)) < 0 || len > 0x3fffffff) {
        fclose(f);
        return ERROR_ACCESS_DENIED;
    }
    rewind(f);
    if (lpType) *lpType = REG_SZ;
    if (lpData) {                                   /* NULL data: size query only */
        if (!lpcbData) rc = ERROR_INVALID_PARAMETER;
        else if (*lpcbData < len) rc = ERROR_MORE_DATA;
        else if (fread(lpData, 1, (size_t)len, f) != (size_t)len) rc = ERROR_ACCESS_DENIED;
        else if (*lpcbData > len) lpData[len] = 0;
    }
    if (lpcbData && rc != ERROR_INVALID_PARAMETER) *lpcbData = (int)len;   /* bytes, no NUL */
    fclose(f);
    return rc;
}

static int rmone(const char *p, const struct stat *st, int flag, struct FTW *ftw)
{
    (void)st; (void)flag; (void)ftw;
    return remove(p);
}

/* registryuni declares RegDeleteKeyEx with two arguments only (hKey, lpSubKey). */
EXPORT int RegDeleteKeyExW(int hKey, const char *lpSubKey)
{
    char path[PATHMAX];
    int rc = keypath(hKey, lpSubKey, path);
    settle(lpSubKey);
    if (!lpSubKey || !*lpSubKey) return ERROR_INVALID_PARAMETER;  /* never delete hKey itself */
    if (rc) return rc;
    if (!isdir(path)) return ERROR_FILE_NOT_FOUND;
    return nftw(path, rmone, 16, FTW_DEPTH | FTW_PHYS) == 0 ? ERROR_SUCCESS : ERROR_ACCESS_DENIED;
}
