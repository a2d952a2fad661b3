/*
 * NHISLib.c - stand-in for the relay server's client library (NHISLib.dll),
 * written for this project so that the plug-in can run and be tested on Linux
 * under Mono.  It opens no socket and talks to no server.
 *
 * Build:  gcc -shared -fPIC -O2 -Wall -o libNHISLib.so NHISLib.c
 *
 * What it does
 * ------------
 *   Initialize / unInitialize   start and end the library; unInitialize also
 *                               ends a session.  Initialize answers 1.
 *   SocketStart                 keeps ip, port and the callback argument and
 *                               starts a session; answers 1.
 *   SocketStop                  ends the session; answers 1.
 *   sendHData(msg)              appends msg as one line (CR and LF inside it
 *                               become spaces) to the file named by the
 *                               environment variable NHISLIB_OUTBOX; answers 1
 *                               when written, 0 when there is no session, the
 *                               variable is not set or the file cannot be
 *                               written.
 *   SetCallback(cb)             keeps the callback pointer; it is never called,
 *                               since no replies arrive.  Answers 1.
 *   Encrypt / Decrypt           no real cipher: Encrypt gives the uppercase
 *                               hexadecimal of the text's bytes (UTF-8), two
 *                               digits a byte, and Decrypt turns such text
 *                               (either letter case) back into the bytes, so
 *                               Decrypt(Encrypt(x)) == x.  Both return a
 *                               buffer owned by the library (one for each
 *                               function, valid until that function is called
 *                               again); the caller copies it and never frees
 *                               it.  NULL input, or for Decrypt text that is
 *                               not whole hex pairs, gives NULL.
 */

#include <stdio.h>
#include <stdlib.h>
#include <string.h>

/* What the library passes (by value) to a callback. */
typedef struct {
    void *arg;
    int kind;
    int param1;
    char *pMsg;
} NHIS_SOCKET_CLIENT_CALLBACK_MSG;

typedef void (*NHIS_SOCKET_CLIENT_CALLBACK_FUNC)(NHIS_SOCKET_CLIENT_CALLBACK_MSG msg);

static int g_initialized;
static int g_started;
static char *g_ip;
static int g_port;
static char *g_callbackArg;
static NHIS_SOCKET_CLIENT_CALLBACK_FUNC g_callback;

static char *g_encrypted;   /* last result of Encrypt */
static char *g_decrypted;   /* last result of Decrypt */

static char *copy_text(const char *s)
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

static void end_session(void)
{
    g_started = 0;
    free(g_ip);
    g_ip = NULL;
    g_port = 0;
    free(g_callbackArg);
    g_callbackArg = NULL;
}

int Initialize(void)
{
    g_initialized = 1;
    return 1;
}

void unInitialize(void)
{
    end_session();
    g_callback = NULL;
    g_initialized = 0;
}

int SocketStart(const char *ip, int port, int connTimeoutMsec,
                int recvTimeoutMsec, int sendTimeoutMsec,
                int autoReconnectSec, const char *callbackArg)
{
    (void)connTimeoutMsec;
    (void)recvTimeoutMsec;
    (void)sendTimeoutMsec;
    (void)autoReconnectSec;

    end_session();
    g_ip = copy_text(ip);
    g_port = port;
    g_callbackArg = copy_text(callbackArg);
    g_started = 1;
    return 1;
}

int SocketStop(void)
{
    end_session();
    return 1;
}

int sendHData(const char *msg)
{
    const char *path = getenv("NHISLIB_OUTBOX");
    FILE *fp;
    const char *p;
    int ok = 1;

    if (!g_started || msg == NULL || path == NULL || path[0] == '\0')
        return 0;
    fp = fopen(path, "a");
    if (fp == NULL)
        return 0;
    for (p = msg; *p != '\0'; p++)
        if (fputc(*p == '\r' || *p == '\n' ? ' ' : *p, fp) == EOF)
            ok = 0;
    if (fputc('\n', fp) == EOF)
        ok = 0;
    if (fclose(fp) != 0)
        ok = 0;
    return ok;
}

int SetCallback(void *cb)
{
    g_callback = (NHIS_SOCKET_CLIENT_CALLBACK_FUNC)cb;
    return 1;
}

char *Encrypt(const char *plain)
{
    static const char digits[] = "0123456789ABCDEF";
    size_t n, i;
    char *out;

    if (plain == NULL)
        return NULL;
    n = strlen(plain);
    out = malloc(n * 2 + 1);
    if (out == NULL)
        return NULL;
    for (i = 0; i < n; i++) {
        unsigned char c = (unsigned char)plain[i];
        out[i * 2] = digits[c >> 4];
        out[i * 2 + 1] = digits[c & 0x0F];
    }
    out[n * 2] = '\0';
    /* the input may be the previous result, so free that only now */
    free(g_encrypted);
    g_encrypted = out;
    return out;
}

static int hex_value(char c)
{
    if (c >= '0' && c <= '9')
        return c - '0';
    if (c >= 'A' && c <= 'F')
        return c - 'A' + 10;
    if (c >= 'a' && c <= 'f')
        return c - 'a' + 10;
    return -1;
}

char *Decrypt(const char *cipher)
{
    size_t n, i;
    char *out;

    if (cipher == NULL)
        return NULL;
    n = strlen(cipher);
    if (n % 2 != 0)
        return NULL;
    out = malloc(n / 2 + 1);
    if (out == NULL)
        return NULL;
    for (i = 0; i < n / 2; i++) {
        int hi = hex_value(cipher[i * 2]);
        int lo = hex_value(cipher[i * 2 + 1]);
        if (hi < 0 || lo < 0) {
            free(out);
            return NULL;
        }
        out[i] = (char)(hi * 16 + lo);
    }
    out[n / 2] = '\0';
    free(g_decrypted);
    g_decrypted = out;
    return out;
}
