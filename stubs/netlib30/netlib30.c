/* Stand-in for the native netlib30 library (Windows DLL) declared in 006_NetMail/src/NetLib.vb and
 * 009_NetMail/src/NetLib.cs: the NXC_Mail_* (e-mail), NXC_xTP_* (FTP/HTTP upload) and NXC_Err_FormatErrorCode
 * functions the parts 002, 006, 007 and 009 call, on Debian's libcurl.
 * Mail, SMTP mode: a MIME message sent to the given server (login with flag 1, STARTTLS required with flag 2).
 * Mail, default-client mode: the message is piped to the `sendmail` interface ($NETLIB30_SENDMAIL, default
 * /usr/sbin/sendmail), or with send flag 8 handed to `xdg-email` ($NETLIB30_MAILCLIENT) which shows the client's dialog.
 * Handles are small integers. Codes: 0 OK, 0x8004000n own errors, 0x80050000|CURLcode, 0x80060000|HTTP status. */
#include <curl/curl.h>
#include <spawn.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/wait.h>
#include <time.h>
#include <unistd.h>

extern char **environ;

#pragma pack(push, 1)
typedef struct { int dwSize, serviceType; char szServerAddress[256]; int nPort; char szUser[128], szPassword[128]; } NXC_ServerInfoA;
typedef struct { int dwSize; char szServerAddress[256]; int nPort; char szUser[128], szPassword[128]; } NXC_ProxyInfoA;
typedef struct { int dwSize; char szServerAddress[256]; int nPort; char szUser[128], szPassword[128]; int nFlags; } NXC_SMTPInfoA;
#pragma pack(pop)

enum { E_HANDLE = 0x80040001, E_PARAM, E_FILE, E_NORCPT, E_CLIENT };
#define E_CURL 0x80050000u
#define E_HTTP 0x80060000u

typedef struct { char *p; size_t n, cap; } buf_t;
typedef struct {
	int kind; /* 1 mail, 2 xtp */
	/* mail */
	int type, port, flags;
	char *host, *user, *pass, *rcpt[4], *subject, *content, *attach, *alias, *mime;
	/* xtp */
	int service, proxytype, pport;
	char *phost, *puser, *ppass, *file, *dest, *field;
	CURL *curl;
	curl_mime *form;
	struct curl_slist *headers;
} obj_t;

#define MAXH 64
static obj_t *table[MAXH];

static void put(buf_t *b, const char *s, size_t n)
{
	if (b->n + n + 1 > b->cap) { b->cap = (b->n + n + 1) * 2; b->p = realloc(b->p, b->cap); }
	memcpy(b->p + b->n, s, n); b->n += n; b->p[b->n] = 0;
}
static void puts_(buf_t *b, const char *s) { put(b, s, strlen(s)); }
static char *dup_(const char *s) { return strdup(s ? s : ""); }

/* Struct buffers hold Latin-1 bytes (low byte of each character), maybe without a terminator. */
static char *latin1(const char *s, size_t max)
{
	buf_t b = {0};
	size_t n = strnlen(s, max);
	puts_(&b, "");
	for (size_t i = 0; i < n; i++) {
		unsigned char c = s[i];
		char u[2] = { (char)(0xC0 | c >> 6), (char)(0x80 | (c & 0x3F)) };
		if (c < 0x80) put(&b, (char *)&c, 1); else put(&b, u, 2);
	}
	return b.p;
}

static int add(obj_t *o, int *h)
{
	for (int i = 0; i < MAXH; i++)
		if (!table[i]) { table[i] = o; *h = i + 1; return 0; }
	return E_PARAM;
}
static obj_t *get(int h, int kind)
{
	return h >= 1 && h <= MAXH && table[h - 1] && table[h - 1]->kind == kind ? table[h - 1] : NULL;
}
static void release(int h)
{
	obj_t *o = get(h, 1) ? get(h, 1) : get(h, 2);
	if (!o) return;
	char **s[] = { &o->host, &o->user, &o->pass, &o->rcpt[0], &o->rcpt[1], &o->rcpt[2], &o->rcpt[3], &o->subject, &o->content,
		&o->attach, &o->alias, &o->mime, &o->phost, &o->puser, &o->ppass, &o->file, &o->dest, &o->field };
	for (size_t i = 0; i < sizeof s / sizeof *s; i++) free(*s[i]);
	curl_mime_free(o->form);
	curl_slist_free_all(o->headers);
	if (o->curl) curl_easy_cleanup(o->curl);
	free(o);
	table[h - 1] = NULL;
}

static const char *basename_(const char *path)
{
	const char *b = path;
	for (const char *p = path; *p; p++) if (*p == '/' || *p == '\\') b = p + 1;
	return b;
}
static int readable(const char *path)
{
	FILE *f = path && *path ? fopen(path, "rb") : NULL;
	if (f) fclose(f);
	return f != NULL;
}
static size_t discard(char *p, size_t s, size_t n, void *u) { (void)p; (void)u; return s * n; }

/* ---------------------------------------------------------------- error text */

int NXC_Err_FormatErrorCode(int errorcode, char *buf, int maxlen)
{
	unsigned c = (unsigned)errorcode;
	char text[256];
	if (c == 0) return 0;
	if (c == E_HANDLE) strcpy(text, "Invalid handle");
	else if (c == E_PARAM) strcpy(text, "Invalid parameter");
	else if (c == E_FILE) strcpy(text, "Cannot open the file");
	else if (c == E_NORCPT) strcpy(text, "No recipients");
	else if (c == E_CLIENT) strcpy(text, "The mail program failed");
	else if ((c & 0xFFFF0000u) == E_CURL) snprintf(text, sizeof text, "%s", curl_easy_strerror((CURLcode)(c & 0xFFFF)));
	else if ((c & 0xFFFF0000u) == E_HTTP) snprintf(text, sizeof text, "Server returned HTTP status %u", c & 0xFFFF);
	else snprintf(text, sizeof text, "Unknown error 0x%08X", c);
	int len = (int)strlen(text);
	if (!buf || maxlen <= 0) return len;
	if (len > maxlen) len = maxlen;
	memcpy(buf, text, len);
	return len;
}

/* ---------------------------------------------------------------- mail */

int NXC_Mail_Init(int *mail, int type, NXC_SMTPInfoA *smtp)
{
	if (!mail || (type != 0 && type != 1) || (type == 1 && !smtp)) return E_PARAM;
	curl_global_init(CURL_GLOBAL_DEFAULT);
	obj_t *o = calloc(1, sizeof *o);
	o->kind = 1; o->type = type;
	if (type == 1) {
		o->host = latin1(smtp->szServerAddress, 256);
		o->user = latin1(smtp->szUser, 128);
		o->pass = latin1(smtp->szPassword, 128);
		o->port = smtp->nPort; o->flags = smtp->nFlags;
	}
	if (add(o, mail)) { free(o); return E_PARAM; }
	return 0;
}

void NXC_Mail_Free(int mail) { if (get(mail, 1)) release(mail); }

static int setstr(int h, int kind, char **dst, const char *s)
{
	if (!get(h, kind)) return E_HANDLE;
	free(*dst); *dst = dup_(s);
	return 0;
}

int NXC_Mail_SetRecipientsA(int mail, int recp_type, const char *recps)
{
	obj_t *o = get(mail, 1);
	if (!o) return E_HANDLE;
	if (recp_type < 0 || recp_type > 3 || !recps) return E_PARAM;
	buf_t b = {0};
	puts_(&b, o->rcpt[recp_type] ? o->rcpt[recp_type] : "");
	if (b.n) puts_(&b, ", ");
	puts_(&b, recps);
	free(o->rcpt[recp_type]); o->rcpt[recp_type] = b.p;
	return 0;
}
int NXC_Mail_SetSubjectA(int mail, const char *s) { return get(mail, 1) ? setstr(mail, 1, &get(mail, 1)->subject, s) : E_HANDLE; }
int NXC_Mail_SetContentA(int mail, const char *s) { return get(mail, 1) ? setstr(mail, 1, &get(mail, 1)->content, s) : E_HANDLE; }

int NXC_Mail_AddAttachmentA(int mail, const char *file, const char *alias, const char *mime)
{
	obj_t *o = get(mail, 1);
	if (!o) return E_HANDLE;
	if (!readable(file)) return E_FILE;
	free(o->attach); free(o->alias); free(o->mime);
	o->attach = dup_(file); o->alias = dup_(alias); o->mime = dup_(mime);
	return 0;
}

/* Splits a recipient box ("a@x, B <b@y>; c@z") into its items; calls fn with each bare address (or whole item). */
static void each_item(const char *list, int whole, void (*fn)(const char *, void *), void *u)
{
	if (!list) return;
	char *s = strdup(list), *p = s;
	while (*p) {
		char *e = p; int q = 0, a = 0;
		for (; *e && !((*e == ',' || *e == ';') && !q && !a); e++) {
			if (*e == '"') q = !q;
			else if (*e == '<') a = 1;
			else if (*e == '>') a = 0;
		}
		char end = *e; *e = 0;
		char *lt = strchr(p, '<'), *gt = lt ? strchr(lt, '>') : NULL;
		if (lt && gt && !whole) { *gt = 0; p = lt + 1; }
		while (*p == ' ' || *p == '\t') p++;
		char *t = p + strlen(p);
		while (t > p && (t[-1] == ' ' || t[-1] == '\t')) *--t = 0;
		if (*p) fn(p, u);
		if (!end) break;
		p = e + 1;
	}
	free(s);
}
#define each_addr(l, f, u) each_item(l, 0, f, u)
static void to_slist(const char *a, void *u)
{
	char tmp[600];
	snprintf(tmp, sizeof tmp, "<%s>", a);
	*(struct curl_slist **)u = curl_slist_append(*(struct curl_slist **)u, tmp);
}
static void first_addr(const char *a, void *u) { if (!*(char **)u) *(char **)u = strdup(a); }

static void base64(buf_t *b, const unsigned char *s, size_t n)
{
	static const char t[] = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";
	for (size_t i = 0; i < n; i += 3) {
		unsigned v = s[i] << 16 | (i + 1 < n ? s[i + 1] << 8 : 0) | (i + 2 < n ? s[i + 2] : 0);
		char q[4] = { t[v >> 18], t[v >> 12 & 63], i + 1 < n ? t[v >> 6 & 63] : '=', i + 2 < n ? t[v & 63] : '=' };
		put(b, q, 4);
		if ((i / 3 + 1) % 19 == 0 || i + 3 >= n) puts_(b, "\r\n");
	}
}
static void to_list(const char *a, void *u)
{
	if (((buf_t *)u)->n) puts_(u, ", ");
	puts_(u, a);
}
static void header(buf_t *b, const char *name, const char *v, int list)
{
	buf_t l = {0};
	if (list && v) { each_item(v, 1, to_list, &l); v = l.p; }
	if (!v || !*v) return;
	puts_(b, name); puts_(b, ": ");
	int ascii = 1;
	for (const char *p = v; *p; p++) if ((unsigned char)*p >= 0x80) ascii = 0;
	if (ascii) puts_(b, v);
	else { puts_(b, "=?UTF-8?B?"); base64(b, (const unsigned char *)v, strlen(v)); b->n -= 2; puts_(b, "?="); }
	puts_(b, "\r\n");
	free(l.p);
}

/* The RFC 5322 / MIME message: text part plus the optional attachment. */
static int message(obj_t *o, buf_t *b)
{
	static const char *day[] = { "Sun", "Mon", "Tue", "Wed", "Thu", "Fri", "Sat" },
		*mon[] = { "Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec" };
	char date[64], bnd[40];
	time_t now = time(NULL);
	struct tm tm;
	gmtime_r(&now, &tm);
	snprintf(date, sizeof date, "%s, %02d %s %d %02d:%02d:%02d +0000", day[tm.tm_wday], tm.tm_mday, mon[tm.tm_mon],
		tm.tm_year + 1900, tm.tm_hour, tm.tm_min, tm.tm_sec);
	snprintf(bnd, sizeof bnd, "=_netlib30_%lx", (unsigned long)now);
	header(b, "Date", date, 0);
	header(b, "From", o->rcpt[0], 1);
	header(b, "To", o->rcpt[1], 1);
	header(b, "Cc", o->rcpt[2], 1);
	header(b, "Subject", o->subject, 0);
	puts_(b, "MIME-Version: 1.0\r\nContent-Type: multipart/mixed; boundary=\"");
	puts_(b, bnd); puts_(b, "\"\r\n\r\n--"); puts_(b, bnd);
	puts_(b, "\r\nContent-Type: text/plain; charset=UTF-8\r\nContent-Transfer-Encoding: base64\r\n\r\n");
	buf_t t = {0};
	puts_(&t, "");
	for (const char *p = o->content ? o->content : ""; *p; p++) {
		if (*p == '\n' && (p == o->content || p[-1] != '\r')) puts_(&t, "\r");
		put(&t, p, 1);
	}
	base64(b, (unsigned char *)t.p, t.n);
	free(t.p);
	if (o->attach) {
		FILE *f = fopen(o->attach, "rb");
		if (!f) return E_FILE;
		buf_t d = {0};
		char chunk[65536];
		size_t n;
		puts_(&d, "");
		while ((n = fread(chunk, 1, sizeof chunk, f)) > 0) put(&d, chunk, n);
		fclose(f);
		const char *name = *o->alias ? o->alias : basename_(o->attach);
		puts_(b, "--"); puts_(b, bnd); puts_(b, "\r\nContent-Type: ");
		puts_(b, *o->mime ? o->mime : "application/octet-stream");
		puts_(b, "; name=\""); puts_(b, name);
		puts_(b, "\"\r\nContent-Transfer-Encoding: base64\r\nContent-Disposition: attachment; filename=\"");
		puts_(b, name); puts_(b, "\"\r\n\r\n");
		base64(b, (unsigned char *)d.p, d.n);
		free(d.p);
	}
	puts_(b, "--"); puts_(b, bnd); puts_(b, "--\r\n");
	return 0;
}

typedef struct { const char *p; size_t left; } src_t;
static size_t reader(char *dst, size_t s, size_t n, void *u)
{
	src_t *r = u;
	size_t k = s * n < r->left ? s * n : r->left;
	memcpy(dst, r->p, k); r->p += k; r->left -= k;
	return k;
}

static int send_smtp(obj_t *o, buf_t *msg, struct curl_slist *rcpts, const char *from)
{
	CURL *c = curl_easy_init();
	char url[600], fromb[600];
	src_t src = { msg->p, msg->n };
	snprintf(url, sizeof url, strstr(o->host, "://") ? "%s" : "smtp://%s", o->host);
	snprintf(fromb, sizeof fromb, "<%s>", from ? from : "");
	curl_easy_setopt(c, CURLOPT_URL, url);
	if (o->port) curl_easy_setopt(c, CURLOPT_PORT, (long)o->port);
	curl_easy_setopt(c, CURLOPT_MAIL_FROM, fromb);
	curl_easy_setopt(c, CURLOPT_MAIL_RCPT, rcpts);
	curl_easy_setopt(c, CURLOPT_UPLOAD, 1L);
	curl_easy_setopt(c, CURLOPT_READFUNCTION, reader);
	curl_easy_setopt(c, CURLOPT_READDATA, &src);
	curl_easy_setopt(c, CURLOPT_INFILESIZE_LARGE, (curl_off_t)msg->n);
	curl_easy_setopt(c, CURLOPT_CONNECTTIMEOUT, 30L);
	if (o->flags & 1) {
		curl_easy_setopt(c, CURLOPT_USERNAME, o->user);
		curl_easy_setopt(c, CURLOPT_PASSWORD, o->pass);
	}
	if (o->flags & 2) curl_easy_setopt(c, CURLOPT_USE_SSL, (long)CURLUSESSL_ALL);
	if (getenv("NETLIB30_TRACE")) curl_easy_setopt(c, CURLOPT_VERBOSE, 1L);
	CURLcode rc = curl_easy_perform(c);
	curl_easy_cleanup(c);
	return rc ? (int)(E_CURL | rc) : 0;
}

/* Runs `sh -c 'exec $cmd "$@"' sh args...`, feeding it `in` on stdin; 0 if it exits with status 0. */
static int run(const char *cmd, char **args, int nargs, const buf_t *in)
{
	char script[1024];
	char **argv = calloc(nargs + 5, sizeof *argv);
	int fd[2], st = 0;
	pid_t pid;
	posix_spawn_file_actions_t fa;
	snprintf(script, sizeof script, "exec %s \"$@\"", cmd);
	argv[0] = "sh"; argv[1] = "-c"; argv[2] = script; argv[3] = "sh";
	memcpy(argv + 4, args, nargs * sizeof *argv);
	if (pipe(fd)) { free(argv); return E_CLIENT; }
	posix_spawn_file_actions_init(&fa);
	posix_spawn_file_actions_adddup2(&fa, fd[0], 0);
	posix_spawn_file_actions_addclose(&fa, fd[1]);
	int err = posix_spawn(&pid, "/bin/sh", &fa, NULL, argv, environ);
	posix_spawn_file_actions_destroy(&fa);
	free(argv);
	close(fd[0]);
	if (!err && in) for (size_t off = 0; off < in->n;) {
		ssize_t w = write(fd[1], in->p + off, in->n - off);
		if (w <= 0) break;
		off += w;
	}
	close(fd[1]);
	if (err || waitpid(pid, &st, 0) != pid || !WIFEXITED(st) || WEXITSTATUS(st)) return E_CLIENT;
	return 0;
}

typedef struct { char **v; int n; const char *opt; } argv_t;
static void to_argv(const char *a, void *u)
{
	argv_t *x = u;
	x->v = realloc(x->v, (x->n + 2) * sizeof *x->v);
	if (x->opt) x->v[x->n++] = strdup(x->opt);
	x->v[x->n++] = strdup(a);
}
static void argv_str(argv_t *x, const char *opt, const char *v) { if (v && *v) { x->opt = opt; to_argv(v, x); } }

int NXC_Mail_Send(int mail, int flags)
{
	obj_t *o = get(mail, 1);
	if (!o) return E_HANDLE;
	argv_t a = {0};
	char *from = NULL, *env;
	int rc;
	each_addr(o->rcpt[0], first_addr, &from);
	if (o->type == 0 && (flags & 8)) {
		/* The desktop mail client's compose window, pre-filled (xdg-email). */
		argv_str(&a, NULL, "--utf8");
		a.opt = "--cc"; each_addr(o->rcpt[2], to_argv, &a);
		a.opt = "--bcc"; each_addr(o->rcpt[3], to_argv, &a);
		argv_str(&a, "--subject", o->subject);
		argv_str(&a, "--body", o->content);
		argv_str(&a, "--attach", o->attach);
		a.opt = NULL; each_addr(o->rcpt[1], to_argv, &a);
		rc = run((env = getenv("NETLIB30_MAILCLIENT")) ? env : "xdg-email", a.v, a.n, NULL);
	} else {
		struct curl_slist *rcpts = NULL;
		for (int i = 1; i <= 3; i++) each_addr(o->rcpt[i], to_slist, &rcpts);
		buf_t msg = {0};
		if (!rcpts) rc = E_NORCPT;
		else if ((rc = message(o, &msg)) != 0) ;
		else if (o->type == 1) rc = send_smtp(o, &msg, rcpts, from);
		else {
			/* The sendmail interface: sendmail -oi -f <from> -- <recipients>, message on stdin. */
			argv_str(&a, NULL, "-oi");
			argv_str(&a, "-f", from);
			argv_str(&a, NULL, "--");
			for (int i = 1; i <= 3; i++) each_addr(o->rcpt[i], to_argv, &a);
			rc = run((env = getenv("NETLIB30_SENDMAIL")) ? env : "/usr/sbin/sendmail", a.v, a.n, &msg);
		}
		curl_slist_free_all(rcpts);
		free(msg.p);
	}
	for (int i = 0; i < a.n; i++) free(a.v[i]);
	free(a.v);
	free(from);
	return rc;
}

/* ---------------------------------------------------------------- FTP / HTTP upload */

int NXC_xTP_Init(int *xtp, NXC_ServerInfoA *server, int proxyType, NXC_ProxyInfoA *proxy)
{
	if (!xtp || !server || server->serviceType < 0 || server->serviceType > 2) return E_PARAM;
	curl_global_init(CURL_GLOBAL_DEFAULT);
	obj_t *o = calloc(1, sizeof *o);
	o->kind = 2; o->service = server->serviceType; o->port = server->nPort;
	o->host = latin1(server->szServerAddress, 256);
	o->user = latin1(server->szUser, 128);
	o->pass = latin1(server->szPassword, 128);
	o->proxytype = proxyType;
	if (proxy) {
		o->phost = latin1(proxy->szServerAddress, 256);
		o->puser = latin1(proxy->szUser, 128);
		o->ppass = latin1(proxy->szPassword, 128);
		o->pport = proxy->nPort;
	}
	o->curl = curl_easy_init();
	o->form = curl_mime_init(o->curl);
	if (add(o, xtp)) { curl_mime_free(o->form); curl_easy_cleanup(o->curl); free(o); return E_PARAM; }
	return 0;
}

void NXC_xTP_Free(int xtp) { if (get(xtp, 2)) release(xtp); }

int NXC_xTP_SetFieldA(int xtp, const char *name, const char *value)
{
	obj_t *o = get(xtp, 2);
	if (!o) return E_HANDLE;
	if (!name || !*name) return E_PARAM;
	curl_mimepart *p = curl_mime_addpart(o->form);
	curl_mime_name(p, name);
	curl_mime_data(p, value ? value : "", CURL_ZERO_TERMINATED);
	return 0;
}

int NXC_xTP_SetHeaderA(int xtp, const char *name, const char *svalue)
{
	obj_t *o = get(xtp, 2);
	if (!o) return E_HANDLE;
	if (!name || !*name) return E_PARAM;
	buf_t h = {0};
	puts_(&h, name); puts_(&h, ": "); puts_(&h, svalue ? svalue : "");
	o->headers = curl_slist_append(o->headers, h.p);
	free(h.p);
	return 0;
}

int NXC_xTP_AddFileA(int xtp, const char *field_name, const char *file_name, const char *dest_name)
{
	obj_t *o = get(xtp, 2);
	if (!o) return E_HANDLE;
	if (!readable(file_name)) return E_FILE;
	free(o->field); free(o->file); free(o->dest);
	o->field = dup_(field_name); o->file = dup_(file_name);
	o->dest = dup_(dest_name && *dest_name ? dest_name : basename_(file_name));
	return 0;
}

int NXC_xTP_Send(int xtp, int flags)
{
	obj_t *o = get(xtp, 2);
	if (!o) return E_HANDLE;
	if (!o->file) return E_FILE;
	CURL *c = o->curl;
	buf_t url = {0};
	FILE *f = NULL;
	static const char *scheme[] = { "http://", "https://", "ftp://" };
	if (!strstr(o->host, "://")) puts_(&url, scheme[o->service]);
	puts_(&url, o->host);
	if (o->port) curl_easy_setopt(c, CURLOPT_PORT, (long)o->port);
	curl_easy_setopt(c, CURLOPT_CONNECTTIMEOUT, 30L);
	curl_easy_setopt(c, CURLOPT_WRITEFUNCTION, discard);
	if (getenv("NETLIB30_TRACE")) curl_easy_setopt(c, CURLOPT_VERBOSE, 1L);
	if (*o->user) {
		curl_easy_setopt(c, CURLOPT_USERNAME, o->user);
		curl_easy_setopt(c, CURLOPT_PASSWORD, o->pass);
	}
	if (o->proxytype == 1) curl_easy_setopt(c, CURLOPT_PROXY, "");
	else if (o->proxytype == 3) {
		curl_easy_setopt(c, CURLOPT_PROXY, o->phost);
		if (o->pport) curl_easy_setopt(c, CURLOPT_PROXYPORT, (long)o->pport);
		if (*o->puser) {
			curl_easy_setopt(c, CURLOPT_PROXYUSERNAME, o->puser);
			curl_easy_setopt(c, CURLOPT_PROXYPASSWORD, o->ppass);
		}
	}
	if (o->service == 2) {
		/* FTP: store the file under the destination path (directories made as needed). */
		if (url.p[url.n - 1] != '/') puts_(&url, "/");
		for (char *seg = o->dest, *e; seg && *seg; seg = e ? e + 1 : NULL) {
			e = strpbrk(seg, "/\\");
			if (e == seg) continue;
			char *esc = curl_easy_escape(c, seg, e ? (int)(e - seg) : 0);
			puts_(&url, esc); if (e) puts_(&url, "/");
			curl_free(esc);
		}
		f = fopen(o->file, "rb");
		if (!f) { free(url.p); return E_FILE; }
		fseek(f, 0, SEEK_END);
		curl_easy_setopt(c, CURLOPT_INFILESIZE_LARGE, (curl_off_t)ftell(f));
		rewind(f);
		curl_easy_setopt(c, CURLOPT_UPLOAD, 1L);
		curl_easy_setopt(c, CURLOPT_READDATA, f);
		curl_easy_setopt(c, CURLOPT_FTP_CREATE_MISSING_DIRS, (long)CURLFTP_CREATE_DIR);
		if (!(flags & 1)) curl_easy_setopt(c, CURLOPT_FTPPORT, "-");
	} else {
		/* HTTP: multipart POST of the fields and the file part. */
		curl_mimepart *p = curl_mime_addpart(o->form);
		curl_mime_name(p, *o->field ? o->field : "file");
		curl_mime_filedata(p, o->file);
		curl_mime_filename(p, o->dest);
		curl_easy_setopt(c, CURLOPT_MIMEPOST, o->form);
		curl_easy_setopt(c, CURLOPT_HTTPHEADER, o->headers);
		if (*o->user) curl_easy_setopt(c, CURLOPT_HTTPAUTH, (long)CURLAUTH_BASIC);
	}
	curl_easy_setopt(c, CURLOPT_URL, url.p);
	CURLcode rc = curl_easy_perform(c);
	long status = 0;
	if (f) fclose(f);
	free(url.p);
	if (rc) return (int)(E_CURL | rc);
	curl_easy_getinfo(c, CURLINFO_RESPONSE_CODE, &status);
	return o->service != 2 && status >= 400 ? (int)(E_HTTP | (unsigned)status) : 0;
}
