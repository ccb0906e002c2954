/*
 * Stands in for the INI file functions of the Windows kernel32 library
 * (GetPrivateProfileStringA, WritePrivateProfileStringA), which Mono cannot load on Linux.
 * Built as libkernel32.so beside the program. Section and key names match without regard to
 * case or surrounding blanks; a backslash in a file name is taken as '/'.
 */
#include <ctype.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef struct {
	char **line;
	int n;
	int cap;
} ini_t;

static char *path_of(const char *file)
{
	char *p = strdup(file);
	char *c;
	for (c = p; *c; c++)
		if (*c == '\\') *c = '/';
	return p;
}

static void add_line(ini_t *ini, int at, const char *text, size_t len)
{
	char *s = malloc(len + 1);
	memcpy(s, text, len);
	s[len] = 0;
	if (ini->n == ini->cap) {
		ini->cap = ini->cap ? ini->cap * 2 : 32;
		ini->line = realloc(ini->line, ini->cap * sizeof(char *));
	}
	memmove(ini->line + at + 1, ini->line + at, (ini->n - at) * sizeof(char *));
	ini->line[at] = s;
	ini->n++;
}

static void del_lines(ini_t *ini, int from, int to)
{
	int i;
	for (i = from; i < to; i++)
		free(ini->line[i]);
	memmove(ini->line + from, ini->line + to, (ini->n - to) * sizeof(char *));
	ini->n -= to - from;
}

static void free_ini(ini_t *ini)
{
	del_lines(ini, 0, ini->n);
	free(ini->line);
}

/* Reads the file into lines without their line ends; a missing file gives no lines. */
static void load(ini_t *ini, const char *path)
{
	FILE *f = fopen(path, "rb");
	char *buf = NULL;
	long size, i, start;
	memset(ini, 0, sizeof(*ini));
	if (!f) return;
	fseek(f, 0, SEEK_END);
	size = ftell(f);
	fseek(f, 0, SEEK_SET);
	buf = malloc(size + 1);
	size = (long)fread(buf, 1, size, f);
	fclose(f);
	for (i = 0, start = 0; i <= size; i++) {
		if (i == size || buf[i] == '\n') {
			long end = i;
			if (end > start && buf[end - 1] == '\r') end--;
			if (i < size || end > start) add_line(ini, ini->n, buf + start, end - start);
			start = i + 1;
		}
	}
	free(buf);
}

static int save(ini_t *ini, const char *path)
{
	FILE *f = fopen(path, "wb");
	int i, ok;
	if (!f) return 0;
	for (i = 0; i < ini->n; i++)
		fprintf(f, "%s\r\n", ini->line[i]);
	ok = !ferror(f);
	return fclose(f) == 0 && ok;
}

/* Trims s[0..*len) of blanks; returns the new start. */
static const char *trim(const char *s, size_t *len)
{
	while (*len && isspace((unsigned char)*s)) { s++; (*len)--; }
	while (*len && isspace((unsigned char)s[*len - 1])) (*len)--;
	return s;
}

static int same(const char *a, size_t alen, const char *b)
{
	size_t blen = strlen(b);
	b = trim(b, &blen);
	a = trim(a, &alen);
	return alen == blen && strncasecmp(a, b, alen) == 0;
}

/* If the line is a section header, gives its name and length. */
static const char *section_name(const char *line, size_t *len)
{
	const char *s = line, *e;
	while (isspace((unsigned char)*s)) s++;
	if (*s != '[') return NULL;
	s++;
	e = strchr(s, ']');
	*len = e ? (size_t)(e - s) : strlen(s);
	return trim(s, len);
}

/* If the line is a key line (not a comment), gives its key name and length. */
static const char *key_name(const char *line, size_t *len)
{
	const char *s = line, *e;
	while (isspace((unsigned char)*s)) s++;
	if (*s == ';' || *s == '[' || *s == 0) return NULL;
	e = strchr(s, '=');
	*len = e ? (size_t)(e - s) : strlen(s);
	return trim(s, len);
}

static int find_section(ini_t *ini, const char *sect)
{
	int i;
	size_t len;
	for (i = 0; i < ini->n; i++) {
		const char *name = section_name(ini->line[i], &len);
		if (name && same(name, len, sect)) return i;
	}
	return -1;
}

/* The line after the last line of the section whose header is at sect. */
static int section_end(ini_t *ini, int sect)
{
	int i;
	size_t len;
	for (i = sect + 1; i < ini->n; i++)
		if (section_name(ini->line[i], &len)) break;
	return i;
}

static int find_key(ini_t *ini, int sect, const char *key)
{
	int i, end = section_end(ini, sect);
	size_t len;
	for (i = sect + 1; i < end; i++) {
		const char *name = key_name(ini->line[i], &len);
		if (name && same(name, len, key)) return i;
	}
	return -1;
}

/* Copies one string; text longer than the buffer is cut off. Returns the count copied. */
static unsigned put_string(char *buf, unsigned size, const char *s, size_t len)
{
	if (len > size - 1) len = size - 1;
	memcpy(buf, s, len);
	buf[len] = 0;
	return (unsigned)len;
}

/*
 * Appends one name to a list of null-terminated names ended by a second null. Returns 0 when
 * the list is full; the last name is then cut off and *pos set to size - 2.
 */
static int put_name(char *buf, unsigned size, unsigned *pos, const char *s, size_t len)
{
	if (*pos + len + 2 > size) {
		unsigned room = *pos + 2 <= size ? size - 2 - *pos : 0;
		memcpy(buf + *pos, s, room);
		buf[size - 2] = 0;
		buf[size - 1] = 0;
		*pos = size - 2;
		return 0;
	}
	memcpy(buf + *pos, s, len);
	*pos += (unsigned)len;
	buf[(*pos)++] = 0;
	buf[*pos] = 0;
	return 1;
}

/*
 * Copies the value of key in section sect of file into buf, or def when there is none.
 * A null sect gives the list of section names, a null key the list of the section's keys.
 * Returns the number of characters copied, not counting the terminating null: nSize - 1 when
 * a value was cut off, nSize - 2 when a list was.
 */
unsigned GetPrivateProfileStringA(const char *sect, const char *key, const char *def,
		char *buf, unsigned size, const char *file)
{
	ini_t ini;
	char *path;
	unsigned count = 0;
	int s, k, i;
	size_t len;

	if (!buf || size == 0) return 0;
	if (!def) def = "";
	if (size == 1 && (!sect || !key)) { buf[0] = 0; return 0; }
	path = path_of(file ? file : "win.ini");
	load(&ini, path);
	free(path);

	if (!sect) {
		buf[0] = buf[1] = 0;
		for (i = 0; i < ini.n; i++) {
			const char *name = section_name(ini.line[i], &len);
			if (name && !put_name(buf, size, &count, name, len)) break;
		}
	} else if ((s = find_section(&ini, sect)) < 0 && !key) {
		buf[0] = buf[1] = 0;
	} else if (!key) {
		int end = section_end(&ini, s);
		buf[0] = buf[1] = 0;
		for (i = s + 1; i < end; i++) {
			const char *name = key_name(ini.line[i], &len);
			if (name && !put_name(buf, size, &count, name, len)) break;
		}
	} else if (s < 0 || (k = find_key(&ini, s, key)) < 0) {
		len = strlen(def);
		while (len && def[len - 1] == ' ') len--;
		count = put_string(buf, size, def, len);
	} else {
		const char *v = strchr(ini.line[k], '=');
		len = v ? strlen(++v) : 0;
		if (v) v = trim(v, &len);
		if (len >= 2 && (v[0] == '"' || v[0] == '\'') && v[len - 1] == v[0]) {
			v++;
			len -= 2;
		}
		count = put_string(buf, size, v ? v : "", len);
	}
	free_ini(&ini);
	return count;
}

/*
 * Sets key in section sect of file to value, creating the file, section or key as needed.
 * A null key deletes the whole section, a null value deletes just the key.
 * Returns nonzero on success.
 */
int WritePrivateProfileStringA(const char *sect, const char *key, const char *value,
		const char *file)
{
	ini_t ini;
	char *path, *text;
	int s, k, ok;
	size_t klen;

	if (!sect || !file) return 0;
	path = path_of(file);
	load(&ini, path);
	s = find_section(&ini, sect);

	if (!key) {
		if (s >= 0) del_lines(&ini, s, section_end(&ini, s));
	} else if (!value) {
		if (s >= 0 && (k = find_key(&ini, s, key)) >= 0) del_lines(&ini, k, k + 1);
	} else {
		klen = strlen(key);
		key = trim(key, &klen);
		text = malloc(klen + strlen(value) + 2);
		sprintf(text, "%.*s=%s", (int)klen, key, value);
		if (s < 0) {
			size_t slen = strlen(sect);
			char *head = malloc(slen + 3);
			if (ini.n && ini.line[ini.n - 1][0]) add_line(&ini, ini.n, "", 0);
			sect = trim(sect, &slen);
			sprintf(head, "[%.*s]", (int)slen, sect);
			add_line(&ini, ini.n, head, strlen(head));
			add_line(&ini, ini.n, text, strlen(text));
			free(head);
		} else if ((k = find_key(&ini, s, key)) >= 0) {
			free(ini.line[k]);
			ini.line[k] = text;
			text = NULL;
		} else {
			/* after the section's last non-blank line */
			int at = section_end(&ini, s);
			while (at > s + 1 && ini.line[at - 1][strspn(ini.line[at - 1], " \t")] == 0) at--;
			add_line(&ini, at, text, strlen(text));
		}
		free(text);
	}
	ok = save(&ini, path);
	free_ini(&ini);
	free(path);
	return ok;
}
