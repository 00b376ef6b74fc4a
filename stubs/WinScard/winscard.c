/* Stand-in (not the real product) for WinScard.dll, the PC/SC smart-card API, as the test tools'
 * SmartCardApi wrapper calls it under Mono (built to libWinScard.so beside each exe).
 * The readers it lists and the ATR of the card in them come from the printer stand-in's scene
 * file (env var DCP_SCENE, else DcpScene.txt in the current folder): Readers=name1;name2 and
 * CardATR=3B 8F ... (hex bytes; empty = no card); SmartCardService=0 is the PC's "Smart card" service
 * stopped (no context: -1, the failure both tools test for). Only the entry points the tools call are here.
 * Windows types: LONG/DWORD are 32-bit, SCARDCONTEXT/SCARDHANDLE pointer-sized. */
#include <ctype.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <strings.h>

typedef int32_t LONG;
typedef uint32_t DWORD;
typedef uintptr_t SCARDCONTEXT, SCARDHANDLE;

#define SCARD_S_SUCCESS 0
#define SCARD_E_INVALID_HANDLE ((LONG)0x80100003)
#define SCARD_E_INSUFFICIENT_BUFFER ((LONG)0x80100008)
#define SCARD_E_UNKNOWN_READER ((LONG)0x80100009)
#define SCARD_E_NO_SMARTCARD ((LONG)0x8010000C)
#define SCARD_E_NO_READERS_AVAILABLE ((LONG)0x8010002E)
#define SCARD_W_REMOVED_CARD ((LONG)0x80100069)
#define SCARD_SPECIFIC 6
#define SCARD_PROTOCOL_T0 1
#define SCARD_PROTOCOL_T1 2

#define MAX_CARDS 16

static char readers[1024];          /* "name1\0name2\0\0" */
static DWORD readers_len;           /* including the final \0 */
static unsigned char atr[36];
static DWORD atr_len;
static int service;                 /* the "Smart card" service runs */
static SCARDCONTEXT next_context = 0x1000; /* kept below 2^31: the wrapper holds it in an Integer */
static SCARDHANDLE next_card = 0x2000;
static struct { SCARDHANDLE h; char reader[256]; DWORD protocol; } cards[MAX_CARDS];

/* Reads Readers and CardATR from the scene file (defaults when missing). */
static void load_scene(void)
{
    const char *path = getenv("DCP_SCENE");
    char line[1024], list[1024] = "DCP Contact Reader 0;DCP Contactless Reader 0";
    char hex[1024] = "3B 8F 80 01 80 4F 0C A0 00 00 03 06 03 00 01 00 00 00 00 6A";
    service = 1;
    FILE *f = fopen(path && *path ? path : "DcpScene.txt", "r");
    while (f && fgets(line, sizeof line, f)) {
        char *eq = strchr(line, '='), *k = line, *v, *end;
        while (isspace((unsigned char)*k)) k++;
        if (*k == '#' || !eq) continue;
        *eq = 0;
        v = eq + 1;
        for (end = eq - 1; end >= k && isspace((unsigned char)*end); end--) *end = 0;
        for (end = v + strlen(v) - 1; end >= v && isspace((unsigned char)*end); end--) *end = 0;
        while (isspace((unsigned char)*v)) v++;
        if (!strcasecmp(k, "Readers")) snprintf(list, sizeof list, "%s", v);
        else if (!strcasecmp(k, "CardATR")) snprintf(hex, sizeof hex, "%s", v);
        else if (!strcasecmp(k, "SmartCardService")) service = atoi(v) != 0;
    }
    if (f) fclose(f);

    readers_len = 0;
    for (char *name = strtok(list, ";"); name; name = strtok(NULL, ";")) {
        while (isspace((unsigned char)*name)) name++;
        size_t n = strlen(name);
        while (n && isspace((unsigned char)name[n - 1])) n--;
        if (n == 0 || readers_len + n + 2 > sizeof readers) continue;
        memcpy(readers + readers_len, name, n);
        readers_len += n;
        readers[readers_len++] = 0;
    }
    readers[readers_len++] = 0;
    if (readers_len == 1) readers_len = 0; /* no reader */

    atr_len = 0;
    for (char *p = hex; *p && atr_len < sizeof atr; ) {
        char *next;
        unsigned long b = strtoul(p, &next, 16);
        if (next == p) break;
        atr[atr_len++] = (unsigned char)b;
        p = next;
    }
}

static int reader_listed(const char *name)
{
    for (DWORD i = 0; name && i < readers_len && readers[i]; i += strlen(readers + i) + 1)
        if (!strcmp(readers + i, name)) return 1;
    return 0;
}

static int find_card(SCARDHANDLE h)
{
    for (int i = 0; i < MAX_CARDS; i++)
        if (h && cards[i].h == h) return i;
    return -1;
}

LONG SCardEstablishContext(DWORD dwScope, const void *pvReserved1, const void *pvReserved2, SCARDCONTEXT *phContext)
{
    (void)dwScope; (void)pvReserved1; (void)pvReserved2;
    load_scene();
    if (!service) return -1;
    *phContext = next_context++;
    return SCARD_S_SUCCESS;
}

/* Multi-string of reader names ("A\0B\0\0"); *pcchReaders: in = buffer size, out = size needed. */
LONG SCardListReadersA(SCARDCONTEXT hContext, const char *mszGroups, char *mszReaders, DWORD *pcchReaders)
{
    (void)hContext; (void)mszGroups;
    load_scene();
    if (readers_len == 0) return SCARD_E_NO_READERS_AVAILABLE;
    DWORD room = *pcchReaders;
    *pcchReaders = readers_len;
    if (mszReaders == NULL) return SCARD_S_SUCCESS;
    if (room < readers_len) return SCARD_E_INSUFFICIENT_BUFFER;
    memcpy(mszReaders, readers, readers_len);
    return SCARD_S_SUCCESS;
}

LONG SCardConnectA(SCARDCONTEXT hContext, const char *szReader, DWORD dwShareMode, DWORD dwPreferredProtocols,
                   SCARDHANDLE *phCard, DWORD *pdwActiveProtocol)
{
    (void)hContext; (void)dwShareMode;
    load_scene();
    if (!reader_listed(szReader)) return SCARD_E_UNKNOWN_READER;
    if (atr_len == 0) return SCARD_E_NO_SMARTCARD;
    int i;
    for (i = 0; i < MAX_CARDS && cards[i].h; i++) ;
    if (i == MAX_CARDS) return SCARD_E_INVALID_HANDLE;
    cards[i].h = next_card++;
    snprintf(cards[i].reader, sizeof cards[i].reader, "%s", szReader);
    cards[i].protocol = (dwPreferredProtocols & SCARD_PROTOCOL_T1) ? SCARD_PROTOCOL_T1 : SCARD_PROTOCOL_T0;
    *phCard = cards[i].h;
    *pdwActiveProtocol = cards[i].protocol;
    return SCARD_S_SUCCESS;
}

/* The caller's reader-name buffer is only known to hold the string it passed in, so at most
 * that many characters are written back. The ATR length is always returned in *pcbAtrLen. */
LONG SCardStatusA(SCARDHANDLE hCard, char *szReaderName, DWORD *pcchReaderLen, DWORD *pdwState,
                  DWORD *pdwProtocol, unsigned char *pbAtr, DWORD *pcbAtrLen)
{
    int i = find_card(hCard);
    if (i < 0) return SCARD_E_INVALID_HANDLE;
    load_scene();
    if (atr_len == 0 || !reader_listed(cards[i].reader)) return SCARD_W_REMOVED_CARD;
    DWORD name_len = (DWORD)strlen(cards[i].reader) + 1;
    if (szReaderName && pcchReaderLen && *pcchReaderLen >= name_len && strlen(szReaderName) + 1 >= name_len)
        memcpy(szReaderName, cards[i].reader, name_len);
    if (pcchReaderLen) *pcchReaderLen = name_len;
    if (pdwState) *pdwState = SCARD_SPECIFIC;
    if (pdwProtocol) *pdwProtocol = cards[i].protocol;
    DWORD room = pcbAtrLen ? *pcbAtrLen : 0;
    if (pcbAtrLen) *pcbAtrLen = atr_len;
    if (pbAtr == NULL) return SCARD_S_SUCCESS;
    if (room < atr_len) return SCARD_E_INSUFFICIENT_BUFFER;
    memcpy(pbAtr, atr, atr_len);
    return SCARD_S_SUCCESS;
}

LONG SCardDisconnect(SCARDHANDLE hCard, DWORD dwDisposition)
{
    (void)dwDisposition;
    int i = find_card(hCard);
    if (i < 0) return SCARD_E_INVALID_HANDLE;
    cards[i].h = 0;
    return SCARD_S_SUCCESS;
}
