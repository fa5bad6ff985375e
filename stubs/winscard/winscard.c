/*
 * Stand-in for the PC/SC library winscard.dll (see the README), for the calls 003 Borsellino makes:
 * contexts, the reader list, connecting to the card, its status and the reader's attributes. One reader,
 * "BLUTRONICS BLUDRIVE II 0", the same the BluDrive stand-in (stubs/sbluMem) shows; a card is in it
 * while its file $BLUMEM_CARD (default ./bludrive.card) exists. Handles are 32-bit, as the callers
 * declare them.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <stdint.h>
#include <unistd.h>

#define SCARD_S_SUCCESS 0
#define SCARD_E_INVALID_HANDLE 0x80100003
#define SCARD_E_INSUFFICIENT_BUFFER 0x80100008
#define SCARD_E_UNKNOWN_READER 0x80100009
#define SCARD_E_INVALID_PARAMETER 0x80100004
#define SCARD_E_UNSUPPORTED_FEATURE 0x80100022
#define SCARD_E_NO_SMARTCARD 0x8010000C
#define SCARD_ABSENT 1
#define SCARD_PRESENT 2
#define SCARD_PROTOCOL_T0 1

static const char READER[] = "BLUTRONICS BLUDRIVE II 0";
static int32_t next_handle = 0x100, context, card;

static int card_in(void) { const char *f = getenv("BLUMEM_CARD"); return access(f && *f ? f : "bludrive.card", R_OK) == 0; }

int32_t SCardEstablishContext(uint32_t scope, const void *r1, const void *r2, int32_t *ctx)
{
    *ctx = context = next_handle++;
    return SCARD_S_SUCCESS;
}

int32_t SCardReleaseContext(int32_t ctx) { if (ctx != context) return SCARD_E_INVALID_HANDLE; context = 0; return SCARD_S_SUCCESS; }

/* names end with a NUL each, the list with one more */
int32_t SCardListReadersA(int32_t ctx, const char *groups, char *list, int32_t *len)
{
    int32_t need = (int32_t)sizeof READER + 1;
    if (ctx == 0 || ctx != context) return SCARD_E_INVALID_HANDLE;
    if (list == NULL) { *len = need; return SCARD_S_SUCCESS; }
    if (*len < need) { *len = need; return SCARD_E_INSUFFICIENT_BUFFER; }
    memcpy(list, READER, sizeof READER);
    list[sizeof READER] = 0;
    *len = need;
    return SCARD_S_SUCCESS;
}

int32_t SCardConnectA(int32_t ctx, const char *reader, uint32_t share, uint32_t protocols, int32_t *hcard, int32_t *active)
{
    if (ctx == 0 || ctx != context) return SCARD_E_INVALID_HANDLE;
    if (strcmp(reader, READER) != 0) return SCARD_E_UNKNOWN_READER;
    if (!card_in()) return SCARD_E_NO_SMARTCARD;
    *hcard = card = next_handle++;
    *active = SCARD_PROTOCOL_T0;
    return SCARD_S_SUCCESS;
}

int32_t SCardDisconnect(int32_t hcard, uint32_t disposition) { if (hcard == 0 || hcard != card) return SCARD_E_INVALID_HANDLE; card = 0; return SCARD_S_SUCCESS; }

/* the reader's state: present or absent; the reader name and ATR are left as the caller gave them */
int32_t SCardStatusA(int32_t hcard, char *reader, int32_t *readerlen, int32_t *state, int32_t *protocol, uint8_t *atr, int32_t *atrlen)
{
    *state = card_in() ? SCARD_PRESENT : SCARD_ABSENT;
    *protocol = SCARD_PROTOCOL_T0;
    *atrlen = 0;
    return SCARD_S_SUCCESS;
}

/* one attribute kept as the caller set it (up to 64 bytes); another id is not supported */
static uint32_t attr_id;
static uint8_t attr[64];
static uint32_t attr_len;

int32_t SCardSetAttrib(int32_t hcard, uint32_t id, const uint8_t *value, uint32_t len)
{
    if (hcard == 0 || hcard != card) return SCARD_E_INVALID_HANDLE;
    if (len > sizeof attr) return SCARD_E_INVALID_PARAMETER;
    memcpy(attr, value, len);
    attr_id = id;
    attr_len = len;
    return SCARD_S_SUCCESS;
}

int32_t SCardGetAttrib(int32_t hcard, uint32_t id, uint8_t *value, uint32_t *len)
{
    if (hcard == 0 || hcard != card) return SCARD_E_INVALID_HANDLE;
    if (attr_len == 0 || id != attr_id) return SCARD_E_UNSUPPORTED_FEATURE;
    if (value == NULL) { *len = attr_len; return SCARD_S_SUCCESS; }
    if (*len < attr_len) { *len = attr_len; return SCARD_E_INSUFFICIENT_BUFFER; }
    memcpy(value, attr, attr_len);
    *len = attr_len;
    return SCARD_S_SUCCESS;
}
