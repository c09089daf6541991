/* Stand-in for the profile functions of Windows' KERNEL32.DLL that Form8 declares: it reads and
 * writes Setup.ini. It is C because Form8 calls them through DllImport/Declare: Mono sends calls
 * into KERNEL32.DLL to the process's own symbols, so this library, loaded with LD_PRELOAD, answers
 * them. Build: cc -shared -fPIC -o stubs/kernel32/libkernel32.so stubs/kernel32/profile.c */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

#define LINES 1024
#define WIDTH 1024

/* The file, a backslash in its path read as a slash. */
static FILE *open_file(const char *file, const char *mode)
{
	char path[WIDTH];

	snprintf(path, sizeof path, "%s", file);
	for (char *c = path; *c; c++)
		if (*c == '\\')
			*c = '/';
	return fopen(path, mode);
}

static int read_lines(const char *file, char lines[][WIDTH])
{
	int n = 0;
	FILE *f = open_file(file, "r");

	if (!f)
		return 0;
	while (n < LINES && fgets(lines[n], WIDTH, f)) {
		lines[n][strcspn(lines[n], "\r\n")] = 0;
		n++;
	}
	fclose(f);
	return n;
}

static char *trim(char *s)
{
	char *end = s + strlen(s);

	while (isspace((unsigned char)*s))
		s++;
	while (end > s && isspace((unsigned char)end[-1]))
		*--end = 0;
	return s;
}

/* The name of the section that the line starts, or NULL; copy holds it. */
static char *section_name(const char *line, char *copy)
{
	char *s = trim(strcpy(copy, line));

	if (*s != '[' || s[strlen(s) - 1] != ']')
		return NULL;
	s[strlen(s) - 1] = 0;
	return trim(s + 1);
}

/* Index of the line "[section]", or -1. */
static int find_section(char lines[][WIDTH], int n, const char *section)
{
	char copy[WIDTH];

	for (int i = 0; i < n; i++) {
		char *name = section_name(lines[i], copy);

		if (name && strcasecmp(name, section) == 0)
			return i;
	}
	return -1;
}

/* Index of the line "key=..." in the section that starts at line start, or -1; *end is the
 * index after the section's last line. */
static int find_key(char lines[][WIDTH], int n, int start, const char *key, int *end)
{
	char copy[WIDTH];
	int i;

	for (i = start + 1; i < n && !section_name(lines[i], copy); i++) {
		char *eq = strchr(strcpy(copy, lines[i]), '=');

		if (eq) {
			*eq = 0;
			if (strcasecmp(trim(copy), key) == 0)
				return i;
		}
	}
	*end = i;
	return -1;
}

/* The value of the key, or NULL when the file, section or key is missing. */
static const char *lookup(const char *section, const char *key, const char *file, char *value)
{
	static char lines[LINES][WIDTH];
	int n = read_lines(file, lines), start = find_section(lines, n, section), end, line;

	if (start < 0 || (line = find_key(lines, n, start, key, &end)) < 0)
		return NULL;
	strcpy(value, trim(strchr(lines[line], '=') + 1));
	return value;
}

int GetPrivateProfileString(const char *section, const char *key, const char *fallback,
			    char *returned, int size, const char *file)
{
	char value[WIDTH];
	const char *found = lookup(section, key, file, value);

	if (!found)
		found = fallback ? fallback : "";
	if (size <= 0)
		return 0;
	snprintf(returned, size, "%s", found);
	return strlen(returned);
}

int GetPrivateProfileInt(const char *section, const char *key, int fallback, const char *file)
{
	char value[WIDTH];
	const char *found = lookup(section, key, file, value);

	return found ? atoi(found) : fallback;
}

int WritePrivateProfileString(const char *section, const char *key, const char *string,
			      const char *file)
{
	static char lines[LINES][WIDTH];
	int n = read_lines(file, lines), start = find_section(lines, n, section), end = n, line = -1;
	FILE *f;

	if (start >= 0)
		line = find_key(lines, n, start, key, &end);
	f = open_file(file, "w");
	if (!f)
		return 0;
	for (int i = 0; i < n; i++) {
		if (i == line) {
			fprintf(f, "%s=%s\n", key, string);
			continue;
		}
		if (line < 0 && start >= 0 && i == end)
			fprintf(f, "%s=%s\n", key, string);
		fprintf(f, "%s\n", lines[i]);
	}
	if (start < 0)
		fprintf(f, "[%s]\n", section);
	if (line < 0 && (start < 0 || end == n))
		fprintf(f, "%s=%s\n", key, string);
	fclose(f);
	return 1;
}
