/*
 * Stand-in for coredll.dll, the system library of the Windows CE device, built as libcoredll.so
 * beside ChemRef.exe so that Mono resolves the program's DllImport("coredll.dll") to it.
 * Only the functions the program calls:
 *   RegCreateKeyExW, RegQueryValueExW, RegCloseKey: a registry read from a plain-text file, named
 *     by the environment variable CHEMREF_REGISTRY, else registry.txt beside this library. Lines:
 *       [key path]
 *       value name=data
 *   GetLocaleInfo (LOCALE_SDECIMAL): the C library's current decimal separator.
 *   CreateProcess: on the device it starts the browser; here it prints what it was asked to start.
 */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <locale.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

#define MAX_KEYS 64
#define RECORD_CHARS 36 /* the program reads characters 0 to 34 of a value */
#define ERROR_FILE_NOT_FOUND 2
#define ERROR_INVALID_HANDLE 6
#define LOCALE_SDECIMAL 0x0E

static char *keys[MAX_KEYS];

/* UTF-16 (as Mono passes a Unicode string) to UTF-8, for names up to 511 bytes. */
static void narrow(const uint16_t *w, char *out, size_t size)
{
    size_t n = 0;
    for (; w && *w && n + 4 < size; w++) {
        unsigned c = *w;
        if (c < 0x80) out[n++] = (char)c;
        else if (c < 0x800) { out[n++] = 0xC0 | c >> 6; out[n++] = 0x80 | (c & 0x3F); }
        else { out[n++] = 0xE0 | c >> 12; out[n++] = 0x80 | (c >> 6 & 0x3F); out[n++] = 0x80 | (c & 0x3F); }
    }
    out[n] = 0;
}

/* UTF-8 to UTF-16 code units (BMP only); returns the number of units written. */
static size_t widen(const char *s, uint16_t *out, size_t size)
{
    size_t n = 0;
    const unsigned char *p = (const unsigned char *)s;
    while (*p && n < size) {
        unsigned c = *p++;
        if (c >= 0xE0 && p[0] && p[1]) { c = (c & 0x0F) << 12 | (p[0] & 0x3F) << 6 | (p[1] & 0x3F); p += 2; }
        else if (c >= 0xC0 && p[0]) { c = (c & 0x1F) << 6 | (p[0] & 0x3F); p += 1; }
        out[n++] = (uint16_t)c;
    }
    return n;
}

static void registry_path(char *out, size_t size)
{
    const char *env = getenv("CHEMREF_REGISTRY");
    Dl_info info;
    if (env && *env) { snprintf(out, size, "%s", env); return; }
    if (dladdr((void *)registry_path, &info) && info.dli_fname && strrchr(info.dli_fname, '/'))
        snprintf(out, size, "%.*s/registry.txt", (int)(strrchr(info.dli_fname, '/') - info.dli_fname), info.dli_fname);
    else
        snprintf(out, size, "registry.txt");
}

/* Finds the data of value `name` under section `key`; copies it into data (UTF-8). */
static int lookup(const char *key, const char *name, char *data, size_t size)
{
    char path[4096], line[1024];
    int in_key = 0, found = 0;
    FILE *f;
    registry_path(path, sizeof path);
    f = fopen(path, "r");
    if (!f) return 0;
    while (!found && fgets(line, sizeof line, f)) {
        char *eq;
        line[strcspn(line, "\r\n")] = 0;
        if (line[0] == '[') {
            char *end = strrchr(line, ']');
            if (end) *end = 0;
            in_key = strcasecmp(line + 1, key) == 0;
        } else if (in_key && (eq = strchr(line, '=')) != NULL) {
            *eq = 0;
            if (strcasecmp(line, name) == 0) { snprintf(data, size, "%s", eq + 1); found = 1; }
        }
    }
    fclose(f);
    return found;
}

int RegCreateKeyExW(int32_t hKey, const uint16_t *lpSubKey, int32_t reserved, const uint16_t *lpClass,
                    int32_t options, int32_t sam, int32_t security, int32_t *phkResult, int32_t *disposition)
{
    char name[512];
    int i;
    (void)hKey; (void)reserved; (void)lpClass; (void)options; (void)sam; (void)security;
    narrow(lpSubKey, name, sizeof name);
    for (i = 0; i < MAX_KEYS && keys[i]; i++) {}
    if (i == MAX_KEYS) return ERROR_INVALID_HANDLE;
    keys[i] = strdup(name);
    *phkResult = i + 1;
    if (disposition) *disposition = 2; /* REG_OPENED_EXISTING_KEY */
    return 0;
}

int RegQueryValueExW(int32_t hKey, const uint16_t *lpValueName, int32_t reserved, int32_t *lpType,
                     uint16_t *lpData, int32_t *lpcbData)
{
    char name[512], data[1024];
    uint16_t record[1024];
    size_t chars;
    (void)reserved;
    if (hKey < 1 || hKey > MAX_KEYS || !keys[hKey - 1]) { *lpcbData = 0; return ERROR_INVALID_HANDLE; }
    narrow(lpValueName, name, sizeof name);
    if (!lookup(keys[hKey - 1], name, data, sizeof data)) { *lpcbData = 0; return ERROR_FILE_NOT_FOUND; }
    memset(record, 0, sizeof record);
    chars = widen(data, record, sizeof record / sizeof record[0] - 1) + 1;
    if (chars < RECORD_CHARS) chars = RECORD_CHARS;
    if (lpType) *lpType = 1; /* REG_SZ */
    if (lpData && *lpcbData > 0) {
        size_t room = (size_t)*lpcbData / 2;
        memcpy(lpData, record, (room < chars ? room : chars) * 2);
    }
    *lpcbData = (int32_t)(chars * 2);
    return 0;
}

int RegCloseKey(int32_t hKey)
{
    if (hKey < 1 || hKey > MAX_KEYS || !keys[hKey - 1]) return ERROR_INVALID_HANDLE;
    free(keys[hKey - 1]);
    keys[hKey - 1] = NULL;
    return 0;
}

int GetLocaleInfo(int32_t locale, int32_t type, uint16_t *lpLCData, int32_t cchData)
{
    const char *sep = localeconv()->decimal_point;
    size_t n;
    (void)locale;
    if (type != LOCALE_SDECIMAL || !lpLCData || cchData < 2) return 0;
    n = widen(sep, lpLCData, (size_t)cchData - 1);
    lpLCData[n] = 0;
    return (int)n + 1;
}

int CreateProcess(const char *imageName, const char *cmdLine, void *processAttributes, void *threadAttributes,
                  int32_t inheritHandles, int32_t creationFlags, void *environment, void *currentDir,
                  void *startupInfo, void *processInformation)
{
    (void)processAttributes; (void)threadAttributes; (void)inheritHandles; (void)creationFlags;
    (void)environment; (void)currentDir; (void)startupInfo; (void)processInformation;
    printf("CreateProcess: %s %s\n", imageName ? imageName : "", cmdLine ? cmdLine : "");
    fflush(stdout);
    return 1;
}
