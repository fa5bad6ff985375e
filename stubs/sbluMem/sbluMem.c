/*
 * Stand-in for the BluDrive II reader library (the sbluMem* functions that 001 bluMemUV calls,
 * see the README): one reader, "BLUTRONICS BLUDRIVE II 0", and an SLE4442 memory card kept in a
 * file: $BLUMEM_CARD (default ./bludrive.card), 256 bytes of memory, the 3-byte PIN (PSC) and the
 * attempts left. No file means no card in the reader; setup.sh makes a blank card.
 * As on the SLE4442, reading is free, writing, resetting and changing the PIN need the PIN verified
 * in the session, and three wrong PINs block the card.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>

#define OK 0
#define NO_SMARTCARD -804256489
#define INVALID_HANDLE -804256494
#define WRITING_FAILURE -804256495
#define READING_FAILURE -804256496
#define NO_PIN_ATTEMPTS_LEFT -804256504
#define PIN_VERIFY_FAILED -804256505
#define PIN_VERIFY_NEEDED -804256506
#define INVALID_MEMORY_RANGE -804256507
#define INVALID_PARAMETER -804256508
#define INCOMPATIBLE_READER -804256510

static const char READER[] = "BLUTRONICS BLUDRIVE II 0";
static uint8_t card[260];  /* memory 0..255, PIN 256..258, attempts left 259 */
static unsigned handle, next = 0x10;
static int verified;

static const char *file(void) { const char *f = getenv("BLUMEM_CARD"); return f && *f ? f : "bludrive.card"; }

static int load(void)
{
    FILE *f = fopen(file(), "rb");
    size_t n;
    if (!f) return NO_SMARTCARD;
    n = fread(card, 1, sizeof card, f);
    fclose(f);
    return n == sizeof card ? OK : READING_FAILURE;
}

static int save(void)
{
    FILE *f = fopen(file(), "wb");
    if (!f || fwrite(card, 1, sizeof card, f) != sizeof card) { if (f) fclose(f); return WRITING_FAILURE; }
    return fclose(f) ? WRITING_FAILURE : OK;
}

static int session(unsigned h) { return h == 0 || h != handle ? INVALID_HANDLE : load(); }

int sbluMemGetActiveReaders(char *list, int *len)
{
    int need = (int)sizeof READER + 1;  /* names end with a NUL each, the list with one more */
    if (!list || *len < need) { *len = need; return list ? INVALID_PARAMETER : OK; }
    memcpy(list, READER, sizeof READER);
    list[sizeof READER] = 0;
    *len = need;
    return OK;
}

int sbluMemInizialize(unsigned ctx, unsigned *hCard, const char *reader, uint8_t *atr, int *atrLen)
{
    static const uint8_t ATR[] = { 0xA2, 0x13, 0x10, 0x91 };
    int r;
    (void)ctx;
    if (!reader || strcmp(reader, READER)) return INCOMPATIBLE_READER;
    if ((r = load())) return r;
    handle = *hCard = next++;
    verified = 0;
    if (atr && atrLen && *atrLen >= (int)sizeof ATR) memcpy(atr, ATR, sizeof ATR);
    if (atrLen) *atrLen = sizeof ATR;
    return OK;
}

int sbluMemFinalize(unsigned *hCard)
{
    if (!hCard || *hCard == 0 || *hCard != handle) return INVALID_HANDLE;
    handle = *hCard = 0;
    verified = 0;
    return OK;
}

int sbluMemRead(unsigned h, int off, int len, uint8_t *buf, int *outLen)
{
    int r = session(h);
    if (r) return r;
    if (off < 0 || len < 0 || off + len > 256) return INVALID_MEMORY_RANGE;
    memcpy(buf, card + off, len);
    *outLen = len;
    return OK;
}

int sbluMemWrite(unsigned h, int off, const uint8_t *buf, int len)
{
    int r = session(h);
    if (r) return r;
    if (!verified) return PIN_VERIFY_NEEDED;
    if (off < 0 || len < 0 || off + len > 256) return INVALID_MEMORY_RANGE;
    memcpy(card + off, buf, len);
    return save();
}

int sbluMemVerifyPin(unsigned h, const uint8_t *pin, unsigned *retry)
{
    int r = session(h);
    if (r) return r;
    if (card[259] == 0) { *retry = 0; return NO_PIN_ATTEMPTS_LEFT; }
    if (memcmp(pin, card + 256, 3)) {
        card[259]--;
        *retry = card[259];
        save();
        return card[259] ? PIN_VERIFY_FAILED : NO_PIN_ATTEMPTS_LEFT;
    }
    card[259] = 3;
    *retry = 3;
    verified = 1;
    return save();
}

int sbluMemChangePin(unsigned h, const uint8_t *pin, const uint8_t *newPin, unsigned *retry)
{
    int r;
    if (!verified && (r = sbluMemVerifyPin(h, pin, retry))) return r;
    if ((r = session(h))) return r;
    memcpy(card + 256, newPin, 3);
    *retry = card[259];
    return save();
}

int sbluMemCardReset(unsigned h)
{
    int r = session(h);
    if (r) return r;
    if (!verified) return PIN_VERIFY_NEEDED;
    memset(card, 0, 256);
    return save();
}
