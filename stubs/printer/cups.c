/* Stand-in for CUPS (libcups.so.2) as Mono's System.Drawing printing calls it: the PDF printer device.
   It lists two printers: the PDF printer, named by the environment variable PDF_PRINTER, and the user's
   default printer as CUPS takes it from the variable PRINTER when this library is loaded (a printer with
   no device here: jobs sent to it fail). The default is the printer that PRINTER names at each listing.
   A job sent to the PDF printer is spooled and handed to its driver, pdfdriver (beside this library),
   which makes the PDF. PPD and option calls go on to the real libcups. */
#define _GNU_SOURCE
#include <dlfcn.h>
#include <fcntl.h>
#include <glob.h>
#include <libgen.h>
#include <pthread.h>
#include <spawn.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/file.h>
#include <sys/stat.h>
#include <sys/wait.h>
#include <unistd.h>

extern char **environ;

typedef struct { char *name, *value; } cups_option_t;
typedef struct { char *name, *instance; int is_default, num_options; cups_option_t *options; } cups_dest_t;

static char *first_default;

__attribute__((constructor)) static void init(void)
{
	const char *d = getenv("PRINTER");
	first_default = d && *d ? strdup(d) : NULL;
}

int cupsGetDests(cups_dest_t **dests)
{
	const char *names[2] = { getenv("PDF_PRINTER"), first_default }, *def = getenv("PRINTER");
	cups_dest_t *d = calloc(2, sizeof *d);
	int i, n = 0;
	for (i = 0; i < 2; i++) {
		if (!names[i] || !*names[i] || (i == 1 && n == 1 && !strcmp(names[1], d[0].name)))
			continue;
		d[n].name = strdup(names[i]);
		d[n++].is_default = def && !strcmp(def, names[i]);
	}
	*dests = d;
	return n;
}

void cupsFreeDests(int n, cups_dest_t *dests)
{
	while (n-- > 0)
		free(dests[n].name);
	free(dests);
}

const char *cupsGetDefault(void)
{
	const char *d = getenv("PRINTER");
	return d && *d ? d : NULL;
}

/* Both printers describe themselves with Ghostscript's PDF printer description. */
const char *cupsGetPPD(const char *printer)
{
	static char path[4096];
	glob_t g;
	if (!path[0] && glob("/usr/share/ghostscript/*/lib/ghostpdf.ppd", 0, NULL, &g) == 0) {
		snprintf(path, sizeof path, "%s", g.gl_pathv[g.gl_pathc - 1]);
		globfree(&g);
	}
	return path[0] ? path : NULL;
}

static void *real(const char *sym)
{
	static void *h;
	if (!h)
		h = dlopen(REAL_CUPS, RTLD_NOW | RTLD_LOCAL);
	return h ? dlsym(h, sym) : NULL;
}

void *ppdOpenFile(const char *f) { void *(*fn)(const char *) = real("ppdOpenFile"); return fn ? fn(f) : NULL; }
void ppdClose(void *ppd) { void (*fn)(void *) = real("ppdClose"); if (fn) fn(ppd); }
void *ppdFindOption(void *ppd, const char *o) { void *(*fn)(void *, const char *) = real("ppdFindOption"); return fn ? fn(ppd, o) : NULL; }
int cupsParseOptions(const char *s, int n, cups_option_t **o) { int (*fn)(const char *, int, cups_option_t **) = real("cupsParseOptions"); return fn ? fn(s, n, o) : n; }
void cupsFreeOptions(int n, cups_option_t *o) { void (*fn)(int, cups_option_t *) = real("cupsFreeOptions"); if (fn) fn(n, o); }
int cupsTempFd(char *name, int len) { int (*fn)(char *, int) = real("cupsTempFd"); return fn ? fn(name, len) : -1; }

static void *reap(void *pid)
{
	waitpid((pid_t)(intptr_t)pid, NULL, 0);
	return NULL;
}

/* Spools the job (the caller deletes its file on return), starts the driver on it and returns the job id,
   counted on from the last job in the spool folder, as CUPS numbers its jobs. */
int cupsPrintFile(const char *printer, const char *filename, const char *title, int num_options, cups_option_t *options)
{
	const char *pdf = getenv("PDF_PRINTER"), *tmp = getenv("TMPDIR");
	char dir[1024], path[1200], lib[1200], driver[1300], idstr[16], buf[65536];
	int fd, in, out, job = 0;
	ssize_t n;
	Dl_info info;
	pid_t pid;
	pthread_t t;

	if (!printer || !pdf || strcmp(printer, pdf) || !dladdr((void *)cupsPrintFile, &info))
		return 0;
	snprintf(dir, sizeof dir, "%s/pdf-printer-%d", tmp && *tmp ? tmp : "/tmp", (int)getuid());
	mkdir(dir, 0700);
	snprintf(path, sizeof path, "%s/last-job", dir);
	if ((fd = open(path, O_RDWR | O_CREAT, 0600)) < 0)
		return 0;
	flock(fd, LOCK_EX);
	n = read(fd, buf, 15);
	buf[n > 0 ? n : 0] = 0;
	job = atoi(buf) + 1;
	n = snprintf(buf, sizeof buf, "%d\n", job);
	pwrite(fd, buf, n, 0);
	close(fd);

	snprintf(path, sizeof path, "%s/job-%d.ps", dir, job);
	if ((in = open(filename, O_RDONLY)) < 0 || (out = open(path, O_WRONLY | O_CREAT | O_TRUNC, 0600)) < 0)
		return 0;
	while ((n = read(in, buf, sizeof buf)) > 0)
		write(out, buf, n);
	close(in);
	close(out);

	snprintf(lib, sizeof lib, "%s", info.dli_fname);
	snprintf(driver, sizeof driver, "%s/pdfdriver", dirname(lib));
	snprintf(idstr, sizeof idstr, "%d", job);
	char *argv[] = { driver, idstr, path, NULL };
	if (posix_spawn(&pid, driver, NULL, NULL, argv, environ) != 0)
		return 0;
	if (pthread_create(&t, NULL, reap, (void *)(intptr_t)pid) == 0)
		pthread_detach(t);
	return job;
}
