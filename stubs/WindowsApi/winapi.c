/* A small replacement for the Windows API calls the plug-ins reach (kernel32, advapi32, mpr), for
 * Mono's dllmap on this machine: not Windows. INI files are read and written for real; the host
 * and user names come from this machine; WNetGetUniversalName answers "not a network path". */
#include <ctype.h>
#include <pwd.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <unistd.h>

#define ERROR_NOT_CONNECTED 2250

/* Backslashes in the code's paths become this machine's separators. */
static void unix_path(const char *src, char *dst, size_t n) {
    size_t i;
    for (i = 0; src[i] && i + 1 < n; i++) dst[i] = src[i] == '\\' ? '/' : src[i];
    dst[i] = 0;
}

static char *trim(char *s) {
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

/* Reads the file's lines; returns them as one buffer, NULL when the file is missing. */
static char *read_file(const char *file) {
    char path[4096];
    FILE *f;
    long len;
    char *text;
    unix_path(file, path, sizeof path);
    if (!(f = fopen(path, "rb"))) return NULL;
    fseek(f, 0, SEEK_END);
    len = ftell(f);
    fseek(f, 0, SEEK_SET);
    text = calloc(1, len + 1);
    if (fread(text, 1, len, f) != (size_t)len) len = 0;
    text[len] = 0;
    fclose(f);
    return text;
}

/* Whether the line is the section header [section]. */
static int is_section(const char *line, const char *section) {
    char copy[1024];
    char *s;
    snprintf(copy, sizeof copy, "%s", line);
    s = trim(copy);
    if (*s != '[' || s[strlen(s) - 1] != ']') return 0;
    s[strlen(s) - 1] = 0;
    return strcasecmp(trim(s + 1), section) == 0;
}

/* Whether the line sets key; *value then points at its value. */
static int is_key(char *line, const char *key, char **value) {
    char *eq = strchr(line, '=');
    char name[1024];
    if (!eq) return 0;
    snprintf(name, sizeof name, "%.*s", (int)(eq - line), line);
    if (strcasecmp(trim(name), key) != 0) return 0;
    *value = trim(eq + 1);
    return 1;
}

int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *buffer, int size, const char *file) {
    char *text = read_file(file), *line, *value, *save = NULL;
    const char *result = def ? def : "";
    int in_section = 0, len;
    for (line = text ? strtok_r(text, "\r\n", &save) : NULL; line; line = strtok_r(NULL, "\r\n", &save)) {
        if (trim(line)[0] == '[') in_section = is_section(line, section);
        else if (in_section && is_key(line, key, &value)) { result = value; break; }
    }
    if (size <= 0) { free(text); return 0; }
    snprintf(buffer, size, "%s", result);
    len = (int)strlen(buffer);
    free(text);
    return len;
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *file) {
    char path[4096];
    char *text = read_file(file), *line, *dummy, *save = NULL;
    FILE *f;
    int in_section = 0, found_section = 0, written = 0;
    unix_path(file, path, sizeof path);
    if (!(f = fopen(path, "wb"))) { free(text); return 0; }
    for (line = text ? strtok_r(text, "\r\n", &save) : NULL; line; line = strtok_r(NULL, "\r\n", &save)) {
        if (trim(line)[0] == '[') {
            if (in_section && !written) { fprintf(f, "%s=%s\r\n", key, value); written = 1; }
            in_section = is_section(line, section);
            found_section |= in_section;
        } else if (in_section && is_key(line, key, &dummy)) {
            if (!written) fprintf(f, "%s=%s\r\n", key, value);
            written = 1;
            continue;
        }
        fprintf(f, "%s\r\n", line);
    }
    if (!written) {
        if (!found_section) fprintf(f, "[%s]\r\n", section);
        fprintf(f, "%s=%s\r\n", key, value);
    }
    fclose(f);
    free(text);
    return 1;
}

/* Copies text into the caller's buffer of *size characters; 0 when it does not fit. */
static int give(const char *text, char *buffer, int *size) {
    int len = (int)strlen(text);
    if (len + 1 > *size) { *size = len + 1; return 0; }
    memcpy(buffer, text, len + 1);
    *size = len;
    return 1;
}

int GetComputerNameExA(int type, char *buffer, int *size) {
    char host[256] = "";
    (void)type;
    gethostname(host, sizeof host - 1);
    return give(host, buffer, size);
}

int GetComputerNameA(char *buffer, int *size) {
    return GetComputerNameExA(0, buffer, size);
}

int GetUserNameA(char *buffer, int *size) {
    struct passwd *pw = getpwuid(getuid());
    int ok = give(pw ? pw->pw_name : "", buffer, size);
    if (ok) (*size)++; /* counts the terminating null, as Windows does */
    return ok;
}

int WNetGetUniversalName(const void *path, int level, void *buffer, int *size) {
    (void)path; (void)level; (void)buffer; (void)size;
    return ERROR_NOT_CONNECTED;
}
