/* Stand-in for the PDF printer's driver; cups.c (the libcups.so.2 stand-in) starts it for each job as
   `pdfdriver JOB SPOOLFILE`. It plays the driver's part of the handshake with the programs that put
   their window under the printer's key Software\<vendor>\<PDF_PRINTER>\Drivers\Control\Receips (HKCU,
   in Mono's registry files): it posts "TALNONEX3_StartDoc" (lParam = JOB) to each such window, waits for
   the program to write the job's settings to the key ...\Control\<JOB as 8 hex digits>, makes the PDF
   with Ghostscript's ps2pdf from the spooled PostScript where Save.FullFileName says, with the
   compression and font settings read there, opens it with xdg-open (or the program named in PDF_VIEWER)
   when Save.App.Run is "default", and posts "TALNONEX3_DocSaved". Window messages go the way Mono's Windows Forms posts them to
   itself: an X ClientMessage of type _SWF_PostMessageAtom; the numbers come from user32's
   RegisterWindowMessageA (libuser32.so beside this program), as the programs get them. */
#define _GNU_SOURCE
#include <ctype.h>
#include <dlfcn.h>
#include <glob.h>
#include <pwd.h>
#include <libgen.h>
#include <spawn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/stat.h>
#include <sys/wait.h>
#include <time.h>
#include <unistd.h>
#include <X11/Xlib.h>

extern char **environ;

static char *slurp(const char *path)
{
	FILE *f = fopen(path, "rb");
	char *s;
	long n;
	if (!f)
		return NULL;
	fseek(f, 0, SEEK_END);
	n = ftell(f);
	rewind(f);
	s = calloc(1, n + 1);
	n = fread(s, 1, n, f);
	fclose(f);
	return s;
}

/* The value NAME of a Mono registry values.xml, unescaped; "" when absent. */
static char *value(const char *xml, const char *name)
{
	static char out[4096];
	char key[256];
	const char *p, *e;
	size_t i = 0;
	snprintf(key, sizeof key, "name=\"%s\"", name);
	out[0] = 0;
	if (!(p = strstr(xml, key)) || !(p = strchr(p, '>')) || !(e = strstr(++p, "</value>")))
		return out;
	for (; p < e && i < sizeof out - 1; p++) {
		static const char *ent[][2] = { {"&lt;", "<"}, {"&gt;", ">"}, {"&amp;", "&"}, {"&quot;", "\""}, {"&apos;", "'"} };
		int k;
		for (k = 0; k < 5 && strncmp(p, ent[k][0], strlen(ent[k][0])); k++)
			;
		out[i++] = k < 5 ? ent[k][1][0] : *p;
		if (k < 5)
			p += strlen(ent[k][0]) - 1;
	}
	out[i] = 0;
	return out;
}

static int ignore(Display *d, XErrorEvent *e) { return 0; } /* a window of a program that has ended */

static void post(Display *dpy, const char *receips, long msg, long lparam)
{
	Atom type = XInternAtom(dpy, "_SWF_PostMessageAtom", False);
	const char *p = receips;
	while ((p = strstr(p, "type=\"int\">"))) {
		XEvent ev = { 0 };
		p += 11;
		ev.xclient.type = ClientMessage;
		ev.xclient.window = strtol(p, NULL, 10);
		ev.xclient.message_type = type;
		ev.xclient.format = 32;
		ev.xclient.data.l[0] = ev.xclient.window;
		ev.xclient.data.l[1] = msg;
		ev.xclient.data.l[3] = lparam;
		XSendEvent(dpy, ev.xclient.window, False, NoEventMask, &ev);
	}
	XSync(dpy, False);
}

static int run(char **argv)
{
	pid_t pid;
	int status;
	if (posix_spawnp(&pid, argv[0], NULL, NULL, argv, environ) != 0)
		return -1;
	return waitpid(pid, &status, 0) == pid && WIFEXITED(status) ? WEXITSTATUS(status) : -1;
}

static int flag(char **argv, int n, const char *opt, int on)
{
	argv[n] = malloc(strlen(opt) + 8);
	sprintf(argv[n], "%s=%s", opt, on ? "true" : "false");
	return n + 1;
}

int main(int argc, char **argv)
{
	const char *printer = getenv("PDF_PRINTER"), *home = getenv("HOME");
	char self[1024] = "", pattern[2048], path[2300], *root, *receips, *job = NULL;
	unsigned (*regmsg)(const char *);
	long id, msg_start, msg_end;
	struct stat st;
	struct timespec t0;
	Display *dpy;
	glob_t g;
	void *user32;
	int i, n;

	if (!home && getpwuid(getuid()))
		home = getpwuid(getuid())->pw_dir; /* as Mono finds the user's home */
	if (argc != 3 || !printer || !home)
		return fprintf(stderr, "usage: PDF_PRINTER=name pdfdriver JOB SPOOLFILE\n"), 2;
	id = atol(argv[1]);
	/* The stand-in libcups.so.2 is found through LD_LIBRARY_PATH; Ghostscript needs the real one. */
	unsetenv("LD_LIBRARY_PATH");

	if (readlink("/proc/self/exe", self, sizeof self - 1) < 0)
		return 1;
	snprintf(path, sizeof path, "%s/libuser32.so", dirname(self));
	if (!(user32 = dlopen(path, RTLD_NOW)) || !(regmsg = (unsigned (*)(const char *))dlsym(user32, "RegisterWindowMessageA")))
		return fprintf(stderr, "pdfdriver: %s\n", dlerror()), 1;
	msg_start = regmsg("TALNONEX3_StartDoc");
	msg_end = regmsg("TALNONEX3_DocSaved");

	/* Mono keeps HKCU in ~/.mono/registry/CurrentUser, one folder per key, names lower-cased. */
	n = snprintf(pattern, sizeof pattern, "%s/.mono/registry/CurrentUser/software/*/", home);
	for (i = 0; printer[i] && n < (int)sizeof pattern - 64; i++)
		pattern[n++] = strchr("*?[\\", printer[i]) ? '?' : tolower((unsigned char)printer[i]);
	snprintf(pattern + n, sizeof pattern - n, "/drivers/control/receips/values.xml");
	if (glob(pattern, 0, NULL, &g) != 0 || !(receips = slurp(g.gl_pathv[0])))
		return fprintf(stderr, "pdfdriver: no program has registered for %s\n", printer), 1;
	root = dirname(dirname(strdup(g.gl_pathv[0])));
	if (!(dpy = XOpenDisplay(NULL)))
		return fprintf(stderr, "pdfdriver: no X display\n"), 1;
	XSetErrorHandler(ignore);

	clock_gettime(CLOCK_REALTIME, &t0);
	post(dpy, receips, msg_start, id);
	snprintf(path, sizeof path, "%s/%08lx/values.xml", root, id);
	for (i = 0; i < 300; i++, free(job), job = NULL, usleep(100000))
		if (stat(path, &st) == 0 && (st.st_mtim.tv_sec > t0.tv_sec || (st.st_mtim.tv_sec == t0.tv_sec && st.st_mtim.tv_nsec >= t0.tv_nsec))
		    && (job = slurp(path)) && strstr(job, "</values>"))
			break;
	if (!job)
		return fprintf(stderr, "pdfdriver: no settings came for job %ld\n", id), 1;

	/* The settings as Ghostscript's PDF writer takes them: text and line art compression is the
	   content streams', image compression per kind of image (Ghostscript has no setting of its own
	   for indexed images: they count as colour images). */
	char *gs[16] = { "ps2pdf" }, out[4096];
	int images = !strcmp(value(job, "Compression.Graphics"), "Yes");
	n = 1;
	n = flag(gs, n, "-dCompressPages", !strcmp(value(job, "Compression.Text"), "Yes"));
	n = flag(gs, n, "-dASCII85EncodePages", !strcmp(value(job, "Compression.ASCII"), "Yes"));
	n = flag(gs, n, "-dEncodeColorImages", images && strcmp(value(job, "Compression.Color.Method"), "None")
		&& strcmp(value(job, "Compression.Indexed.Method"), "None"));
	n = flag(gs, n, "-dEncodeGrayImages", images && strcmp(value(job, "Compression.Color.Method"), "None"));
	n = flag(gs, n, "-dEncodeMonoImages", images && strcmp(value(job, "Compression.Mono.Method"), "None"));
	n = flag(gs, n, "-dEmbedAllFonts", !strcmp(value(job, "Fonts.Embedd.All"), "1"));
	gs[n++] = argv[2];
	snprintf(out, sizeof out, "%s", value(job, "Save.FullFileName"));
	gs[n++] = out;
	if (!out[0] || run(gs) != 0)
		return fprintf(stderr, "pdfdriver: job %ld: no PDF written to \"%s\"\n", id, out), 1;
	unlink(argv[2]);
	if (!strcmp(value(job, "Save.App.Run"), "default")) {
		char *open[] = { getenv("PDF_VIEWER") ? getenv("PDF_VIEWER") : "xdg-open", out, NULL };
		pid_t pid;
		posix_spawnp(&pid, open[0], NULL, NULL, open, environ);
	}
	post(dpy, receips, msg_end, id);
	XCloseDisplay(dpy);
	return 0;
}
