/*
 * Stand-in for KERNEL32.DLL's profile calls (GetPrivateProfileStringA, WritePrivateProfileStringA),
 * which Mono cannot load off Windows. Mapped to this library by src/App.config; built by the
 * project's build with gcc into libkernel32.so next to the program.
 * Behaviour the forms rely on: a missing file, section or key gives the default; a write creates
 * the file, section or key or replaces the value; names match without regard to case; a '\' in
 * the path is read as '/'.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

static char *unix_path(const char *path)
{
    char *p = strdup(path), *c;
    for (c = p; *c; c++)
        if (*c == '\\') *c = '/';
    return p;
}

static char *trim(char *s)
{
    char *e;
    while (*s == ' ' || *s == '\t') s++;
    e = s + strlen(s);
    while (e > s && (e[-1] == ' ' || e[-1] == '\t' || e[-1] == '\r' || e[-1] == '\n')) *--e = 0;
    return s;
}

/* Reads the whole file; NULL when it cannot be opened. */
static char *read_all(const char *path)
{
    FILE *f = fopen(path, "rb");
    long n;
    char *buf;
    if (!f) return NULL;
    fseek(f, 0, SEEK_END);
    n = ftell(f);
    fseek(f, 0, SEEK_SET);
    buf = calloc(n + 1, 1);
    if (fread(buf, 1, n, f) != (size_t)n) n = 0;
    buf[n] = 0;
    fclose(f);
    return buf;
}

/* Is this line "[section]"? */
static int is_section(const char *line, const char *section)
{
    char tmp[1024], *t, *end;
    strncpy(tmp, line, sizeof tmp - 1);
    tmp[sizeof tmp - 1] = 0;
    t = trim(tmp);
    if (*t != '[' || !(end = strchr(t, ']'))) return 0;
    *end = 0;
    return section == NULL || strcasecmp(trim(t + 1), section) == 0;
}

/* Is this line "key=..."? Returns the value's start or NULL. */
static char *key_value(char *line, const char *key)
{
    char tmp[1024], *eq = strchr(line, '=');
    size_t n;
    if (!eq) return NULL;
    n = (size_t)(eq - line) < sizeof tmp - 1 ? (size_t)(eq - line) : sizeof tmp - 1;
    memcpy(tmp, line, n);
    tmp[n] = 0;
    return strcasecmp(trim(tmp), key) == 0 ? eq + 1 : NULL;
}

int GetPrivateProfileStringA(const char *app, const char *key, const char *def,
                             char *ret, int size, const char *file)
{
    char *path = unix_path(file), *text = read_all(path), *line, *save = NULL, *val;
    const char *found = def ? def : "";
    int in_section = 0, n;
    char *copy = NULL;
    free(path);
    if (text) {
        for (line = strtok_r(text, "\n", &save); line; line = strtok_r(NULL, "\n", &save)) {
            if (is_section(line, NULL)) { in_section = is_section(line, app); continue; }
            if (in_section && (val = key_value(line, key))) { copy = strdup(trim(val)); found = copy; break; }
        }
    }
    if (size <= 0) { free(copy); free(text); return 0; }
    n = (int)strlen(found);
    if (n > size - 1) n = size - 1;
    memcpy(ret, found, n);
    ret[n] = 0;
    free(copy);
    free(text);
    return n;
}

int WritePrivateProfileStringA(const char *app, const char *key, const char *value, const char *file)
{
    char *path = unix_path(file), *text = read_all(path), *line, *next, *rest = NULL;
    char cur[1024];
    FILE *out;
    int in_section = 0, section_seen = 0;
    size_t n;
    if (!text) text = calloc(1, 1);
    out = fopen(path, "wb");
    free(path);
    if (!out) { free(text); return 0; }
    for (line = text; *line; line = next) {
        next = strchr(line, '\n');
        next = next ? next + 1 : line + strlen(line);
        n = (size_t)(next - line) < sizeof cur - 1 ? (size_t)(next - line) : sizeof cur - 1;
        memcpy(cur, line, n);
        cur[n] = 0;
        if (is_section(cur, NULL)) {
            if (in_section) { rest = line; break; }      /* our section ends without the key */
            in_section = is_section(cur, app);
            section_seen |= in_section;
        } else if (in_section && key_value(cur, key)) {
            rest = next;                                  /* replace this line */
            break;
        }
        fwrite(line, 1, next - line, out);
    }
    if (line > text && line[-1] != '\n') fputs("\r\n", out);  /* a last line with no line end */
    if (!section_seen) fprintf(out, "[%s]\r\n", app);
    fprintf(out, "%s=%s\r\n", key, value ? value : "");
    if (rest) fputs(rest, out);
    fclose(out);
    free(text);
    return 1;
}
