/*
 * Stand-in for the SIAE activation-card library libSIAE.dll (see the README): the entry points
 * that 045 SIAELib.SmartCardLibrary calls, over cards kept in files instead of USB readers.
 *
 * Card folder: $SIAE_CARD_DIR (default ./siae-cards). A card in reader slot N is the text file
 * slotN.card (SN=, PIN=, PUK=, TRIES=, COUNTER=, BALANCE=, KEY= 32 hex digits, REC1= .. REC16=);
 * no file means no card in that slot. The number of readers is the number in the file "readers"
 * (default: one past the highest slot holding a card). Certificates are DER files slotN.cer,
 * ca.cer and siae.cer. setup.sh makes a card and the certificates.
 * The seal is SipHash-2-4 under the card key of date (8 ASCII "MMddHHmm"), price (4 bytes, big
 * endian), serial number (8 bytes) and the incremented counter (4 bytes, big endian).
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <pthread.h>

#define C_OK 0
#define C_NOT_INITIALIZED 2
#define C_ALREADY_INITIALIZED 3
#define C_NO_CARD 4
#define C_NOT_AUTHORIZED 0x6982
#define C_PIN_BLOCKED 0x6983
#define C_RECORD_NOT_FOUND 0x6A83
#define C_FILE_NOT_FOUND 0x6A82
#define C_GENERIC_ERROR 0xFFFF
#define C_IS_CARD_IN 32
#define C_CARD_IS_NOT_IN 33
#define C_WRONG_PIN 0x63C4
#define MAXSLOT 16
#define NREC 16

typedef struct {
    char sn[9], pin[9], puk[9];
    int tries;
    uint32_t counter, balance;
    uint8_t key[16];
    char rec[NREC + 1][128];
} card_t;

static struct { int open, verified; card_t c; } slots[MAXSLOT];
static int current = 0;  /* the default card of the calls without a slot: the last one initialized */
static pthread_mutex_t mtx = PTHREAD_MUTEX_INITIALIZER;

static const char *dir(void) { const char *d = getenv("SIAE_CARD_DIR"); return d && *d ? d : "siae-cards"; }

static void path(char *buf, const char *name) { snprintf(buf, 512, "%s/%s", dir(), name); }

static void slotfile(char *buf, int s) { char n[32]; snprintf(n, sizeof n, "slot%d.card", s); path(buf, n); }

static int present(int s) { char p[512]; FILE *f; if (s < 0 || s >= MAXSLOT) return 0; slotfile(p, s); f = fopen(p, "r"); if (f) fclose(f); return f != NULL; }

static int load(int s, card_t *c)
{
    char p[512], line[256];
    FILE *f;
    slotfile(p, s);
    if (!(f = fopen(p, "r"))) return C_NO_CARD;
    memset(c, 0, sizeof *c);
    c->tries = 3;
    while (fgets(line, sizeof line, f)) {
        char *v = strchr(line, '=');
        if (!v) continue;
        *v++ = 0;
        v[strcspn(v, "\r\n")] = 0;
        if (!strcmp(line, "SN")) snprintf(c->sn, 9, "%s", v);
        else if (!strcmp(line, "PIN")) snprintf(c->pin, 9, "%s", v);
        else if (!strcmp(line, "PUK")) snprintf(c->puk, 9, "%s", v);
        else if (!strcmp(line, "TRIES")) c->tries = atoi(v);
        else if (!strcmp(line, "COUNTER")) c->counter = strtoul(v, NULL, 10);
        else if (!strcmp(line, "BALANCE")) c->balance = strtoul(v, NULL, 10);
        else if (!strcmp(line, "KEY")) for (int i = 0; i < 16 && v[2 * i] && v[2 * i + 1]; i++) { char h[3] = { v[2 * i], v[2 * i + 1], 0 }; c->key[i] = (uint8_t)strtoul(h, NULL, 16); }
        else if (!strncmp(line, "REC", 3) && atoi(line + 3) >= 1 && atoi(line + 3) <= NREC) snprintf(c->rec[atoi(line + 3)], 128, "%s", v);
    }
    fclose(f);
    return C_OK;
}

static void save(int s)
{
    char p[512];
    card_t *c = &slots[s].c;
    FILE *f;
    slotfile(p, s);
    if (!(f = fopen(p, "w"))) return;
    fprintf(f, "SN=%s\nPIN=%s\nPUK=%s\nTRIES=%d\nCOUNTER=%u\nBALANCE=%u\nKEY=", c->sn, c->pin, c->puk, c->tries, c->counter, c->balance);
    for (int i = 0; i < 16; i++) fprintf(f, "%02X", c->key[i]);
    fputc('\n', f);
    for (int i = 1; i <= NREC; i++) if (c->rec[i][0]) fprintf(f, "REC%d=%s\n", i, c->rec[i]);
    fclose(f);
}

/* an open session on a card still in its slot */
static int ready(int s)
{
    if (s < 0 || s >= MAXSLOT || !present(s)) return C_NO_CARD;
    return slots[s].open ? C_OK : C_NOT_INITIALIZED;
}

#define LOCKED(expr) do { int r_; pthread_mutex_lock(&mtx); r_ = (expr); pthread_mutex_unlock(&mtx); return r_; } while (0)

/* SipHash-2-4, 64-bit output */
#define ROTL(x, b) (uint64_t)(((x) << (b)) | ((x) >> (64 - (b))))
#define ROUND do { v0 += v1; v1 = ROTL(v1, 13); v1 ^= v0; v0 = ROTL(v0, 32); v2 += v3; v3 = ROTL(v3, 16); v3 ^= v2; \
    v0 += v3; v3 = ROTL(v3, 21); v3 ^= v0; v2 += v1; v1 = ROTL(v1, 17); v1 ^= v2; v2 = ROTL(v2, 32); } while (0)
static uint64_t le64(const uint8_t *p) { uint64_t r = 0; for (int i = 7; i >= 0; i--) r = (r << 8) | p[i]; return r; }
static uint64_t siphash(const uint8_t *k, const uint8_t *m, size_t n)
{
    uint64_t k0 = le64(k), k1 = le64(k + 8), v0 = k0 ^ 0x736f6d6570736575ULL, v1 = k1 ^ 0x646f72616e646f6dULL,
             v2 = k0 ^ 0x6c7967656e657261ULL, v3 = k1 ^ 0x7465646279746573ULL, b = (uint64_t)n << 56;
    size_t i;
    for (i = 0; i + 8 <= n; i += 8) { uint64_t w = le64(m + i); v3 ^= w; ROUND; ROUND; v0 ^= w; }
    for (size_t j = 0; i + j < n; j++) b |= (uint64_t)m[i + j] << (8 * j);
    v3 ^= b; ROUND; ROUND; v0 ^= b; v2 ^= 0xff;
    ROUND; ROUND; ROUND; ROUND;
    return v0 ^ v1 ^ v2 ^ v3;
}

static int seal(int s, const uint8_t *data_ora, uint32_t prezzo, const uint8_t *sn, uint8_t *mac, uint32_t *cnt)
{
    uint8_t m[24];
    uint64_t h;
    int r = ready(s);
    if (r) return r;
    if (!slots[s].verified) return C_NOT_AUTHORIZED;
    card_t *c = &slots[s].c;
    c->counter++;
    memcpy(m, data_ora, 8);
    for (int i = 0; i < 4; i++) { m[8 + i] = (uint8_t)(prezzo >> (24 - 8 * i)); m[20 + i] = (uint8_t)(c->counter >> (24 - 8 * i)); }
    memcpy(m + 12, sn ? sn : (const uint8_t *)c->sn, 8);
    h = siphash(c->key, m, sizeof m);
    for (int i = 0; i < 8; i++) mac[i] = (uint8_t)(h >> (56 - 8 * i));
    *cnt = c->counter;
    save(s);
    return C_OK;
}

static int initialize(int s)
{
    if (s < 0 || s >= MAXSLOT || !present(s)) return C_NO_CARD;
    if (slots[s].open) return C_ALREADY_INITIALIZED;
    if (load(s, &slots[s].c)) return C_NO_CARD;
    slots[s].open = 1;
    slots[s].verified = 0;
    current = s;
    return C_OK;
}

static int finalize(int s)
{
    if (s < 0 || s >= MAXSLOT || !slots[s].open) return C_NOT_INITIALIZED;
    slots[s].open = slots[s].verified = 0;
    return C_OK;
}

static int checkpin(int s, const char *given, int usepuk)
{
    int r = ready(s);
    card_t *c = &slots[s].c;
    if (r) return r;
    if (c->tries <= 0) return C_PIN_BLOCKED;
    if (strncmp(given, usepuk ? c->puk : c->pin, 8)) {
        c->tries--;
        save(s);
        return c->tries <= 0 ? C_PIN_BLOCKED : C_WRONG_PIN;
    }
    if (!usepuk) { c->tries = 3; save(s); }
    slots[s].verified = 1;
    return C_OK;
}

static int newpin(int s, const char *oldp, const char *newp, int usepuk)
{
    int r;
    if (usepuk && slots[s].c.tries <= 0 && ready(s) == C_OK) slots[s].c.tries = 1;  /* the PUK unblocks a blocked PIN */
    r = checkpin(s, oldp, usepuk);
    if (r) return r;
    snprintf(slots[s].c.pin, 9, "%s", newp);
    slots[s].c.tries = 3;
    save(s);
    return C_OK;
}

static int record(int s, int n, uint8_t *buf, int *len)
{
    int r = ready(s);
    if (r) return r;
    if (n < 1 || n > NREC) return C_RECORD_NOT_FOUND;
    *len = (int)strlen(slots[s].c.rec[n]);
    if (buf) memcpy(buf, slots[s].c.rec[n], *len);
    return C_OK;
}

static int certificate(int s, const char *name, uint8_t *buf, int *dim)
{
    char p[512];
    FILE *f;
    int r = ready(s);
    if (r) return r;
    path(p, name);
    if (!(f = fopen(p, "rb"))) return C_FILE_NOT_FOUND;
    fseek(f, 0, SEEK_END);
    *dim = (int)ftell(f);
    rewind(f);
    if (buf && fread(buf, 1, *dim, f) != (size_t)*dim) r = C_GENERIC_ERROR;
    fclose(f);
    return r;
}

int LibSiaeVersion(uint8_t *v) { v[0] = 1; v[1] = v[2] = v[3] = 0; return C_OK; }
int GetReadersNumber(void)
{
    char p[512];
    int n = 0;
    FILE *f;
    path(p, "readers");
    if ((f = fopen(p, "r"))) { if (fscanf(f, "%d", &n) != 1) n = 0; fclose(f); return n; }
    for (int s = 0; s < MAXSLOT; s++) if (present(s)) n = s + 1;
    return n;
}
int GetCardsNumber(void) { int m = 0; for (int s = 0; s < MAXSLOT; s++) if (present(s)) m |= 1 << s; return m; }
int isCardIn(int s) { return s < GetReadersNumber() && present(s) ? C_IS_CARD_IN : C_CARD_IS_NOT_IN; }
int Initialize(int s) { LOCKED(initialize(s)); }
int FinalizeML(int s) { LOCKED(finalize(s)); }
int Finalize(void) { LOCKED(finalize(current)); }
int StatoTimer(void) { return C_OK; }
int TimerStart(int s) { LOCKED(ready(s)); }
int TimerStop(int s) { LOCKED(ready(s)); }
int ImpostaTimeout(int t) { (void)t; return C_OK; }
int SelectML(unsigned short fid, int s) { (void)fid; LOCKED(ready(s)); }
int Select(unsigned short fid) { return SelectML(fid, current); }
int GetSNML(uint8_t *sn, int s) { LOCKED(ready(s) ? ready(s) : (memcpy(sn, slots[s].c.sn, 8), C_OK)); }
int GetSN(uint8_t *sn) { return GetSNML(sn, current); }
int VerifyPINML(int n, const char *pin, int s) { (void)n; LOCKED(checkpin(s, pin, 0)); }
int VerifyPIN(int n, const char *pin) { return VerifyPINML(n, pin, current); }
int ChangePINML(int n, const char *o, const char *p, int s) { (void)n; LOCKED(newpin(s, o, p, 0)); }
int ChangePIN(int n, const char *o, const char *p) { return ChangePINML(n, o, p, current); }
int UnblockPINML(int n, const char *puk, const char *p, int s) { (void)n; LOCKED(newpin(s, puk, p, 1)); }
int UnblockPIN(int n, const char *puk, const char *p) { return UnblockPINML(n, puk, p, current); }
int ReadCounterML(uint32_t *v, int s) { LOCKED(ready(s) ? ready(s) : (*v = slots[s].c.counter, C_OK)); }
int ReadCounter(uint32_t *v) { return ReadCounterML(v, current); }
int ReadBalanceML(uint32_t *v, int s) { LOCKED(ready(s) ? ready(s) : (*v = slots[s].c.balance, C_OK)); }
int ReadBalance(uint32_t *v) { return ReadBalanceML(v, current); }
int ReadRecordML(int n, uint8_t *buf, int *len, int s) { LOCKED(record(s, n, buf, len)); }
int ReadRecord(int n, uint8_t *buf, int *len) { return ReadRecordML(n, buf, len, current); }
int ComputeSigilloFastML(const uint8_t *d, uint32_t p, const uint8_t *sn, uint8_t *mac, uint32_t *cnt, int s) { LOCKED(seal(s, d, p, sn, mac, cnt)); }
int ComputeSigilloFast(const uint8_t *d, uint32_t p, const uint8_t *sn, uint8_t *mac, uint32_t *cnt) { return ComputeSigilloFastML(d, p, sn, mac, cnt, current); }
int ComputeSigilloML(const uint8_t *d, uint32_t p, const uint8_t *sn, uint8_t *mac, uint32_t *cnt, int s) { return ComputeSigilloFastML(d, p, sn, mac, cnt, s); }
int ComputeSigillo(const uint8_t *d, uint32_t p, const uint8_t *sn, uint8_t *mac, uint32_t *cnt) { return ComputeSigilloFastML(d, p, sn, mac, cnt, current); }
int ComputeSigilloExML(const uint8_t *d, uint32_t p, uint8_t *mac, uint32_t *cnt, int s) { LOCKED(seal(s, d, p, NULL, mac, cnt)); }
int ComputeSigilloEx(const uint8_t *d, uint32_t p, uint8_t *mac, uint32_t *cnt) { return ComputeSigilloExML(d, p, mac, cnt, current); }
int GetCertificateML(uint8_t *c, int *dim, int s) { char n[32]; snprintf(n, sizeof n, "slot%d.cer", s); LOCKED(certificate(s, n, c, dim)); }
int GetCertificate(uint8_t *c, int *dim) { return GetCertificateML(c, dim, current); }
int GetCACertificateML(uint8_t *c, int *dim, int s) { LOCKED(certificate(s, "ca.cer", c, dim)); }
int GetSIAECertificateML(uint8_t *c, int *dim, int s) { LOCKED(certificate(s, "siae.cer", c, dim)); }
