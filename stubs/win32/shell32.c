/* Stand-in for shell32.dll: ShellExecute (004 and 012 open a result file with the "open" verb).
   The file goes to the program named by $PDF_VIEWER, else to xdg-open, started without waiting.
   Returns 42 when the program started, 31 (no association) when none could be started. */
#include <spawn.h>
#include <stddef.h>
#include <stdlib.h>
#include <stdio.h>
#include <string.h>

extern char **environ;

int ShellExecute(int hwnd, const char *operation, const char *file, const char *parameters,
                 const char *directory, int show)
{
	const char *viewer = getenv("PDF_VIEWER");
	char path[4096];
	pid_t pid;
	(void)hwnd; (void)directory; (void)show;
	if (!file || !*file)
		return 2;
	if (operation && *operation && strcmp(operation, "open") != 0)
		return 31;
	snprintf(path, sizeof path, "%s", file);
	for (char *p = path; *p; p++)
		if (*p == '\\')
			*p = '/';
	if (!viewer || !*viewer)
		viewer = "xdg-open";
	char *argv[] = { (char *)viewer, path, (parameters && *parameters) ? (char *)parameters : NULL, NULL };
	if (posix_spawnp(&pid, viewer, NULL, NULL, argv, environ) != 0) {
		fprintf(stderr, "ShellExecute: no program to open %s\n", path);
		return 31;
	}
	return 42;
}
