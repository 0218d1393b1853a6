/* Stand-in for the Windows kernel32.dll ini call GetPrivateProfileString, so that the plug-in's
 * P/Invoke works under Mono on Linux (joined by the dllmap in prjVMXGuiApp.dll.config).
 * Reads [section] key=value from an ini file; section and key match without case, the value is
 * trimmed and loses one pair of surrounding quotes; a missing file, section or key gives the
 * default. Returns the number of characters copied, as the Windows call does.
 * Build: gcc -shared -fPIC -o libkernel32.so kernel32.c */
#include <stdio.h>
#include <string.h>
#include <strings.h>
#include <ctype.h>

static char *trim(char *s)
{
	char *e;
	while (isspace((unsigned char)*s)) s++;
	e = s + strlen(s);
	while (e > s && isspace((unsigned char)e[-1])) *--e = '\0';
	return s;
}

static unsigned int copy_out(const char *v, char *out, unsigned int size)
{
	size_t n = v ? strlen(v) : 0;
	if (size == 0) return 0;
	if (n > size - 1) n = size - 1;
	if (n) memcpy(out, v, n);
	out[n] = '\0';
	return (unsigned int)n;
}

unsigned int GetPrivateProfileString(const char *section, const char *key, const char *def,
                                     char *out, unsigned int size, const char *file)
{
	char line[4096];
	int in_section = 0;
	FILE *f = file ? fopen(file, "r") : NULL;
	if (f == NULL || section == NULL || key == NULL) {
		if (f) fclose(f);
		return copy_out(def, out, size);
	}
	while (fgets(line, sizeof line, f)) {
		char *s = trim(line), *eq;
		if (strncmp(s, "\xEF\xBB\xBF", 3) == 0) s += 3;
		if (*s == ';' || *s == '#' || *s == '\0') continue;
		if (*s == '[') {
			char *end = strchr(s, ']');
			if (end) *end = '\0';
			in_section = strcasecmp(trim(s + 1), section) == 0;
			continue;
		}
		if (!in_section || (eq = strchr(s, '=')) == NULL) continue;
		*eq = '\0';
		if (strcasecmp(trim(s), key) == 0) {
			char *v = trim(eq + 1);
			size_t n = strlen(v);
			if (n >= 2 && (v[0] == '"' || v[0] == '\'') && v[n - 1] == v[0]) {
				v[n - 1] = '\0';
				v++;
			}
			fclose(f);
			return copy_out(v, out, size);
		}
	}
	fclose(f);
	return copy_out(def, out, size);
}
