/*
 * Stand-in for the configuration functions of Bcrypt.dll (Windows CNG), which this machine lacks.
 * Mono loads it as libBcrypt.so (LD_LIBRARY_PATH=stubs/bin). It exports just the functions that
 * DraviTro declares, with the Windows layout of CRYPT_CONTEXT_FUNCTIONS and NTSTATUS codes. The
 * list of functions of a context (the cipher suites of "SSL") is the plain text file
 * $STUB_DATA/bcrypt-CONTEXT.txt, one name a line, in priority order.
 */
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define STATUS_SUCCESS 0x00000000u
#define STATUS_INVALID_PARAMETER 0xC000000Du
#define STATUS_NOT_FOUND 0xC0000225u
#define MAX_FUNCTIONS 256
#define MAX_NAME 128

typedef uint16_t WCHAR;
typedef struct { uint32_t cFunctions; WCHAR **rgpszFunctions; } CRYPT_CONTEXT_FUNCTIONS;

static int context_path(char *out, size_t size, const WCHAR *context) {
    const char *dir = getenv("STUB_DATA");
    char name[MAX_NAME];
    size_t i = 0;
    if (!context) return 0;
    for (; context[i] && i + 1 < sizeof name; i++) {
        if (context[i] == '/' || context[i] > 127) return 0;
        name[i] = (char)context[i];
    }
    name[i] = 0;
    snprintf(out, size, "%s/bcrypt-%s.txt", dir ? dir : ".", name);
    return 1;
}

static void narrow(char *out, const WCHAR *s) {
    size_t i = 0;
    for (; s && s[i] && i + 1 < MAX_NAME; i++) out[i] = s[i] < 128 ? (char)s[i] : '?';
    out[i] = 0;
}

/* The context's functions in priority order; -1 when the context does not exist. */
static int read_list(const char *path, char list[][MAX_NAME]) {
    char line[MAX_NAME];
    int count = 0;
    FILE *f = fopen(path, "r");
    if (!f) return -1;
    while (count < MAX_FUNCTIONS && fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = 0;
        if (line[0]) strcpy(list[count++], line);
    }
    fclose(f);
    return count;
}

static uint32_t write_list(const char *path, char list[][MAX_NAME], int count) {
    FILE *f = fopen(path, "w");
    if (!f) return STATUS_INVALID_PARAMETER;
    for (int i = 0; i < count; i++) fprintf(f, "%s\n", list[i]);
    fclose(f);
    return STATUS_SUCCESS;
}

static int find(char list[][MAX_NAME], int count, const char *name) {
    for (int i = 0; i < count; i++) if (strcmp(list[i], name) == 0) return i;
    return -1;
}

/* One block: the structure, then the array of pointers, then the strings they point at. */
uint32_t BCryptEnumContextFunctions(uint32_t dwTable, const WCHAR *pszContext, uint32_t dwInterface,
                                    uint32_t *pcbBuffer, CRYPT_CONTEXT_FUNCTIONS **ppBuffer) {
    static char list[MAX_FUNCTIONS][MAX_NAME];
    char path[1024];
    (void)dwTable; (void)dwInterface;
    if (!pcbBuffer || !ppBuffer || !context_path(path, sizeof path, pszContext)) return STATUS_INVALID_PARAMETER;
    int count = read_list(path, list);
    if (count < 0) return STATUS_NOT_FOUND;
    size_t size = sizeof(CRYPT_CONTEXT_FUNCTIONS) + (size_t)count * sizeof(WCHAR *);
    for (int i = 0; i < count; i++) size += (strlen(list[i]) + 1) * sizeof(WCHAR);
    CRYPT_CONTEXT_FUNCTIONS *result = calloc(1, size);
    result->cFunctions = (uint32_t)count;
    result->rgpszFunctions = (WCHAR **)(result + 1);
    WCHAR *text = (WCHAR *)(result->rgpszFunctions + count);
    for (int i = 0; i < count; i++) {
        result->rgpszFunctions[i] = text;
        for (const char *c = list[i]; *c; c++) *text++ = (unsigned char)*c;
        *text++ = 0;
    }
    *pcbBuffer = (uint32_t)size;
    *ppBuffer = result;
    return STATUS_SUCCESS;
}

void BCryptFreeBuffer(void *pvBuffer) { free(pvBuffer); }

/* Puts the function at the position in the current list (past the end: last), then takes it out
 * of its old place. */
uint32_t BCryptAddContextFunction(uint32_t dwTable, const WCHAR *pszContext, uint32_t dwInterface,
                                  const WCHAR *pszFunction, uint32_t dwPosition) {
    static char list[MAX_FUNCTIONS + 1][MAX_NAME];
    char path[1024], name[MAX_NAME];
    (void)dwTable; (void)dwInterface;
    if (!pszFunction || !context_path(path, sizeof path, pszContext)) return STATUS_INVALID_PARAMETER;
    narrow(name, pszFunction);
    int count = read_list(path, list);
    if (count < 0) return STATUS_NOT_FOUND;
    int old = find(list, count, name);
    if (old < 0 && count == MAX_FUNCTIONS) return STATUS_INVALID_PARAMETER;
    int position = dwPosition > (uint32_t)count ? count : (int)dwPosition;
    memmove(list[position + 1], list[position], (size_t)(count - position) * MAX_NAME);
    strcpy(list[position], name);
    count++;
    if (old >= 0) {
        if (old >= position) old++;
        memmove(list[old], list[old + 1], (size_t)(count - old - 1) * MAX_NAME);
        count--;
    }
    return write_list(path, list, count);
}

uint32_t BCryptRemoveContextFunction(uint32_t dwTable, const WCHAR *pszContext, uint32_t dwInterface,
                                     const WCHAR *pszFunction) {
    static char list[MAX_FUNCTIONS][MAX_NAME];
    char path[1024], name[MAX_NAME];
    (void)dwTable; (void)dwInterface;
    if (!pszFunction || !context_path(path, sizeof path, pszContext)) return STATUS_INVALID_PARAMETER;
    narrow(name, pszFunction);
    int count = read_list(path, list);
    int old = count < 0 ? -1 : find(list, count, name);
    if (old < 0) return STATUS_NOT_FOUND;
    memmove(list[old], list[old + 1], (size_t)(count - old - 1) * MAX_NAME);
    return write_list(path, list, count - 1);
}
