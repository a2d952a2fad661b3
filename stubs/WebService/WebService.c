/*
 * WebService.c - stand-in for the health insurer's medical-aid web service
 * client (WebService.dll), written for this project so that the plug-in can
 * run and be tested on Linux under Mono.  It talks to no server: it plays the
 * service from a local registry file.
 *
 * Build:  gcc -shared -fPIC -O2 -Wall -o libWebService.so WebService.c
 *
 * The "url" argument of WS_Qualify, WS_Approval, WS_Cancel and WS_Ping is the
 * path of the registry file (UTF-8 text).  Each line that is not blank and
 * does not start with '#' describes one beneficiary as tab-separated
 * name=value fields, named as the service names them, for example
 *
 *   sujinjaJuminNo=9001011234567<TAB>sujinjaJuminNm=홍길동<TAB>qlfType=7
 *   <TAB>cfhcRem=50000<TAB>pregRemAmt=0<TAB>qrCode=QR0001
 *
 * An eligibility query answers all of a line's fields; the optional qrCode
 * lets a query find the line by QR code.  Approvals are kept one a line, in
 * the same form, in the file registry path + ".adm":
 *
 *   cfhcCfrNo=A20240102093000001<TAB>state=approved<TAB>sujinjaJuminNo=...
 *   <TAB>sujinjaJuminNm=...<TAB>ykiho=...<TAB>selfPartBrdnAmt=...
 *   <TAB>cfhcDmdAmt=...<TAB>pregDmndAmt=...<TAB>admDate=yyyyMMddHHmmss
 *
 * and a cancelled one gets state=cancelled and cnclDate=yyyyMMddHHmmss.
 *
 * As with the real library, WS_AddParam collects the request, one of
 * WS_Qualify / WS_Approval / WS_Cancel / WS_Ping runs it, WS_GetValue reads
 * the answer by record number and field name (record 0 carries the
 * messageCode/message of an error) and WS_Close clears request and answer.
 *
 *   WS_Qualify  (M1)  records 1..n: every line whose sujinjaJuminNo equals the
 *                     request's sujinjaJuminNo, or whose qrCode equals it
 *                     ignoring letter case; returns n, or -1.
 *   WS_Approval (M3)  lowers cfhcRem by cfhcDmdAmt and pregRemAmt by
 *                     pregDmndAmt, records the approval and answers its
 *                     number cfhcCfrNo with admType 03.
 *   WS_Cancel   (M5)  gives an approval's amounts back and marks it cancelled;
 *                     answers cnclType 06.
 *   WS_Ping           0 when the registry can be read, else -1.
 *
 * Error codes (record 0, or record 1 for a refused approval):
 *   EWS10001  no beneficiary line for the query (M1)
 *   EWS20001  no beneficiary line for the patient (M3, M5)
 *   EWS20010  cfhcRem does not cover cfhcDmdAmt (M3, returned in record 1)
 *   EWS20011  pregRemAmt does not cover pregDmndAmt (M3, returned in record 1)
 *   EWS30001  unknown approval number (M5)
 *   EWS30002  approval already cancelled (M5)
 *   EWS90001  registry or approvals file cannot be read
 *   EWS90002  registry or approvals file cannot be written
 *
 * Amounts are whole won, written without decimals.  An approval or a
 * cancellation rewrites both files whole, in place, changing only the fields
 * it sets (and adding the approval's line).  Lines end in '\n'; there is no
 * byte order mark handling and no locking.
 */

#include <errno.h>
#include <stdarg.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>
#include <time.h>

#define VALUE_BUFSIZE 1024   /* size of the caller's Space$(1024) buffer */
#define OK_MESSAGE "정상 처리되었습니다."

/* The request (seq 0) and the answer (records by seq) are lists of
 * name=value pairs, newest first, so a later value hides an earlier one. */
typedef struct Node {
    struct Node *next;
    int seq;
    char *val;
    char key[];
} Node;

static Node *g_req, *g_ans;

static int add(Node **l, int seq, const char *k, size_t kn, const char *v, size_t vn)
{
    Node *n = malloc(sizeof *n + kn + vn + 2);

    if (n == NULL)
        return -1;
    memcpy(n->key, k, kn);
    n->key[kn] = '\0';
    n->val = n->key + kn + 1;
    memcpy(n->val, v, vn);
    n->val[vn] = '\0';
    n->seq = seq;
    n->next = *l;
    *l = n;
    return 0;
}

static int set(Node **l, int seq, const char *key, const char *val)
{
    if (val == NULL)
        val = "";
    return add(l, seq, key, strlen(key), val, strlen(val));
}

static const char *get(const Node *l, int seq, const char *key)
{
    for (; l != NULL; l = l->next)
        if (l->seq == seq && strcmp(l->key, key) == 0)
            return l->val;
    return NULL;
}

static const char *req(const char *key)
{
    const char *v = get(g_req, 0, key);

    return v != NULL ? v : "";
}

static void clear(Node **l)
{
    while (*l != NULL) {
        Node *next = (*l)->next;
        free(*l);
        *l = next;
    }
}

static void trim(const char **s, size_t *n)
{
    while (*n > 0 && (**s == ' ' || **s == '\t')) {
        (*s)++;
        (*n)--;
    }
    while (*n > 0 && strchr(" \t\r", (*s)[*n - 1]) != NULL)
        (*n)--;
}

/* Whether the name=value segment [s, s+len) is named name. */
static int is_field(const char *s, size_t len, const char *name)
{
    const char *eq = memchr(s, '=', len);
    size_t n = eq != NULL ? (size_t)(eq - s) : 0;

    trim(&s, &n);
    return eq != NULL && n == strlen(name) && memcmp(s, name, n) == 0;
}

/* Adds the name=value fields of a line to l as record seq. */
static void parse(Node **l, int seq, const char *s)
{
    for (;;) {
        size_t len = strcspn(s, "\t");
        const char *eq = memchr(s, '=', len), *k = s, *v;
        size_t kn, vn;

        if (eq != NULL) {
            kn = (size_t)(eq - s);
            v = eq + 1;
            vn = len - kn - 1;
            trim(&k, &kn);
            trim(&v, &vn);
            if (kn > 0)
                add(l, seq, k, kn, v, vn);
        }
        if (s[len] == '\0')
            break;
        s += len + 1;
    }
}

/* Sets record seq's messageCode and message. */
static void msg(int seq, const char *code, const char *text)
{
    set(&g_ans, seq, "messageCode", code);
    set(&g_ans, seq, "message", text);
}

/* Sets record 0's error and returns -1. */
static int fail(const char *code, const char *fmt, ...)
{
    char buf[VALUE_BUFSIZE];
    va_list ap;

    va_start(ap, fmt);
    vsnprintf(buf, sizeof buf, fmt, ap);
    va_end(ap);
    msg(0, code, buf);
    return -1;
}

static long long amount(const char *s)
{
    double d = s != NULL ? strtod(s, NULL) : 0;

    return (long long)(d < 0 ? d - 0.5 : d + 0.5);
}

static void now_stamp(char out[15])
{
    time_t t = time(NULL);

    strftime(out, 15, "%Y%m%d%H%M%S", localtime(&t));
}

/* A file read whole, and what a rewrite changes in it. */
typedef struct {
    char path[4096];
    char *buf, *end;            /* the text, each '\n' replaced by '\0' */
    char *hit;                  /* a line to rewrite with nset fields set */
    int nset;
    const char *name[2], *val[2];
    const char *extra;          /* a line to add at the end, or NULL */
} File;

/* Reads the registry url, or with adm its approvals file, into f.  On failure
 * sets EWS90001 and returns -1; a missing approvals file reads as empty. */
static int load(File *f, const char *url, int adm)
{
    FILE *fp;
    int err = 0;
    size_t len = 0, got, i;

    memset(f, 0, sizeof *f);
    snprintf(f->path, sizeof f->path, "%s%s", url != NULL ? url : "", adm ? ".adm" : "");
    if ((fp = fopen(f->path, "r")) == NULL)
        err = errno;
    if (adm && err == ENOENT)
        err = 0;                /* no approvals yet */
    while (err == 0) {          /* read, doubling the buffer */
        char *n = realloc(f->buf, 2 * len + 4097);

        if (n == NULL) {
            err = ENOMEM;
            break;
        }
        f->buf = n;
        got = fp != NULL ? fread(n + len, 1, len + 4096, fp) : 0;
        len += got;
        if (got == 0) {
            if (fp != NULL && ferror(fp))
                err = errno ? errno : EIO;
            break;
        }
    }
    if (fp != NULL)
        fclose(fp);
    if (err != 0) {
        free(f->buf);
        f->buf = NULL;
        return fail("EWS90001", adm ? "승인 내역 파일을 읽을 수 없습니다. (%s: %s)"
                                    : "자격 등록 파일을 읽을 수 없습니다. (%s: %s)",
                    *f->path ? f->path : "(경로 없음)", strerror(err));
    }
    for (i = 0; i < len; i++)
        if (f->buf[i] == '\n')
            f->buf[i] = '\0';
    f->buf[len] = '\0';
    f->end = f->buf + len;
    return 0;
}

/* Writes line s with f's fields set: segments of other names are kept as
 * they are, a field that the line lacks is added at its end. */
static void put_line(FILE *fp, const char *s, const File *f)
{
    unsigned seen = 0;
    int i;

    for (;;) {
        size_t len = strcspn(s, "\t");

        for (i = 0; i < f->nset && !is_field(s, len, f->name[i]); i++)
            ;
        if (i < f->nset) {
            fprintf(fp, "%s=%s", f->name[i], f->val[i]);
            seen |= 1u << i;
        } else {
            fwrite(s, 1, len, fp);
        }
        if (s[len] == '\0')
            break;
        fputc('\t', fp);
        s += len + 1;
    }
    for (i = 0; i < f->nset; i++)
        if (!(seen & 1u << i))
            fprintf(fp, "\t%s=%s", f->name[i], f->val[i]);
}

/* Rewrites f's file; a last line without '\n' stays so unless a line is
 * added.  Returns 0, or errno. */
static int write_file(const File *f)
{
    FILE *fp = fopen(f->path, "w");
    const char *p;
    int bad;

    if (fp == NULL)
        return errno;
    for (p = f->buf; p < f->end; p += strlen(p) + 1) {
        if (p == f->hit)
            put_line(fp, p, f);
        else
            fputs(p, fp);
        if (p + strlen(p) < f->end || f->extra != NULL)
            fputc('\n', fp);
    }
    if (f->extra != NULL)
        fprintf(fp, "%s\n", f->extra);
    bad = ferror(fp);
    if (fclose(fp) != 0 || bad)
        return errno ? errno : EIO;
    return 0;
}

static int is_data_line(const char *s)
{
    s += strspn(s, " \t");
    return *s != '\0' && *s != '#';
}

/* The first data line whose field key equals value, or NULL. */
static char *find_line(const File *f, const char *key, const char *value)
{
    char *p;

    for (p = f->buf; p < f->end && value != NULL && *value != '\0'; p += strlen(p) + 1) {
        Node *fl = NULL;
        const char *v;
        int match;

        if (!is_data_line(p))
            continue;
        parse(&fl, 0, p);
        match = (v = get(fl, 0, key)) != NULL && strcmp(v, value) == 0;
        clear(&fl);
        if (match)
            return p;
    }
    return NULL;
}

/* Sets cfhcRem and pregRemAmt in the registry's hit line (each only when the
 * line has it or it is not 0), then writes the approvals file and the
 * registry.  Returns 0, or -1 with EWS90002 set. */
static int save(File *reg, const Node *fl, long long rem, long long preg,
                const File *adm)
{
    char remText[24], pregText[24];
    int err;

    snprintf(remText, sizeof remText, "%lld", rem);
    snprintf(pregText, sizeof pregText, "%lld", preg);
    if (get(fl, 0, "cfhcRem") != NULL || rem != 0) {
        reg->name[reg->nset] = "cfhcRem";
        reg->val[reg->nset++] = remText;
    }
    if (get(fl, 0, "pregRemAmt") != NULL || preg != 0) {
        reg->name[reg->nset] = "pregRemAmt";
        reg->val[reg->nset++] = pregText;
    }
    if ((err = write_file(adm)) == 0)
        err = write_file(reg);
    if (err != 0)
        return fail("EWS90002", "자격 등록 파일을 쓸 수 없습니다. (%s: %s)",
                    reg->path, strerror(err));
    return 0;
}

/* Fills record 1 and record 0 of the answer to an approval or cancellation;
 * returns 1. */
static int answer(const char *no, const char *ykiho, long long rem,
                  long long preg, const char *code, const char *text)
{
    char buf[24];

    set(&g_ans, 1, "sujinjaJuminNo", no);
    set(&g_ans, 1, "ykiho", ykiho);
    snprintf(buf, sizeof buf, "%lld", rem);
    set(&g_ans, 1, "cfhcRem", buf);
    snprintf(buf, sizeof buf, "%lld", preg);
    set(&g_ans, 1, "pregRemAmt", buf);
    msg(1, code, text);
    msg(0, code, text);
    return 1;
}

short WS_AddParam(const char *key, const char *value)
{
    if (key == NULL || key[0] == '\0')
        return -1;
    return (short)set(&g_req, 0, key, value);
}

int WS_GetValue(int seq, const char *key, char *value)
{
    const char *v = key != NULL ? get(g_ans, seq, key) : NULL;
    size_t n;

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
    clear(&g_req);
    clear(&g_ans);
    return 0;
}

int WS_Ping(const char *url)
{
    File reg;

    clear(&g_ans);
    if (load(&reg, url, 0) != 0)
        return -1;
    free(reg.buf);
    msg(0, "IWS00001", OK_MESSAGE);
    return 0;
}

short WS_Qualify(const char *url)
{
    File reg;
    const char *no = req("sujinjaJuminNo"), *ykiho = get(g_req, 0, "ykiho");
    char stamp[15], *p;
    int n = 0;

    clear(&g_ans);
    if (load(&reg, url, 0) != 0)
        return -1;
    now_stamp(stamp);
    for (p = reg.buf; p < reg.end && *no != '\0'; p += strlen(p) + 1) {
        Node *fl = NULL, *t;
        const char *jumin, *qr;

        if (!is_data_line(p))
            continue;
        parse(&fl, n + 1, p);
        jumin = get(fl, n + 1, "sujinjaJuminNo");
        qr = get(fl, n + 1, "qrCode");
        if (!((jumin != NULL && strcmp(jumin, no) == 0) ||
              (qr != NULL && strcasecmp(qr, no) == 0))) {
            clear(&fl);
            continue;
        }
        for (t = fl; t->next != NULL; t = t->next)
            ;
        t->next = g_ans;            /* the record takes over the line's fields */
        g_ans = fl;
        n++;
        if (ykiho != NULL)
            set(&g_ans, n, "ykiho", ykiho);
        set(&g_ans, n, "date", stamp);
        msg(n, "IWS10001", OK_MESSAGE);
    }
    free(reg.buf);
    if (n == 0)
        return (short)fail("EWS10001", "수진자 자격 정보가 없습니다.");
    msg(0, "IWS10001", OK_MESSAGE);
    return (short)n;
}

short WS_Approval(const char *url)
{
    File reg, adm = { 0 };
    Node *fl = NULL;
    const char *no = req("sujinjaJuminNo"), *ykiho = req("ykiho"), *nm;
    const char *code = "IWS20001";
    long long dmd = amount(get(g_req, 0, "cfhcDmdAmt"));
    long long preg = amount(get(g_req, 0, "pregDmndAmt"));
    long long rem, pregRem;
    char stamp[15], number[32], dmdText[24], pregText[24], selfText[24];
    char text[256], line[2048], *p;
    int i = 0, count = 0, r = -1;

    clear(&g_ans);
    if (load(&reg, url, 0) != 0)
        return -1;
    if ((reg.hit = find_line(&reg, "sujinjaJuminNo", no)) == NULL) {
        fail("EWS20001", "수진자 자격 정보가 없습니다. (%s)", no);
        goto out;
    }
    parse(&fl, 0, reg.hit);
    nm = get(fl, 0, "sujinjaJuminNm");
    rem = amount(get(fl, 0, "cfhcRem"));
    pregRem = amount(get(fl, 0, "pregRemAmt"));
    snprintf(dmdText, sizeof dmdText, "%lld", dmd);
    snprintf(pregText, sizeof pregText, "%lld", preg);
    snprintf(selfText, sizeof selfText, "%lld",
             amount(get(g_req, 0, "selfPartBrdnAmt")));

    if (rem < dmd) {            /* a short balance is refused in record 1 */
        code = "EWS20010";
        snprintf(text, sizeof text, "건강생활유지비 잔액이 부족합니다. (잔액 %lld원, 청구 %lld원)",
                 rem, dmd);
    } else if (pregRem < preg) {
        code = "EWS20011";
        snprintf(text, sizeof text, "임신출산 진료비 잔액이 부족합니다. (잔액 %lld원, 청구 %lld원)",
                 pregRem, preg);
    } else {
        if (load(&adm, url, 1) != 0)
            goto out;
        /* number: "A" + yyyyMMddHHmmss + a counter from the number of
         * approvals, stepped on while the number is taken */
        now_stamp(stamp);
        for (p = adm.buf; p < adm.end; p += strlen(p) + 1)
            count += is_data_line(p);
        do
            snprintf(number, sizeof number, "A%s%03d", stamp, ++count % 1000);
        while (find_line(&adm, "cfhcCfrNo", number) != NULL && ++i < 1000);
        snprintf(line, sizeof line, "cfhcCfrNo=%s\tstate=approved\tsujinjaJuminNo=%s"
                 "\tsujinjaJuminNm=%s\tykiho=%s\tselfPartBrdnAmt=%s\tcfhcDmdAmt=%s"
                 "\tpregDmndAmt=%s\tadmDate=%s", number, no,
                 nm != NULL ? nm : req("sujinjaJuminNm"), ykiho, selfText, dmdText,
                 pregText, stamp);
        adm.extra = line;
        rem -= dmd;
        pregRem -= preg;
        if (save(&reg, fl, rem, pregRem, &adm) != 0)
            goto out;
        strcpy(text, "정상적으로 승인되었습니다.");
        set(&g_ans, 1, "admType", "03");
        set(&g_ans, 1, "cfhcCfrNo", number);
    }
    set(&g_ans, 1, "sujinjaJuminNm", nm);
    set(&g_ans, 1, "selfPartBrdnAmt", selfText);
    set(&g_ans, 1, "cfhcDmdAmt", dmdText);
    set(&g_ans, 1, "pregDmndAmt", pregText);
    r = answer(no, ykiho, rem, pregRem, code, text);
out:
    clear(&fl);
    free(reg.buf);
    free(adm.buf);
    return (short)r;
}

short WS_Cancel(const char *url)
{
    File reg, adm = { 0 };
    Node *ap = NULL, *fl = NULL;
    const char *number = req("cfhcCfrNo"), *no, *state;
    char stamp[15];
    long long rem, pregRem;
    int r = -1;

    clear(&g_ans);
    if (load(&reg, url, 0) != 0)
        return -1;
    if (load(&adm, url, 1) != 0)
        goto out;
    if ((adm.hit = find_line(&adm, "cfhcCfrNo", number)) == NULL) {
        fail("EWS30001", "승인번호를 찾을 수 없습니다. (%s)", number);
        goto out;
    }
    parse(&ap, 0, adm.hit);
    if ((state = get(ap, 0, "state")) != NULL && strcmp(state, "cancelled") == 0) {
        fail("EWS30002", "이미 취소된 승인번호입니다. (%s)", number);
        goto out;
    }
    no = get(ap, 0, "sujinjaJuminNo");
    if ((reg.hit = find_line(&reg, "sujinjaJuminNo", no)) == NULL) {
        fail("EWS20001", "수진자 자격 정보가 없습니다. (%s)", no != NULL ? no : "");
        goto out;
    }
    parse(&fl, 0, reg.hit);
    rem = amount(get(fl, 0, "cfhcRem")) + amount(get(ap, 0, "cfhcDmdAmt"));
    pregRem = amount(get(fl, 0, "pregRemAmt")) + amount(get(ap, 0, "pregDmndAmt"));
    now_stamp(stamp);
    adm.name[0] = "state";
    adm.val[0] = "cancelled";
    adm.name[1] = "cnclDate";
    adm.val[1] = stamp;
    adm.nset = 2;
    if (save(&reg, fl, rem, pregRem, &adm) != 0)
        goto out;
    set(&g_ans, 1, "cnclType", "06");
    set(&g_ans, 1, "cfhcCfrNo", number);
    r = answer(no, get(ap, 0, "ykiho"), rem, pregRem, "IWS30001", "정상적으로 취소되었습니다.");
out:
    clear(&ap);
    clear(&fl);
    free(reg.buf);
    free(adm.buf);
    return (short)r;
}
