/* STAND-IN for the private-profile (INI file) functions of Windows' kernel32, which BrireZa's INIAccess and
 * UseBrireZa's FrmConfigurarImprinter declare. Mono loads this libkernel32.so for Lib "kernel32" and "KERNEL32.DLL".
 * It reads and writes real INI files: sections and keys match without regard to case, a missing file reads as empty
 * and is created on the first write, and a path's backslashes are taken as slashes. Mono hands VB Declare strings over
 * as 8-bit (UTF-8) text even for the ...W entry points, so every string here is UTF-8 and counts are characters. */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct { char *section; char *key; char *value; } Line; /* key NULL: a section header or a blank line */
typedef struct { Line *lines; int count; } Ini;

static char *dup_range(const char *s, size_t n) { char *r = malloc(n + 1); memcpy(r, s, n); r[n] = 0; return r; }

static char *trim(char *s) {
    char *e;
    while (isspace((unsigned char)*s)) s++;
    e = s + strlen(s);
    while (e > s && isspace((unsigned char)e[-1])) *--e = 0;
    return s;
}

static char *unix_path(const char *path) {
    char *p = strdup(path ? path : ""), *c;
    for (c = p; *c; c++) if (*c == '\\') *c = '/';
    return p;
}

static void add(Ini *ini, const char *section, const char *key, const char *value) {
    ini->lines = realloc(ini->lines, sizeof(Line) * (ini->count + 1));
    ini->lines[ini->count].section = section ? strdup(section) : NULL;
    ini->lines[ini->count].key = key ? strdup(key) : NULL;
    ini->lines[ini->count].value = value ? strdup(value) : NULL;
    ini->count++;
}

static Ini load(const char *path) {
    Ini ini = {NULL, 0};
    char *file = unix_path(path), buf[4096], *section = NULL;
    FILE *f = fopen(file, "r");
    free(file);
    if (!f) return ini;
    while (fgets(buf, sizeof buf, f)) {
        char *line = trim(buf), *eq;
        if (*line == '[' && strchr(line, ']')) {
            free(section);
            section = dup_range(line + 1, strchr(line, ']') - line - 1);
            add(&ini, section, NULL, NULL);
        } else if (section && *line && *line != ';' && (eq = strchr(line, '='))) {
            *eq = 0;
            add(&ini, section, trim(line), trim(eq + 1));
        } else if (*line) {
            add(&ini, section, NULL, line);
        }
    }
    free(section);
    fclose(f);
    return ini;
}

static int save(const char *path, Ini *ini) {
    char *file = unix_path(path);
    FILE *f = fopen(file, "w");
    int i;
    free(file);
    if (!f) return 0;
    for (i = 0; i < ini->count; i++) {
        Line *l = &ini->lines[i];
        if (l->key) fprintf(f, "%s=%s\n", l->key, l->value ? l->value : "");
        else if (l->value) fprintf(f, "%s\n", l->value);
        else if (l->section) fprintf(f, "[%s]\n", l->section);
    }
    fclose(f);
    return 1;
}

static void release(Ini *ini) {
    int i;
    for (i = 0; i < ini->count; i++) { free(ini->lines[i].section); free(ini->lines[i].key); free(ini->lines[i].value); }
    free(ini->lines);
}

static int in_section(Line *l, const char *section) { return l->section && !strcasecmp(l->section, section); }

static int find(Ini *ini, const char *section, const char *key) {
    int i;
    for (i = 0; i < ini->count; i++)
        if (ini->lines[i].key && in_section(&ini->lines[i], section) && !strcasecmp(ini->lines[i].key, key)) return i;
    return -1;
}

static int utf8_chars(const char *s, int bytes) {
    int n = 0, i;
    for (i = 0; i < bytes; i++) if ((s[i] & 0xC0) != 0x80) n++;
    return n;
}

/* Copies a list of strings, each ended by a NUL, and a final NUL; returns the bytes written before the final NUL. */
static int copy_list(char **items, int count, char *out, int size) {
    int pos = 0, i;
    if (size < 2) return 0;
    for (i = 0; i < count; i++) {
        int n = strlen(items[i]);
        if (pos + n + 2 > size) break;
        memcpy(out + pos, items[i], n + 1);
        pos += n + 1;
    }
    out[pos] = 0;
    if (pos == 0) out[1] = 0;
    return pos;
}

unsigned int GetPrivateProfileStringA(const char *section, const char *key, const char *def, char *out, unsigned int size,
                                      const char *path) {
    Ini ini = load(path);
    char **items = NULL;
    int count = 0, i, n;
    if (!size) { release(&ini); return 0; }
    if (!section || !key) {
        for (i = 0; i < ini.count; i++) {
            Line *l = &ini.lines[i];
            if (!section ? (!l->key && !l->value) : (l->key && in_section(l, section))) {
                items = realloc(items, sizeof(char *) * (count + 1));
                items[count++] = section ? l->key : l->section;
            }
        }
        n = copy_list(items, count, out, size);
        free(items);
        release(&ini);
        return n;
    }
    i = find(&ini, section, key);
    {
        char *value = strdup(i >= 0 ? ini.lines[i].value : (def ? def : ""));
        char *v = i >= 0 ? value : trim(value);
        n = strlen(v);
        if ((unsigned int)n >= size) n = size - 1;
        memcpy(out, v, n);
        out[n] = 0;
        free(value);
    }
    release(&ini);
    return utf8_chars(out, n);
}

unsigned int GetPrivateProfileStringW(const char *section, const char *key, const char *def, char *out, unsigned int size,
                                      const char *path) {
    return GetPrivateProfileStringA(section, key, def, out, size, path);
}

int WritePrivateProfileStringA(const char *section, const char *key, const char *value, const char *path) {
    Ini ini = load(path);
    int i, ok, last = -1;
    if (!section) { release(&ini); return 0; }
    if (!key) {
        Ini kept = {NULL, 0};
        for (i = 0; i < ini.count; i++)
            if (!in_section(&ini.lines[i], section)) add(&kept, ini.lines[i].section, ini.lines[i].key, ini.lines[i].value);
        ok = save(path, &kept);
        release(&kept);
        release(&ini);
        return ok;
    }
    i = find(&ini, section, key);
    if (i >= 0) {
        if (value) { free(ini.lines[i].value); ini.lines[i].value = strdup(value); }
        else { free(ini.lines[i].key); ini.lines[i].key = NULL; free(ini.lines[i].value); ini.lines[i].value = NULL;
               free(ini.lines[i].section); ini.lines[i].section = NULL; }
    } else if (value) {
        for (i = 0; i < ini.count; i++) if (in_section(&ini.lines[i], section)) last = i;
        if (last < 0) { add(&ini, section, NULL, NULL); add(&ini, section, key, value); }
        else {
            add(&ini, NULL, NULL, NULL);
            memmove(&ini.lines[last + 2], &ini.lines[last + 1], sizeof(Line) * (ini.count - last - 2));
            ini.lines[last + 1].section = strdup(section);
            ini.lines[last + 1].key = strdup(key);
            ini.lines[last + 1].value = strdup(value);
        }
    }
    ok = save(path, &ini);
    release(&ini);
    return ok;
}

int WritePrivateProfileStringW(const char *section, const char *key, const char *value, const char *path) {
    return WritePrivateProfileStringA(section, key, value, path);
}

unsigned int GetPrivateProfileIntA(const char *section, const char *key, int def, const char *path) {
    char buf[64];
    if (!GetPrivateProfileStringA(section, key, "", buf, sizeof buf, path)) return def;
    return (unsigned int)strtol(buf, NULL, 10);
}

unsigned int GetPrivateProfileSectionNamesA(char *out, unsigned int size, const char *path) {
    return GetPrivateProfileStringA(NULL, NULL, NULL, out, size, path);
}

unsigned int GetPrivateProfileSectionA(const char *section, char *out, unsigned int size, const char *path) {
    Ini ini = load(path);
    char **items = NULL;
    int count = 0, i, n;
    for (i = 0; i < ini.count; i++) {
        Line *l = &ini.lines[i];
        if (l->key && in_section(l, section)) {
            char *item = malloc(strlen(l->key) + strlen(l->value) + 2);
            sprintf(item, "%s=%s", l->key, l->value);
            items = realloc(items, sizeof(char *) * (count + 1));
            items[count++] = item;
        }
    }
    n = copy_list(items, count, out, size);
    for (i = 0; i < count; i++) free(items[i]);
    free(items);
    release(&ini);
    return n;
}

int WritePrivateProfileSectionA(const char *section, const char *data, const char *path) {
    const char *p;
    WritePrivateProfileStringA(section, NULL, NULL, path);
    for (p = data; *p; p += strlen(p) + 1) {
        char *line = strdup(p), *eq = strchr(line, '=');
        if (eq) { *eq = 0; WritePrivateProfileStringA(section, trim(line), trim(eq + 1), path); }
        free(line);
    }
    return 1;
}
