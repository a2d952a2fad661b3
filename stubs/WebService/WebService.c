/*
 * WebService.c - stand-in for the health insurer's medical-aid web service
 * client (WebService.dll), written for this project so that the plug-in can
 * run and be tested on Linux under Mono.  It talks to no server: it plays the
 * service from a local registry file.
 *
 * Build:  gcc -shared -fPIC -O2 -Wall -o libWebService.so WebService.c
 *
 * How it works
 * ------------
 * The "url" argument of WS_Qualify, WS_Approval, WS_Cancel and WS_Ping is the
 * path of a registry file (UTF-8 text).  Each non-blank line that does not
 * start with '#' describes one beneficiary as tab-separated name=value fields,
 * named as the service names them, for example
 *
 *   sujinjaJuminNo=9001011234567<TAB>sujinjaJuminNm=홍길동<TAB>qlfType=7
 *   <TAB>cfhcRem=50000<TAB>pregRemAmt=0<TAB>qrCode=QR0001
 *
 * Any field names may appear; all of them are answered by an eligibility
 * query.  The optional field qrCode lets a query find the line by QR code.
 *
 * Approvals are kept in a second file beside the registry, named
 * registry path + ".adm", one approval a line in the same name=value form:
 *
 *   cfhcCfrNo=A20240102093000001<TAB>state=approved<TAB>sujinjaJuminNo=...
 *   <TAB>sujinjaJuminNm=...<TAB>ykiho=...<TAB>selfPartBrdnAmt=...
 *   <TAB>cfhcDmdAmt=...<TAB>pregDmndAmt=...<TAB>admDate=yyyyMMddHHmmss
 *
 * and a cancelled approval gets state=cancelled and cnclDate=yyyyMMddHHmmss.
 *
 * The calling sequence is that of the real library: WS_AddParam collects the
 * request, one of WS_Qualify / WS_Approval / WS_Cancel / WS_Ping runs it and
 * builds the answer, WS_GetValue reads the answer by record number and field
 * name (record 0 carries messageCode/message of an error), and WS_Close
 * clears both request and answer.
 *
 *   WS_Qualify  (M1)  records 1..n: every line whose sujinjaJuminNo equals the
 *                     request's sujinjaJuminNo, or whose qrCode equals it
 *                     ignoring letter case; returns n, or -1.
 *   WS_Approval (M3)  lowers cfhcRem by cfhcDmdAmt and pregRemAmt by
 *                     pregDmndAmt, rewrites the registry, records the approval
 *                     and answers its number cfhcCfrNo with admType 03.
 *   WS_Cancel   (M5)  gives an approval's amounts back and marks it cancelled;
 *                     answers cnclType 06.
 *   WS_Ping           0 when the registry can be read, else -1.
 *
 * Error codes (record 0, or record 1 for a refused approval):
 *   EWS10001  no beneficiary line for the query (M1)
 *   EWS20001  no beneficiary line for the approval's patient (M3)
 *   EWS20002  a negative requested amount (M3)
 *   EWS20010  cfhcRem does not cover cfhcDmdAmt (M3, returned in record 1)
 *   EWS20011  pregRemAmt does not cover pregDmndAmt (M3, returned in record 1)
 *   EWS30001  unknown approval number (M5)
 *   EWS30002  approval already cancelled (M5)
 *   EWS30003  the approval's patient is no longer in the registry (M5)
 *   EWS90001  registry or approvals file cannot be read
 *   EWS90002  registry or approvals file cannot be written
 *
 * Amounts are whole numbers of won and are written without decimals.
 * Files are rewritten whole through a temporary file (path + ".tmp") and
 * rename(); there is no locking between processes.
 */

#include <ctype.h>
#include <errno.h>
#include <stdarg.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define VALUE_BUFSIZE 1024   /* size of the caller's Space$(1024) buffer */

/* ------------------------------------------------------------------ */
/* small string helpers                                                */
/* ------------------------------------------------------------------ */

static char *xstrdup(const char *s)
{
    size_t n;
    char *p;

    if (s == NULL)
        s = "";
    n = strlen(s);
    p = malloc(n + 1);
    if (p != NULL)
        memcpy(p, s, n + 1);
    return p;
}

static char *xstrndup(const char *s, size_t n)
{
    char *p = malloc(n + 1);

    if (p != NULL) {
        memcpy(p, s, n);
        p[n] = '\0';
    }
    return p;
}

/* Returns a malloc'd copy of s without leading and trailing blanks. */
static char *trimmed_copy(const char *s, size_t n)
{
    while (n > 0 && (*s == ' ' || *s == '\t')) {
        s++;
        n--;
    }
    while (n > 0 && (s[n - 1] == ' ' || s[n - 1] == '\t' || s[n - 1] == '\r'))
        n--;
    return xstrndup(s, n);
}

static char *path_with_suffix(const char *path, const char *suffix)
{
    size_t a = strlen(path), b = strlen(suffix);
    char *p = malloc(a + b + 1);

    if (p != NULL) {
        memcpy(p, path, a);
        memcpy(p + a, suffix, b + 1);
    }
    return p;
}

static void now_stamp(char out[15])
{
    time_t t = time(NULL);
    struct tm tmv;

    localtime_r(&t, &tmv);
    strftime(out, 15, "%Y%m%d%H%M%S", &tmv);
}

/* Parses an amount; missing, empty or unreadable text counts as 0. */
static long long parse_amount(const char *s)
{
    char *end;
    double d;

    if (s == NULL)
        return 0;
    while (*s == ' ' || *s == '\t')
        s++;
    if (*s == '\0')
        return 0;
    d = strtod(s, &end);
    if (end == s)
        return 0;
    return (long long)(d < 0 ? d - 0.5 : d + 0.5);
}

static void format_amount(char *buf, size_t size, long long v)
{
    snprintf(buf, size, "%lld", v);
}

/* ------------------------------------------------------------------ */
/* key/value lists (a request, an answer record, a parsed line)        */
/* ------------------------------------------------------------------ */

typedef struct {
    char *key;
    char *val;
} KV;

typedef struct {
    KV *items;
    int count;
    int cap;
} KVList;

static void kv_clear(KVList *l)
{
    int i;

    for (i = 0; i < l->count; i++) {
        free(l->items[i].key);
        free(l->items[i].val);
    }
    free(l->items);
    l->items = NULL;
    l->count = 0;
    l->cap = 0;
}

static KV *kv_find(const KVList *l, const char *key)
{
    int i;

    if (key == NULL)
        return NULL;
    for (i = 0; i < l->count; i++)
        if (strcmp(l->items[i].key, key) == 0)
            return &l->items[i];
    return NULL;
}

/* Value of key, or NULL when the key is absent. */
static const char *kv_get(const KVList *l, const char *key)
{
    KV *kv = kv_find(l, key);

    return kv != NULL ? kv->val : NULL;
}

/* Sets key to value; a later value for the same key replaces the earlier. */
static int kv_set(KVList *l, const char *key, const char *val)
{
    KV *kv = kv_find(l, key);
    char *v;

    if (key == NULL)
        return -1;
    v = xstrdup(val);
    if (v == NULL)
        return -1;
    if (kv != NULL) {
        free(kv->val);
        kv->val = v;
        return 0;
    }
    if (l->count == l->cap) {
        int ncap = l->cap ? l->cap * 2 : 16;
        KV *n = realloc(l->items, (size_t)ncap * sizeof(KV));
        if (n == NULL) {
            free(v);
            return -1;
        }
        l->items = n;
        l->cap = ncap;
    }
    l->items[l->count].key = xstrdup(key);
    if (l->items[l->count].key == NULL) {
        free(v);
        return -1;
    }
    l->items[l->count].val = v;
    l->count++;
    return 0;
}

static void kv_set_amount(KVList *l, const char *key, long long v)
{
    char buf[32];

    format_amount(buf, sizeof buf, v);
    kv_set(l, key, buf);
}

/* Parses one line of name=value fields separated by tabs into l.
 * Segments without '=' are ignored. */
static void parse_fields(const char *text, KVList *l)
{
    const char *p = text;

    while (*p != '\0') {
        const char *end = strchr(p, '\t');
        const char *eq;
        size_t len = end != NULL ? (size_t)(end - p) : strlen(p);

        eq = memchr(p, '=', len);
        if (eq != NULL) {
            char *k = trimmed_copy(p, (size_t)(eq - p));
            char *v = trimmed_copy(eq + 1, len - (size_t)(eq - p) - 1);
            if (k != NULL && v != NULL && k[0] != '\0')
                kv_set(l, k, v);
            free(k);
            free(v);
        }
        if (end == NULL)
            break;
        p = end + 1;
    }
}

/* ------------------------------------------------------------------ */
/* text files kept line by line, so a rewrite keeps what it does not   */
/* change                                                              */
/* ------------------------------------------------------------------ */

typedef struct {
    char *text;     /* the line without its line ending */
    int cr;         /* line ended with "\r\n" */
    int nl;         /* line ended with a newline at all */
} Line;

typedef struct {
    Line *lines;
    int count;
    int cap;
    int bom;        /* the file began with a UTF-8 byte order mark */
} TextFile;

static void tf_free(TextFile *f)
{
    int i;

    for (i = 0; i < f->count; i++)
        free(f->lines[i].text);
    free(f->lines);
    memset(f, 0, sizeof *f);
}

static int tf_add(TextFile *f, char *text, int cr, int nl)
{
    if (f->count == f->cap) {
        int ncap = f->cap ? f->cap * 2 : 64;
        Line *n = realloc(f->lines, (size_t)ncap * sizeof(Line));
        if (n == NULL)
            return -1;
        f->lines = n;
        f->cap = ncap;
    }
    f->lines[f->count].text = text;
    f->lines[f->count].cr = cr;
    f->lines[f->count].nl = nl;
    f->count++;
    return 0;
}

/* Reads path into f.  Returns 0, or errno (ENOENT and so on). */
static int tf_read(const char *path, TextFile *f)
{
    FILE *fp;
    char *data = NULL;
    size_t len = 0, cap = 0, pos = 0;
    int err = 0;

    memset(f, 0, sizeof *f);
    if (path == NULL || path[0] == '\0')
        return ENOENT;
    fp = fopen(path, "rb");
    if (fp == NULL)
        return errno ? errno : EIO;
    for (;;) {
        size_t got;
        if (cap - len < 4096) {
            size_t ncap = cap ? cap * 2 : 8192;
            char *n = realloc(data, ncap);
            if (n == NULL) {
                err = ENOMEM;
                break;
            }
            data = n;
            cap = ncap;
        }
        got = fread(data + len, 1, cap - len, fp);
        len += got;
        if (got == 0) {
            if (ferror(fp))
                err = errno ? errno : EIO;
            break;
        }
    }
    fclose(fp);
    if (err != 0) {
        free(data);
        return err;
    }

    if (len >= 3 && (unsigned char)data[0] == 0xEF &&
        (unsigned char)data[1] == 0xBB && (unsigned char)data[2] == 0xBF) {
        f->bom = 1;
        pos = 3;
    }
    while (pos < len) {
        size_t start = pos, end;
        int nl = 0, cr = 0;
        char *text;

        while (pos < len && data[pos] != '\n')
            pos++;
        end = pos;
        if (pos < len) {
            nl = 1;
            pos++;
        }
        if (end > start && data[end - 1] == '\r') {
            end--;
            cr = 1;
        }
        text = xstrndup(data + start, end - start);
        if (text == NULL || tf_add(f, text, cr, nl) != 0) {
            free(text);
            free(data);
            tf_free(f);
            return ENOMEM;
        }
    }
    free(data);
    return 0;
}

/* Writes f to path + ".tmp".  Returns 0, or errno. */
static int tf_write_tmp(const char *path, const TextFile *f)
{
    char *tmp = path_with_suffix(path, ".tmp");
    FILE *fp;
    int i, err = 0;

    if (tmp == NULL)
        return ENOMEM;
    fp = fopen(tmp, "wb");
    if (fp == NULL) {
        err = errno ? errno : EIO;
        free(tmp);
        return err;
    }
    if (f->bom)
        fputs("\xEF\xBB\xBF", fp);
    for (i = 0; i < f->count; i++) {
        fputs(f->lines[i].text, fp);
        if (f->lines[i].nl)
            fputs(f->lines[i].cr ? "\r\n" : "\n", fp);
    }
    if (ferror(fp))
        err = errno ? errno : EIO;
    if (fclose(fp) != 0 && err == 0)
        err = errno ? errno : EIO;
    if (err != 0)
        remove(tmp);
    free(tmp);
    return err;
}

/* Moves path + ".tmp" over path.  Returns 0, or errno. */
static int tf_commit(const char *path)
{
    char *tmp = path_with_suffix(path, ".tmp");
    int err = 0;

    if (tmp == NULL)
        return ENOMEM;
    if (rename(tmp, path) != 0) {
        err = errno ? errno : EIO;
        remove(tmp);
    }
    free(tmp);
    return err;
}

static void tf_discard_tmp(const char *path)
{
    char *tmp = path_with_suffix(path, ".tmp");

    if (tmp != NULL) {
        remove(tmp);
        free(tmp);
    }
}

/* A line that holds data: not blank and not starting with '#'. */
static int is_data_line(const char *text)
{
    while (*text == ' ' || *text == '\t')
        text++;
    return *text != '\0' && *text != '#';
}

/* Segment name of a name=value segment [seg, seg+len), trimmed, compared
 * with name. */
static int segment_is(const char *seg, size_t len, const char *name)
{
    const char *eq = memchr(seg, '=', len);
    size_t n;

    if (eq == NULL)
        return 0;
    n = (size_t)(eq - seg);
    while (n > 0 && (*seg == ' ' || *seg == '\t')) {
        seg++;
        n--;
    }
    while (n > 0 && (seg[n - 1] == ' ' || seg[n - 1] == '\t'))
        n--;
    return strlen(name) == n && memcmp(seg, name, n) == 0;
}

/* A growing byte buffer. */
typedef struct {
    char *data;
    size_t len;
    size_t cap;
    int failed;
} Buf;

static void buf_add(Buf *b, const char *s, size_t n)
{
    if (b->failed)
        return;
    if (b->len + n + 1 > b->cap) {
        size_t ncap = b->cap ? b->cap : 256;
        char *p;
        while (b->len + n + 1 > ncap)
            ncap *= 2;
        p = realloc(b->data, ncap);
        if (p == NULL) {
            b->failed = 1;
            return;
        }
        b->data = p;
        b->cap = ncap;
    }
    memcpy(b->data + b->len, s, n);
    b->len += n;
    b->data[b->len] = '\0';
}

static void buf_field(Buf *b, const char *name, const char *value)
{
    buf_add(b, name, strlen(name));
    buf_add(b, "=", 1);
    buf_add(b, value, strlen(value));
}

/* Rebuilds a line with new values for the given field names.  Segments of
 * other names are kept byte for byte; a named field that the line lacks is
 * appended at its end.  Returns 0, or -1 when out of memory. */
static int line_set_fields(Line *line, const char *const *names,
                           const char *const *values, int n)
{
    const char *p = line->text;
    Buf out = { NULL, 0, 0, 0 };
    int *seen, i;

    seen = calloc((size_t)(n > 0 ? n : 1), sizeof(int));
    if (seen == NULL)
        return -1;
    buf_add(&out, "", 0);
    for (;;) {
        const char *end = strchr(p, '\t');
        size_t seglen = end != NULL ? (size_t)(end - p) : strlen(p);
        int hit = -1;

        for (i = 0; i < n; i++)
            if (segment_is(p, seglen, names[i])) {
                hit = i;
                break;
            }
        if (hit >= 0) {
            buf_field(&out, names[hit], values[hit]);
            seen[hit] = 1;
        } else {
            buf_add(&out, p, seglen);
        }
        if (end == NULL)
            break;
        buf_add(&out, "\t", 1);
        p = end + 1;
    }
    for (i = 0; i < n; i++) {
        if (seen[i])
            continue;
        if (out.len > 0)
            buf_add(&out, "\t", 1);
        buf_field(&out, names[i], values[i]);
    }
    free(seen);
    if (out.failed) {
        free(out.data);
        return -1;
    }
    free(line->text);
    line->text = out.data;
    return 0;
}

/* Index of the first data line whose field key equals value (compared
 * exactly, or ignoring ASCII letter case when nocase), or -1. */
static int tf_find_line(const TextFile *f, const char *key, const char *value,
                        int nocase)
{
    int i;

    if (value == NULL || value[0] == '\0')
        return -1;
    for (i = 0; i < f->count; i++) {
        KVList fields = { 0 };
        const char *v;
        int match = 0;

        if (!is_data_line(f->lines[i].text))
            continue;
        parse_fields(f->lines[i].text, &fields);
        v = kv_get(&fields, key);
        if (v != NULL && v[0] != '\0')
            match = nocase ? strcasecmp(v, value) == 0 : strcmp(v, value) == 0;
        kv_clear(&fields);
        if (match)
            return i;
    }
    return -1;
}

/* ------------------------------------------------------------------ */
/* request and answer                                                  */
/* ------------------------------------------------------------------ */

static KVList g_request;
static KVList *g_answer;        /* records 0..g_answer_count-1 */
static int g_answer_count;

static void answer_clear(void)
{
    int i;

    for (i = 0; i < g_answer_count; i++)
        kv_clear(&g_answer[i]);
    free(g_answer);
    g_answer = NULL;
    g_answer_count = 0;
}

/* Record seq of the answer, created (with those before it) if needed. */
static KVList *answer_record(int seq)
{
    if (seq < 0)
        return NULL;
    if (seq >= g_answer_count) {
        KVList *n = realloc(g_answer, (size_t)(seq + 1) * sizeof(KVList));
        if (n == NULL)
            return NULL;
        memset(n + g_answer_count, 0,
               (size_t)(seq + 1 - g_answer_count) * sizeof(KVList));
        g_answer = n;
        g_answer_count = seq + 1;
    }
    return &g_answer[seq];
}

static void set_message(KVList *rec, const char *code, const char *fmt, ...)
{
    char buf[VALUE_BUFSIZE];
    va_list ap;

    if (rec == NULL)
        return;
    va_start(ap, fmt);
    vsnprintf(buf, sizeof buf, fmt, ap);
    va_end(ap);
    kv_set(rec, "messageCode", code);
    kv_set(rec, "message", buf);
}

/* Sets record 0's error and returns -1. */
static int fail(const char *code, const char *fmt, ...)
{
    char buf[VALUE_BUFSIZE];
    va_list ap;

    va_start(ap, fmt);
    vsnprintf(buf, sizeof buf, fmt, ap);
    va_end(ap);
    set_message(answer_record(0), code, "%s", buf);
    return -1;
}

static const char *req(const char *key)
{
    const char *v = kv_get(&g_request, key);

    return v != NULL ? v : "";
}

/* Reads the registry; on failure sets record 0's error and returns -1. */
static int read_registry(const char *url, TextFile *reg)
{
    int err = tf_read(url, reg);

    if (err != 0)
        return fail("EWS90001", "자격 등록 파일을 읽을 수 없습니다. (%s: %s)",
                    url != NULL && url[0] != '\0' ? url : "(경로 없음)",
                    strerror(err));
    return 0;
}

/* ------------------------------------------------------------------ */
/* exported functions                                                  */
/* ------------------------------------------------------------------ */

short WS_AddParam(const char *key, const char *value)
{
    if (key == NULL || key[0] == '\0')
        return -1;
    return kv_set(&g_request, key, value != NULL ? value : "") == 0 ? 0 : -1;
}

int WS_GetValue(int seq, const char *key, char *value)
{
    const char *v = NULL;
    size_t n;

    if (seq >= 0 && seq < g_answer_count)
        v = kv_get(&g_answer[seq], key);
    if (v == NULL)
        v = "";
    n = strlen(v);
    if (n > VALUE_BUFSIZE - 1) {
        n = VALUE_BUFSIZE - 1;
        /* do not cut a UTF-8 character in two */
        while (n > 0 && ((unsigned char)v[n] & 0xC0) == 0x80)
            n--;
    }
    if (value != NULL) {
        memcpy(value, v, n);
        value[n] = '\0';
    }
    return (int)n;
}

short WS_Close(void)
{
    kv_clear(&g_request);
    answer_clear();
    return 0;
}

int WS_Ping(const char *url)
{
    TextFile reg;

    answer_clear();
    if (read_registry(url, &reg) != 0)
        return -1;
    tf_free(&reg);
    set_message(answer_record(0), "IWS00001", "정상 처리되었습니다.");
    return 0;
}

short WS_Qualify(const char *url)
{
    TextFile reg;
    const char *no = req("sujinjaJuminNo");
    const char *ykiho = kv_get(&g_request, "ykiho");
    char stamp[15];
    int i, n = 0;

    answer_clear();
    if (read_registry(url, &reg) != 0)
        return -1;
    now_stamp(stamp);

    for (i = 0; i < reg.count && no[0] != '\0'; i++) {
        KVList fields = { 0 };
        const char *jumin, *qr;
        KVList *rec;

        if (!is_data_line(reg.lines[i].text))
            continue;
        parse_fields(reg.lines[i].text, &fields);
        jumin = kv_get(&fields, "sujinjaJuminNo");
        qr = kv_get(&fields, "qrCode");
        if (!((jumin != NULL && jumin[0] != '\0' && strcmp(jumin, no) == 0) ||
              (qr != NULL && qr[0] != '\0' && strcasecmp(qr, no) == 0))) {
            kv_clear(&fields);
            continue;
        }
        rec = answer_record(++n);
        if (rec == NULL) {
            kv_clear(&fields);
            n--;
            break;
        }
        kv_clear(rec);
        *rec = fields;      /* the record takes over the parsed fields */
        if (ykiho != NULL)
            kv_set(rec, "ykiho", ykiho);
        kv_set(rec, "date", stamp);
        set_message(rec, "IWS10001", "정상 처리되었습니다.");
    }
    tf_free(&reg);

    if (n == 0)
        return (short)fail("EWS10001", "수진자 자격 정보가 없습니다.");
    set_message(answer_record(0), "IWS10001", "정상 처리되었습니다.");
    return (short)n;
}

/* Next approval number: "A" + yyyyMMddHHmmss + a 3-digit counter taken
 * from the number of approvals already recorded, stepped on until the number
 * is not yet in the approvals file. */
static void new_approval_number(const TextFile *adm, const char *stamp,
                                char *out, size_t size)
{
    int i, count = 0, tries;

    for (i = 0; i < adm->count; i++)
        if (is_data_line(adm->lines[i].text))
            count++;
    for (tries = 0; tries < 1000; tries++) {
        snprintf(out, size, "A%s%03d", stamp, (count + 1 + tries) % 1000);
        if (tf_find_line(adm, "cfhcCfrNo", out, 0) < 0)
            return;
    }
    /* a thousand approvals in one second: fall back to a longer counter */
    snprintf(out, size, "A%s%d", stamp, count + 1);
}

short WS_Approval(const char *url)
{
    TextFile reg, adm;
    KVList fields = { 0 };
    KVList *rec;
    const char *no = req("sujinjaJuminNo");
    const char *ykiho = req("ykiho");
    long long dmd = parse_amount(kv_get(&g_request, "cfhcDmdAmt"));
    long long preg = parse_amount(kv_get(&g_request, "pregDmndAmt"));
    long long self = parse_amount(kv_get(&g_request, "selfPartBrdnAmt"));
    long long rem, pregRem;
    char *admPath = NULL;
    char stamp[15], number[32], remText[32], pregText[32];
    char dmdText[32], pregDmdText[32], selfText[32];
    int idx, err;

    answer_clear();
    if (read_registry(url, &reg) != 0)
        return -1;

    idx = tf_find_line(&reg, "sujinjaJuminNo", no, 0);
    if (idx < 0) {
        tf_free(&reg);
        return (short)fail("EWS20001", "수진자 자격 정보가 없습니다. (%s)", no);
    }
    if (dmd < 0 || preg < 0) {
        tf_free(&reg);
        return (short)fail("EWS20002", "청구금액이 올바르지 않습니다.");
    }

    parse_fields(reg.lines[idx].text, &fields);
    rem = parse_amount(kv_get(&fields, "cfhcRem"));
    pregRem = parse_amount(kv_get(&fields, "pregRemAmt"));

    format_amount(dmdText, sizeof dmdText, dmd);
    format_amount(pregDmdText, sizeof pregDmdText, preg);
    format_amount(selfText, sizeof selfText, self);

    /* A short balance is refused in record 1, without admType. */
    if (rem < dmd || pregRem < preg) {
        rec = answer_record(1);
        kv_set(rec, "sujinjaJuminNo", no);
        kv_set(rec, "sujinjaJuminNm", kv_get(&fields, "sujinjaJuminNm"));
        kv_set(rec, "ykiho", ykiho);
        kv_set(rec, "selfPartBrdnAmt", selfText);
        kv_set(rec, "cfhcDmdAmt", dmdText);
        kv_set(rec, "pregDmndAmt", pregDmdText);
        kv_set_amount(rec, "cfhcRem", rem);
        kv_set_amount(rec, "pregRemAmt", pregRem);
        if (rem < dmd)
            set_message(rec, "EWS20010",
                        "건강생활유지비 잔액이 부족합니다. (잔액 %lld원, 청구 %lld원)",
                        rem, dmd);
        else
            set_message(rec, "EWS20011",
                        "임신출산 진료비 잔액이 부족합니다. (잔액 %lld원, 청구 %lld원)",
                        pregRem, preg);
        set_message(answer_record(0), kv_get(rec, "messageCode"), "%s",
                    kv_get(rec, "message"));
        kv_clear(&fields);
        tf_free(&reg);
        return 1;
    }

    admPath = path_with_suffix(url, ".adm");
    if (admPath == NULL) {
        kv_clear(&fields);
        tf_free(&reg);
        return (short)fail("EWS90002", "메모리가 부족합니다.");
    }
    err = tf_read(admPath, &adm);
    if (err == ENOENT) {
        memset(&adm, 0, sizeof adm);
        err = 0;
    }
    if (err != 0) {
        int r = fail("EWS90001", "승인 내역 파일을 읽을 수 없습니다. (%s: %s)",
                     admPath, strerror(err));
        free(admPath);
        kv_clear(&fields);
        tf_free(&reg);
        return (short)r;
    }

    rem -= dmd;
    pregRem -= preg;
    format_amount(remText, sizeof remText, rem);
    format_amount(pregText, sizeof pregText, pregRem);
    now_stamp(stamp);
    new_approval_number(&adm, stamp, number, sizeof number);

    {
        /* the registry line: only fields that exist, or that are not 0 */
        const char *names[2], *values[2];
        int n = 0;
        if (kv_get(&fields, "cfhcRem") != NULL || rem != 0) {
            names[n] = "cfhcRem";
            values[n++] = remText;
        }
        if (kv_get(&fields, "pregRemAmt") != NULL || pregRem != 0) {
            names[n] = "pregRemAmt";
            values[n++] = pregText;
        }
        err = line_set_fields(&reg.lines[idx], names, values, n) != 0 ? ENOMEM : 0;
    }
    if (err == 0) {
        /* the approval line */
        const char *names[] = { "cfhcCfrNo", "state", "sujinjaJuminNo",
                                "sujinjaJuminNm", "ykiho", "selfPartBrdnAmt",
                                "cfhcDmdAmt", "pregDmndAmt", "admDate" };
        const char *values[9];
        Line line = { NULL, 0, 1 };
        const char *nm = kv_get(&fields, "sujinjaJuminNm");

        values[0] = number;
        values[1] = "approved";
        values[2] = no;
        values[3] = nm != NULL ? nm : req("sujinjaJuminNm");
        values[4] = ykiho;
        values[5] = selfText;
        values[6] = dmdText;
        values[7] = pregDmdText;
        values[8] = stamp;
        line.text = xstrdup("");
        if (adm.count > 0) {
            /* follow the file's line endings and end its last line */
            line.cr = adm.lines[0].cr;
            adm.lines[adm.count - 1].nl = 1;
            adm.lines[adm.count - 1].cr = line.cr;
        }
        if (line.text == NULL || line_set_fields(&line, names, values, 9) != 0 ||
            tf_add(&adm, line.text, line.cr, 1) != 0) {
            free(line.text);
            err = ENOMEM;
        }
    }
    if (err == 0 && (err = tf_write_tmp(admPath, &adm)) == 0) {
        if ((err = tf_write_tmp(url, &reg)) != 0)
            tf_discard_tmp(admPath);
    }
    if (err == 0 && (err = tf_commit(admPath)) == 0)
        err = tf_commit(url);

    if (err != 0) {
        int r = fail("EWS90002", "자격 등록 파일을 쓸 수 없습니다. (%s: %s)",
                     url, strerror(err));
        free(admPath);
        kv_clear(&fields);
        tf_free(&reg);
        tf_free(&adm);
        return (short)r;
    }

    rec = answer_record(1);
    kv_set(rec, "sujinjaJuminNo", no);
    kv_set(rec, "sujinjaJuminNm", kv_get(&fields, "sujinjaJuminNm"));
    kv_set(rec, "ykiho", ykiho);
    kv_set(rec, "admType", "03");
    kv_set(rec, "cfhcCfrNo", number);
    kv_set(rec, "selfPartBrdnAmt", selfText);
    kv_set(rec, "cfhcDmdAmt", dmdText);
    kv_set(rec, "cfhcRem", remText);
    kv_set(rec, "pregDmndAmt", pregDmdText);
    kv_set(rec, "pregRemAmt", pregText);
    set_message(rec, "IWS20001", "정상적으로 승인되었습니다.");
    set_message(answer_record(0), "IWS20001", "정상적으로 승인되었습니다.");

    free(admPath);
    kv_clear(&fields);
    tf_free(&reg);
    tf_free(&adm);
    return 1;
}

short WS_Cancel(const char *url)
{
    TextFile reg, adm;
    KVList appr = { 0 }, fields = { 0 };
    KVList *rec;
    const char *number = req("cfhcCfrNo");
    const char *no, *state;
    char *admPath;
    char stamp[15], remText[32], pregText[32];
    long long rem, pregRem;
    int aidx, idx, err;

    answer_clear();
    if (read_registry(url, &reg) != 0)
        return -1;

    admPath = path_with_suffix(url, ".adm");
    if (admPath == NULL) {
        tf_free(&reg);
        return (short)fail("EWS90002", "메모리가 부족합니다.");
    }
    err = tf_read(admPath, &adm);
    if (err == ENOENT) {
        memset(&adm, 0, sizeof adm);
        err = 0;
    }
    if (err != 0) {
        int r = fail("EWS90001", "승인 내역 파일을 읽을 수 없습니다. (%s: %s)",
                     admPath, strerror(err));
        free(admPath);
        tf_free(&reg);
        return (short)r;
    }

    aidx = tf_find_line(&adm, "cfhcCfrNo", number, 0);
    if (aidx < 0) {
        free(admPath);
        tf_free(&reg);
        tf_free(&adm);
        return (short)fail("EWS30001", "승인번호를 찾을 수 없습니다. (%s)", number);
    }
    parse_fields(adm.lines[aidx].text, &appr);
    state = kv_get(&appr, "state");
    if (state != NULL && strcmp(state, "cancelled") == 0) {
        free(admPath);
        kv_clear(&appr);
        tf_free(&reg);
        tf_free(&adm);
        return (short)fail("EWS30002", "이미 취소된 승인번호입니다. (%s)", number);
    }

    no = kv_get(&appr, "sujinjaJuminNo");
    idx = tf_find_line(&reg, "sujinjaJuminNo", no, 0);
    if (idx < 0) {
        int r = fail("EWS30003", "승인된 수진자의 자격 정보가 없습니다. (%s)",
                     no != NULL ? no : "");
        free(admPath);
        kv_clear(&appr);
        tf_free(&reg);
        tf_free(&adm);
        return (short)r;
    }

    parse_fields(reg.lines[idx].text, &fields);
    rem = parse_amount(kv_get(&fields, "cfhcRem")) +
          parse_amount(kv_get(&appr, "cfhcDmdAmt"));
    pregRem = parse_amount(kv_get(&fields, "pregRemAmt")) +
              parse_amount(kv_get(&appr, "pregDmndAmt"));
    format_amount(remText, sizeof remText, rem);
    format_amount(pregText, sizeof pregText, pregRem);
    now_stamp(stamp);

    {
        const char *names[2], *values[2];
        int n = 0;
        if (kv_get(&fields, "cfhcRem") != NULL || rem != 0) {
            names[n] = "cfhcRem";
            values[n++] = remText;
        }
        if (kv_get(&fields, "pregRemAmt") != NULL || pregRem != 0) {
            names[n] = "pregRemAmt";
            values[n++] = pregText;
        }
        err = line_set_fields(&reg.lines[idx], names, values, n) != 0 ? ENOMEM : 0;
    }
    if (err == 0) {
        const char *names[] = { "state", "cnclDate" };
        const char *values[] = { "cancelled", stamp };
        err = line_set_fields(&adm.lines[aidx], names, values, 2) != 0 ? ENOMEM : 0;
    }
    if (err == 0 && (err = tf_write_tmp(admPath, &adm)) == 0) {
        if ((err = tf_write_tmp(url, &reg)) != 0)
            tf_discard_tmp(admPath);
    }
    if (err == 0 && (err = tf_commit(admPath)) == 0)
        err = tf_commit(url);

    if (err != 0) {
        int r = fail("EWS90002", "자격 등록 파일을 쓸 수 없습니다. (%s: %s)",
                     url, strerror(err));
        free(admPath);
        kv_clear(&appr);
        kv_clear(&fields);
        tf_free(&reg);
        tf_free(&adm);
        return (short)r;
    }

    rec = answer_record(1);
    kv_set(rec, "sujinjaJuminNo", no);
    kv_set(rec, "ykiho", kv_get(&appr, "ykiho"));
    kv_set(rec, "cnclType", "06");
    kv_set(rec, "cfhcCfrNo", number);
    kv_set(rec, "cfhcRem", remText);
    kv_set(rec, "pregRemAmt", pregText);
    set_message(rec, "IWS30001", "정상적으로 취소되었습니다.");
    set_message(answer_record(0), "IWS30001", "정상적으로 취소되었습니다.");

    free(admPath);
    kv_clear(&appr);
    kv_clear(&fields);
    tf_free(&reg);
    tf_free(&adm);
    return 1;
}
