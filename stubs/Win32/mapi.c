/* Stands in for MAPI32.DLL (Simple MAPI) and DALNELIOMapiStub.DLL that Welnemex 3000 (004)
 * declares. Sending writes the message, with its attachments, as one MIME file (.eml) into the
 * outbox folder named by the environment variable WELNEMEX_OUTBOX (default ~/WelnemexOutbox)
 * and reports success; logon and logoff succeed; the mailbox holds no mail. The structures
 * follow 004's MapiVB.vb (Structure MapiFile, MapiRecip, BMAPIMessage, MAPIMessage). */
#include <errno.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

typedef struct { int reserved, flags, position; const char *path, *name; int type; } MapiFile;
typedef struct { int reserved, cls; const char *name, *address; int eid_size, entry_id; } MapiRecip;
typedef struct { int reserved; const char *subject, *text, *type, *date, *conversation;
                 int flags, recip_count, file_count; } BMAPIMessage;
typedef struct { int reserved; const char *subject, *text, *type, *date, *conversation;
                 int flags, originator, recip_count, recips, file_count, files; } MAPIMessage;

enum { SUCCESS = 0, E_USER_ABORT = 1, E_FAILURE = 2, E_ATTACHMENT_NOT_FOUND = 11,
       E_UNKNOWN_RECIPIENT = 14, E_NO_MESSAGES = 16, E_INVALID_MESSAGE = 17, E_NOT_SUPPORTED = 26 };

extern const char *win32_home(void);

static void base64(FILE *out, const unsigned char *p, size_t n, int wrap)
{
    static const char b[] = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/";
    for (size_t i = 0; i < n; i += 3) {
        unsigned v = p[i] << 16 | (i + 1 < n ? p[i + 1] << 8 : 0) | (i + 2 < n ? p[i + 2] : 0);
        fprintf(out, "%c%c%c%c", b[v >> 18], b[v >> 12 & 63],
                i + 1 < n ? b[v >> 6 & 63] : '=', i + 2 < n ? b[v & 63] : '=');
        if (wrap && (i / 3 + 1) % 19 == 0) fputs("\r\n", out);
    }
}

/* A header text: as it is when plain ASCII, else RFC 2047 encoded. */
static void header_text(FILE *out, const char *s)
{
    const char *p;
    for (p = s; *p && (unsigned char)*p < 128 && *p != '\r' && *p != '\n'; p++) {}
    if (!*p) { fputs(s, out); return; }
    fputs("=?utf-8?B?", out);
    base64(out, (const unsigned char *)s, strlen(s), 0);
    fputs("?=", out);
}

static const char *base_name(const char *path)
{
    const char *s = strrchr(path, '/'), *b = strrchr(path, '\\');
    if (b > s) s = b;
    return s ? s + 1 : path;
}

/* The program's paths are Windows paths: a copy with "\" turned into "/". */
static const char *unix_path(const char *path)
{
    char *p = path ? strdup(path) : NULL, *c;
    for (c = p; c && *c; c++) if (*c == '\\') *c = '/';
    return p;
}

/* Writes one message; recipients and files are given as arrays. Returns a MAPI code. */
static int write_message(const char *subject, const char *text, const MapiRecip *recips, int nrecips,
                         const char **paths, const char **names, int nfiles)
{
    static const char *fields[] = { "From", "To", "Cc", "Bcc" };
    static int serial;
    char dir[4096], file[4200], tmp[4300];
    const char *env = getenv("WELNEMEX_OUTBOX");
    time_t now = time(NULL);
    struct tm tm;
    int i, c;

    for (i = 0; i < nfiles; i++) if (!(paths[i] = unix_path(paths[i])) || access(paths[i], R_OK) != 0) return E_ATTACHMENT_NOT_FOUND;
    if (env && *env) snprintf(dir, sizeof dir, "%s", env);
    else snprintf(dir, sizeof dir, "%s/WelnemexOutbox", win32_home());
    for (char *p = dir + 1; *p; p++) if (*p == '/') { *p = 0; mkdir(dir, 0777); *p = '/'; }
    if (mkdir(dir, 0777) != 0 && errno != EEXIST) return E_FAILURE;
    localtime_r(&now, &tm);
    int n = snprintf(file, sizeof file, "%s/", dir);
    n += strftime(file + n, sizeof file - n, "%Y%m%d-%H%M%S", &tm);
    snprintf(file + n, sizeof file - n, "-%d-%d.eml", (int)getpid(), ++serial);
    snprintf(tmp, sizeof tmp, "%s.part", file);
    FILE *out = fopen(tmp, "wb");
    if (!out) return E_FAILURE;

    for (c = 0; c < 4; c++) {                          /* recipient classes 0..3 */
        int first = 1;
        for (i = 0; i < nrecips; i++) {
            const char *name = recips[i].name, *addr = recips[i].address;
            if (recips[i].cls != c || (!(name && *name) && !(addr && *addr))) continue;
            if (addr && !strncasecmp(addr, "SMTP:", 5)) addr += 5;
            fprintf(out, first ? "%s: " : ", ", fields[c]);
            first = 0;
            if (name && *name && addr && *addr && strcmp(name, addr)) {
                fputc('"', out); header_text(out, name); fprintf(out, "\" <%s>", addr);
            } else fputs(addr && *addr ? addr : name, out);
        }
        if (!first) fputs("\r\n", out);
    }
    fputs("Subject: ", out); header_text(out, subject ? subject : ""); fputs("\r\n", out);
    strftime(dir, sizeof dir, "Date: %a, %d %b %Y %H:%M:%S %z\r\n", &tm);
    fputs(dir, out);
    fprintf(out, "X-Unsent: 1\r\nMIME-Version: 1.0\r\n"
                 "Content-Type: multipart/mixed; boundary=\"welnemex-part\"\r\n\r\n"
                 "--welnemex-part\r\nContent-Type: text/plain; charset=utf-8\r\n"
                 "Content-Transfer-Encoding: 8bit\r\n\r\n%s\r\n", text ? text : "");
    for (i = 0; i < nfiles; i++) {
        const char *name = names[i] && *names[i] ? names[i] : base_name(paths[i]);
        FILE *in = fopen(paths[i], "rb");
        unsigned char buf[57 * 64];
        size_t got;
        fputs("--welnemex-part\r\nContent-Type: application/octet-stream\r\n"
              "Content-Transfer-Encoding: base64\r\nContent-Disposition: attachment; filename=\"", out);
        header_text(out, name);
        fputs("\"\r\n\r\n", out);
        while (in && (got = fread(buf, 1, sizeof buf, in)) > 0) {
            base64(out, buf, got, 1);
            if (got % 57) fputs("\r\n", out);
        }
        if (in) fclose(in);
    }
    fputs("--welnemex-part--\r\n", out);
    if (fclose(out) != 0 || rename(tmp, file) != 0) { unlink(tmp); return E_FAILURE; }
    return SUCCESS;
}

int MAPILogon(int ui, const char *user, const char *password, int flags, int reserved, int *session)
{
    *session = 1;
    return SUCCESS;
}

int MAPILogoff(int session, int ui, int flags, int reserved) { return SUCCESS; }

/* The attachments are listed in FilePaths and FileNames, separated by DelimStr's first character. */
int MAPISendDocuments(int ui, const char *delim, const char *paths, const char *names, int reserved)
{
    char *p = strdup(paths ? paths : ""), *q = strdup(names ? names : ""), d[2] = { delim && *delim ? *delim : ';', 0 };
    const char *path[64], *name[64];
    char *sp, *sq, *t;
    int n = 0, m = 0, rc;
    for (t = strtok_r(p, d, &sp); t && n < 64; t = strtok_r(NULL, d, &sp)) path[n++] = t;
    for (t = strtok_r(q, d, &sq); t && m < n; t = strtok_r(NULL, d, &sq)) name[m++] = t;
    while (m < n) name[m++] = NULL;
    rc = write_message("", "", NULL, 0, path, name, n);
    free(p); free(q);
    return rc;
}

/* Recipient and file arrays arrive by reference (a pointer to the array). */
int BMAPISendMail(int session, int ui, BMAPIMessage *msg, MapiRecip **recips, MapiFile **files,
                  int flags, int reserved)
{
    int n = msg->file_count > 0 && files && *files ? msg->file_count : 0, i, rc;
    const char **path = calloc(n + 1, sizeof *path), **name = calloc(n + 1, sizeof *name);
    for (i = 0; i < n; i++) { path[i] = (*files)[i].path; name[i] = (*files)[i].name; }
    rc = write_message(msg->subject, msg->text, recips ? *recips : NULL,
                       recips && *recips ? msg->recip_count : 0, path, name, n);
    free(path); free(name);
    return rc;
}

/* MAPIMessage's pointer fields are 32-bit, too small for a pointer here: the one recipient and
 * the one file come by reference, taken when the message counts them. */
int DALNELIOMapiSendMail(int session, int ui, MAPIMessage *msg, MapiRecip *recip, MapiFile *file,
                         int flags, int reserved)
{
    const char *path = file ? file->path : NULL, *name = file ? file->name : NULL;
    return write_message(msg->subject, msg->text, recip, recip && msg->recip_count > 0 ? 1 : 0,
                         &path, &name, file && msg->file_count > 0 ? 1 : 0);
}

int DALNELIOMapiInit(void) { return SUCCESS; }

/* The mailbox is empty: nothing to find, read, save, delete; dialogs are cancelled. */
int BMAPIFindNext(int session, int ui, void *type, void *seed, int flags, int reserved, void *id) { return E_NO_MESSAGES; }
int BMAPIReadMail(int *msg, int *nrecips, int *nfiles, int session, int ui, void *id, int flags, int reserved)
{
    *msg = *nrecips = *nfiles = 0;
    return E_INVALID_MESSAGE;
}
int BMAPIGetReadMail(int msg, void *message, void *recips, void *files, void *originator) { return E_INVALID_MESSAGE; }
int MAPIDeleteMail(int session, int ui, const char *id, int flags, int reserved) { return E_INVALID_MESSAGE; }
int BMAPISaveMail(int session, int ui, void *msg, void *recips, void *files, int flags, int reserved, void *id) { return E_NOT_SUPPORTED; }
int BMAPIAddress(int *info, int session, int ui, void *caption, int edit_fields, void *label,
                 int *nrecips, void *recips, int flags, int reserved)
{
    *info = 0; *nrecips = 0;
    return E_USER_ABORT;
}
int BMAPIGetAddress(int info, int nrecips, void *recips) { return SUCCESS; }
int BMAPIDetails(int session, int ui, MapiRecip *recip, int flags, int reserved) { return E_USER_ABORT; }

/* A name that is an e-mail address resolves to itself; there is no address book for others. */
int BMAPIResolveName(int session, int ui, const char *name, int flags, int reserved, MapiRecip *recip)
{
    if (!name || !strchr(name, '@')) return E_UNKNOWN_RECIPIENT;
    recip->cls = 1;                                   /* MAPI_TO */
    recip->name = strdup(name);
    recip->address = strdup(name);
    return SUCCESS;
}
