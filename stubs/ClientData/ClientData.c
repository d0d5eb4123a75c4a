/*
 * ClientData.c - STAND-IN for the Windows library ClientData.dll, which is not available here.
 *
 * 003_Main/src/MemoryMap.vb declares every function of ClientData.dll; this file exports exactly
 * those functions (and nothing else) from a native shared library:
 *     gcc -shared -fPIC -O2 -Wall -o libClientData.so ClientData.c
 * and Mono maps the name "ClientData.dll" to it through a <dllmap> in the program's .exe.config.
 * The memory layout below is this stand-in's own design; a device stand-in must follow it.
 *
 * Model: the library holds one image per kind (client E2, access, secure key, billing) and one
 * working record per block. Write*MemoryMap(source) loads a whole image from the caller,
 * Read*MemoryMap(target) copies it out. Read<Block>(slot) copies a block (or one entry of it)
 * from the image into its working record; Get/Set<Block>Element read/write fields of that
 * record by name; Write<Block>(slot) stores the record back into the image. A Get or Set of a
 * name the block does not hold, a wrong slot or index, or a NULL pointer returns 0 (False).
 * Strings are passed as ANSI char*, Boolean results are 1/0.
 *
 * Caller widths: the VB overloads (Integer/Byte/Long) share one entry point, so each element
 * has a fixed caller width, taken from every call site:
 *   INT  - caller passes an Integer (4 bytes). Fields narrower than 4 bytes keep the low bytes
 *          on Set and are zero-extended on Get (so an unused 2-byte key written as -1 reads back
 *          as &HFFFF, and a 3-byte id as &HFFFFFF).
 *   LONG - Set gets a VB Long (8 bytes, the low 4 are kept); Get fills an Integer (4 bytes).
 *   BYTE - caller passes one Byte.
 *   STR  - caller passes the first element of a Byte array of at least `size` bytes: Set copies
 *          up to the first zero byte (at most `size`) and zero-fills the rest; Get writes exactly
 *          `size` bytes (no terminator when the text fills the field). The texts are ASCII
 *          digit strings exactly as the callers give them ('0'..'9', zero padded).
 * Multi-byte integers are big-endian (high byte first) in every image, like the SES count and
 * the transport's checksum. BCD means packed decimal, one digit per nibble, lowest digit in the
 * lowest nibble (1234 -> &H1234, stored 12 34). Sizes below are data bytes only; ComTransport
 * adds its 4-byte checksum (and the device its XON) to every image it sends.
 *
 * ===== Client image (E2): E2_SIZE = 4096 bytes, sent by SIO, received by SEO (4096 bytes) =====
 *   offset  size  block
 *        0    20  system pins     RemoteAccessPin STR 4 @0 (4 ASCII digits, e.g. "0042");
 *                                 SelcallID1 @4, SelcallSixDigitID @8, ScramblerCode @12,
 *                                 HoppingPrefix @16: LONG, 4 bytes, BCD
 *       20     8  system status   Channel @0, ProgrammedChannels @4: INT 4 (write-only)
 *       28   836  system settings 37 INT fields of 4 bytes @0..147 in this order:
 *                   LineOutLevelLocal LineInLevelLocal LineOutLevelAux BacklightLevel
 *                   BacklightTimeout ALEEnabled RemoteConfiguration ScanDwell ScanResumeTime
 *                   NoiseReductionLevel DiallingMethod DialToneWait DTMFToneLength
 *                   WaitForAnswer WaitForRing LineReversal RingTillAnswer RingTillHangup
 *                   CallLength PeriodicBeacon AutoVox VoxTimeout VoxHang VoxSensitivity
 *                   HangupCounts TelcallNumberLength Country StartupScan ScanMute
 *                   ChargingMethod STDDigits BusyOnTime BusyOffTime RingOnTime1
 *                   RingOffTime1 RingOnTime2 RingOffTime2
 *                 PABXPrefix STR 8 @148; arrays: BarredPrefixes 20 x STR 8 @156,
 *                 TollFreePrefixes 20 x STR 8 @316, STDPrefixes 20 x STR 8 @476,
 *                 ALEPhoneAccessLevels 100 x BYTE @636, ALETxcvrAccessLevels 100 x BYTE @736
 *      864  1400  channels        50 x 28 bytes: ChannelNumber @0, RXFrequency @4,
 *                                 TXFrequency @8 (INT 4, BCD), Mode @12, SelcallType @16,
 *                                 PowerSelect @20, Antenna @24 (INT 4)
 *     2264   200  scan table      50 x INT 4: channel slot (0-49) or -1 for an empty entry
 *     2464  1568  presets         98 x 16 bytes: ASCII digits, zero padded
 *     4032    64  unused (zero at start; otherwise kept as last loaded)
 *
 * ===== Access image: ACCESS_NUMBER x ACCESS_ENTRY_SIZE = 100 x 7 = 700 bytes =====
 *   Phone access (sent by SIP, received by SEP) and transceiver access (SIZ / SEZ) use this same
 *   layout, 700 bytes each. Entry: StartId @0 INT 3, StopId @3 INT 3, Type @6 INT 1.
 *   Ids are 6 BCD digits; a 4-digit id has its two top nibbles set: 1234 -> &HFF1234 (stored
 *   FF 12 34), 6-digit 123456 -> &H123456 (12 34 56). Type is the access level. An unused
 *   entry is all FF bytes.
 * ===== Secure key image: SECURE_ID_NUMBER x SECURE_ID_ENTRY_SIZE = 100 x 8 = 800 bytes =====
 *   Sent by SIL, received by SEL. Entry: StartId @0 INT 3, StopId @3 INT 3 (as above),
 *   ID @6 INT 2 = the key as 4 BCD digits; FF FF means no key (key -1). Unused: all FF.
 *
 * ===== Billing =====
 *   SES (DownloadBillingSize, BILLING_COUNT_SIZE = 2 bytes): the number of recorded calls N,
 *   unsigned 16-bit, high byte first (byte 0 = N \ 256, byte 1 = N mod 256).
 *   SED (DownloadBillingData, N x BILLING_ENTRY_SIZE = N x 32 bytes): the calls back to back,
 *   oldest first, no header (N = 0: no data bytes, only the checksum 00 00 00 00). The library
 *   holds up to BILLING_ENTRY_NUMBER = 65535 calls (any 16-bit count). The program
 *   passes the SED bytes to WriteBillingMemoryMap(bytes, size), and ReadBillingEntry(i) selects
 *   call i (0 .. N-1).
 *   Call entry, 32 bytes:
 *     @0  1  CallType      0 Local, 1 STD, 2 TollFree, 3 LongDistance, 4 Barred
 *     @1  1  seconds       BINARY 0-59 (the program uses this value as it is)
 *     @2  1  minutes       BCD 00-59
 *     @3  1  hours         BCD 00-23
 *     @4  1  day           BCD day of the week 1-7 (1 = Sunday; not shown in the CSV)
 *     @5  1  date          BCD day of the month 01-31
 *     @6  1  month         BCD 01-12
 *     @7  1  year          BCD 00-99 (year - 2000)
 *     @8  3  CallerSelfId  the caller's self id, BCD, its type given by F padding:
 *                          4-digit selcall: &HFFnnnn (1234 -> FF 12 34)
 *                          6-digit id:      &Hnnnnnn (123456 -> 12 34 56)
 *                          ALE (2 digits):  &HFFFFnn (ALE 7 -> FF FF 07)
 *     @11 2  Duration      seconds, unsigned binary
 *     @13 2  CallPulses    unsigned binary
 *     @15 1  Hangup        0 Busy, 1 PhoneDTMF, 2 HangupCall, 3 CallTimeout, 4 VoxTimeout,
 *                          5 LineReversal
 *     @16 16 PhoneNumber   ASCII digits, zero padded (no terminator when 16 digits)
 *   GetBillingEntryTimeElement reads seconds..year (returned as stored);
 *   GetBillingEntryElement reads the other six (PhoneNumber into a 16-byte Byte array).
 *
 * Country tones: COUNTRY_TONE_COUNT entries with a label and busy/ring cadence times in ms
 * (stand-in values); index 9 is the DAL default country and holds the DSystemSettings defaults.
 */
#include <stdint.h>
#include <string.h>

enum { E2_SIZE = 4096, CHANNEL_NUMBER = 50, SCANTABLESLOTS = 50, PREFIX_NUMBER = 20,
       PREFIX_BYTES = 8, PRESET_NUMBER = 98, PRESET_NUMBER_BYTES = 16, ALE_ID_NUMBER = 100,
       ACCESS_NUMBER = 100, ACCESS_ENTRY_SIZE = 7, SECURE_ID_NUMBER = 100,
       SECURE_ID_ENTRY_SIZE = 8, BILLING_COUNT_SIZE = 2, BILLING_ENTRY_SIZE = 32,
       BILLING_ENTRY_NUMBER = 65535 };

/* Block offsets and sizes in the E2 image. */
enum { PINS_OFS = 0, PINS_SIZE = 20, STATUS_OFS = 20, STATUS_SIZE = 8,
       SETTINGS_OFS = 28, SETTINGS_SIZE = 836, CHANNEL_OFS = 864, CHANNEL_SIZE = 28,
       SCAN_OFS = CHANNEL_OFS + CHANNEL_NUMBER * CHANNEL_SIZE, SCAN_SIZE = SCANTABLESLOTS * 4,
       PRESET_OFS = SCAN_OFS + SCAN_SIZE };

_Static_assert(STATUS_OFS == PINS_OFS + PINS_SIZE && SETTINGS_OFS == STATUS_OFS + STATUS_SIZE &&
               CHANNEL_OFS == SETTINGS_OFS + SETTINGS_SIZE &&
               PRESET_OFS + PRESET_NUMBER * PRESET_NUMBER_BYTES <= E2_SIZE, "E2 layout");

enum { B_PINS, B_STATUS, B_SETTINGS, B_CHANNEL, B_ACCESS, B_SECURE, B_BILL, B_BILLTIME };
enum { INT, LONG, BYTE, STR };

typedef struct { int block; const char *name; int offset, size, count, kind; } Element;

static const Element elements[] = {
    { B_PINS, "RemoteAccessPin", 0, 4, 1, STR },
    { B_PINS, "SelcallID1", 4, 4, 1, LONG },
    { B_PINS, "SelcallSixDigitID", 8, 4, 1, LONG },
    { B_PINS, "ScramblerCode", 12, 4, 1, LONG },
    { B_PINS, "HoppingPrefix", 16, 4, 1, LONG },
    { B_STATUS, "Channel", 0, 4, 1, INT },
    { B_STATUS, "ProgrammedChannels", 4, 4, 1, INT },
    { B_SETTINGS, "LineOutLevelLocal", 0, 4, 1, INT },
    { B_SETTINGS, "LineInLevelLocal", 4, 4, 1, INT },
    { B_SETTINGS, "LineOutLevelAux", 8, 4, 1, INT },
    { B_SETTINGS, "BacklightLevel", 12, 4, 1, INT },
    { B_SETTINGS, "BacklightTimeout", 16, 4, 1, INT },
    { B_SETTINGS, "ALEEnabled", 20, 4, 1, INT },
    { B_SETTINGS, "RemoteConfiguration", 24, 4, 1, INT },
    { B_SETTINGS, "ScanDwell", 28, 4, 1, INT },
    { B_SETTINGS, "ScanResumeTime", 32, 4, 1, INT },
    { B_SETTINGS, "NoiseReductionLevel", 36, 4, 1, INT },
    { B_SETTINGS, "DiallingMethod", 40, 4, 1, INT },
    { B_SETTINGS, "DialToneWait", 44, 4, 1, INT },
    { B_SETTINGS, "DTMFToneLength", 48, 4, 1, INT },
    { B_SETTINGS, "WaitForAnswer", 52, 4, 1, INT },
    { B_SETTINGS, "WaitForRing", 56, 4, 1, INT },
    { B_SETTINGS, "LineReversal", 60, 4, 1, INT },
    { B_SETTINGS, "RingTillAnswer", 64, 4, 1, INT },
    { B_SETTINGS, "RingTillHangup", 68, 4, 1, INT },
    { B_SETTINGS, "CallLength", 72, 4, 1, INT },
    { B_SETTINGS, "PeriodicBeacon", 76, 4, 1, INT },
    { B_SETTINGS, "AutoVox", 80, 4, 1, INT },
    { B_SETTINGS, "VoxTimeout", 84, 4, 1, INT },
    { B_SETTINGS, "VoxHang", 88, 4, 1, INT },
    { B_SETTINGS, "VoxSensitivity", 92, 4, 1, INT },
    { B_SETTINGS, "HangupCounts", 96, 4, 1, INT },
    { B_SETTINGS, "TelcallNumberLength", 100, 4, 1, INT },
    { B_SETTINGS, "Country", 104, 4, 1, INT },
    { B_SETTINGS, "StartupScan", 108, 4, 1, INT },
    { B_SETTINGS, "ScanMute", 112, 4, 1, INT },
    { B_SETTINGS, "ChargingMethod", 116, 4, 1, INT },
    { B_SETTINGS, "STDDigits", 120, 4, 1, INT },
    { B_SETTINGS, "BusyOnTime", 124, 4, 1, INT },
    { B_SETTINGS, "BusyOffTime", 128, 4, 1, INT },
    { B_SETTINGS, "RingOnTime1", 132, 4, 1, INT },
    { B_SETTINGS, "RingOffTime1", 136, 4, 1, INT },
    { B_SETTINGS, "RingOnTime2", 140, 4, 1, INT },
    { B_SETTINGS, "RingOffTime2", 144, 4, 1, INT },
    { B_SETTINGS, "PABXPrefix", 148, PREFIX_BYTES, 1, STR },
    { B_SETTINGS, "BarredPrefixes", 156, PREFIX_BYTES, PREFIX_NUMBER, STR },
    { B_SETTINGS, "TollFreePrefixes", 316, PREFIX_BYTES, PREFIX_NUMBER, STR },
    { B_SETTINGS, "STDPrefixes", 476, PREFIX_BYTES, PREFIX_NUMBER, STR },
    { B_SETTINGS, "ALEPhoneAccessLevels", 636, 1, ALE_ID_NUMBER, BYTE },
    { B_SETTINGS, "ALETxcvrAccessLevels", 736, 1, ALE_ID_NUMBER, BYTE },
    { B_CHANNEL, "ChannelNumber", 0, 4, 1, INT },
    { B_CHANNEL, "RXFrequency", 4, 4, 1, INT },
    { B_CHANNEL, "TXFrequency", 8, 4, 1, INT },
    { B_CHANNEL, "Mode", 12, 4, 1, INT },
    { B_CHANNEL, "SelcallType", 16, 4, 1, INT },
    { B_CHANNEL, "PowerSelect", 20, 4, 1, INT },
    { B_CHANNEL, "Antenna", 24, 4, 1, INT },
    { B_ACCESS, "StartId", 0, 3, 1, INT },
    { B_ACCESS, "StopId", 3, 3, 1, INT },
    { B_ACCESS, "Type", 6, 1, 1, INT },
    { B_SECURE, "StartId", 0, 3, 1, INT },
    { B_SECURE, "StopId", 3, 3, 1, INT },
    { B_SECURE, "ID", 6, 2, 1, INT },
    { B_BILL, "CallType", 0, 1, 1, INT },
    { B_BILLTIME, "seconds", 1, 1, 1, INT },
    { B_BILLTIME, "minutes", 2, 1, 1, INT },
    { B_BILLTIME, "hours", 3, 1, 1, INT },
    { B_BILLTIME, "day", 4, 1, 1, INT },
    { B_BILLTIME, "date", 5, 1, 1, INT },
    { B_BILLTIME, "month", 6, 1, 1, INT },
    { B_BILLTIME, "year", 7, 1, 1, INT },
    { B_BILL, "CallerSelfId", 8, 3, 1, INT },
    { B_BILL, "Duration", 11, 2, 1, INT },
    { B_BILL, "CallPulses", 13, 2, 1, INT },
    { B_BILL, "Hangup", 15, 1, 1, INT },
    { B_BILL, "PhoneNumber", 16, 16, 1, STR },
};

/* Busy on/off, ring on1/off1/on2/off2 in ms. Single-cadence rings repeat the one pair. */
static const struct { const char *label; int32_t t[6]; } tones[] = {
    { "China", { 350, 350, 1000, 4000, 1000, 4000 } },
    { "France", { 500, 500, 1500, 3500, 1500, 3500 } },
    { "Germany", { 480, 480, 1000, 4000, 1000, 4000 } },
    { "India", { 750, 750, 400, 200, 400, 2000 } },
    { "Italy", { 500, 500, 1000, 4000, 1000, 4000 } },
    { "Japan", { 500, 500, 1000, 2000, 1000, 2000 } },
    { "New Zealand", { 500, 500, 400, 200, 400, 2000 } },
    { "South Africa", { 250, 250, 400, 200, 400, 2000 } },
    { "Spain", { 200, 200, 1500, 3000, 1500, 3000 } },
    { "United Kingdom", { 375, 375, 400, 200, 400, 2000 } },
    { "United States", { 500, 500, 2000, 4000, 2000, 4000 } },
};
static const char *tone_names[6] = { "BusyOnTime", "BusyOffTime", "RingOnTime1",
                                     "RingOffTime1", "RingOnTime2", "RingOffTime2" };
#define COUNT(a) ((int)(sizeof(a) / sizeof((a)[0])))

static const struct { const char *name; int32_t value; } constants[] = {
    { "E2_SIZE", E2_SIZE }, { "CHANNEL_NUMBER", CHANNEL_NUMBER },
    { "SCANTABLESLOTS", SCANTABLESLOTS }, { "BARRED_PREFIX_NUMBER", PREFIX_NUMBER },
    { "TOLLFREE_PREFIX_NUMBER", PREFIX_NUMBER }, { "STD_PREFIX_NUMBER", PREFIX_NUMBER },
    { "PRESET_NUMBER", PRESET_NUMBER }, { "PRESET_NUMBER_BYTES", PRESET_NUMBER_BYTES },
    { "ACCESS_NUMBER", ACCESS_NUMBER }, { "ACCESS_ENTRY_SIZE", ACCESS_ENTRY_SIZE },
    { "SECURE_ID_NUMBER", SECURE_ID_NUMBER }, { "SECURE_ID_ENTRY_SIZE", SECURE_ID_ENTRY_SIZE },
    { "ALE_ID_NUMBER", ALE_ID_NUMBER }, { "COUNTRY_TONE_COUNT", COUNT(tones) },
    { "BILLING_COUNT_SIZE", BILLING_COUNT_SIZE }, { "BILLING_ENTRY_SIZE", BILLING_ENTRY_SIZE },
    { "BILLING_ENTRY_NUMBER", BILLING_ENTRY_NUMBER },
};

static uint8_t e2[E2_SIZE], access_img[ACCESS_NUMBER * ACCESS_ENTRY_SIZE],
    secure_img[SECURE_ID_NUMBER * SECURE_ID_ENTRY_SIZE],
    bill_img[BILLING_ENTRY_NUMBER * BILLING_ENTRY_SIZE];
static uint8_t pins_rec[PINS_SIZE], status_rec[STATUS_SIZE], settings_rec[SETTINGS_SIZE],
    channel_rec[CHANNEL_SIZE], scan_rec[SCAN_SIZE], preset_rec[PRESET_NUMBER_BYTES],
    access_rec[ACCESS_ENTRY_SIZE], secure_rec[SECURE_ID_ENTRY_SIZE], bill_rec[BILLING_ENTRY_SIZE];
static int bill_entries, bill_selected;

static uint8_t *record(int block)
{
    switch (block) {
    case B_PINS: return pins_rec;
    case B_STATUS: return status_rec;
    case B_SETTINGS: return settings_rec;
    case B_CHANNEL: return channel_rec;
    case B_ACCESS: return access_rec;
    case B_SECURE: return secure_rec;
    default: return bill_selected ? bill_rec : NULL;
    }
}

static const Element *find(int block, const char *name, int index)
{
    int i;
    if (!name)
        return NULL;
    for (i = 0; i < COUNT(elements); i++)
        if (elements[i].block == block && strcmp(elements[i].name, name) == 0)
            return (index >= 0 && index < elements[i].count) ? &elements[i] : NULL;
    return NULL;
}

/* Reads a big-endian field of 1-4 bytes, zero-extended. */
static uint32_t get_be(const uint8_t *p, int size)
{
    uint32_t v = 0;
    while (size-- > 0)
        v = (v << 8) | *p++;
    return v;
}

static void put_be(uint8_t *p, int size, uint32_t v)
{
    while (size-- > 0) {
        p[size] = (uint8_t)v;
        v >>= 8;
    }
}

static int get_element(int block, const char *name, int index, void *target)
{
    const Element *e = find(block, name, index);
    uint8_t *rec = record(block);
    uint8_t *p;
    uint32_t v;
    if (!e || !rec || !target)
        return 0;
    p = rec + e->offset + index * e->size;
    if (e->kind == STR) {
        memcpy(target, p, e->size);
    } else if (e->kind == BYTE) {
        *(uint8_t *)target = *p;
    } else {
        v = get_be(p, e->size);
        memcpy(target, &v, 4);
    }
    return 1;
}

static int set_element(int block, const char *name, int index, const void *source)
{
    const Element *e = find(block, name, index);
    uint8_t *rec = record(block);
    uint8_t *p;
    int32_t v32;
    int64_t v64;
    int n;
    if (!e || !rec || !source)
        return 0;
    p = rec + e->offset + index * e->size;
    if (e->kind == STR) {
        for (n = 0; n < e->size && ((const uint8_t *)source)[n] != 0; n++)
            p[n] = ((const uint8_t *)source)[n];
        memset(p + n, 0, e->size - n);
    } else if (e->kind == BYTE) {
        *p = *(const uint8_t *)source;
    } else if (e->kind == LONG) {
        memcpy(&v64, source, 8);
        put_be(p, e->size, (uint32_t)v64);
    } else {
        memcpy(&v32, source, 4);
        put_be(p, e->size, (uint32_t)v32);
    }
    return 1;
}

/* E2 Memory Map */
void ReadE2MemoryMap(uint8_t *pTarget) { if (pTarget) memcpy(pTarget, e2, E2_SIZE); }
void WriteE2MemoryMap(const uint8_t *pSource) { if (pSource) memcpy(e2, pSource, E2_SIZE); }

int GetConstant(const char *pName, int32_t *Target)
{
    int i;
    for (i = 0; pName && Target && i < COUNT(constants); i++)
        if (strcmp(constants[i].name, pName) == 0) {
            *Target = constants[i].value;
            return 1;
        }
    return 0;
}

/* System Pins Block */
void ReadSystemPins(void) { memcpy(pins_rec, e2 + PINS_OFS, PINS_SIZE); }
void WriteSystemPins(void) { memcpy(e2 + PINS_OFS, pins_rec, PINS_SIZE); }
int GetSystemPinsElement(const char *pElement, void *Target)
{ return get_element(B_PINS, pElement, 0, Target); }
int SetSystemPinsElement(const char *pElement, const void *Source)
{ return set_element(B_PINS, pElement, 0, Source); }

/* System Status Block */
void WriteSystemStatus(void) { memcpy(e2 + STATUS_OFS, status_rec, STATUS_SIZE); }
int SetSystemStatusElement(const char *pElement, const int32_t *Source)
{ return set_element(B_STATUS, pElement, 0, Source); }

/* System Settings Block: array elements only through the Array functions, and vice versa. */
void ReadSystemSettings(void) { memcpy(settings_rec, e2 + SETTINGS_OFS, SETTINGS_SIZE); }
void WriteSystemSettings(void) { memcpy(e2 + SETTINGS_OFS, settings_rec, SETTINGS_SIZE); }
static int is_array(const char *name)
{
    const Element *e = find(B_SETTINGS, name, 0);
    return e && e->count > 1;
}
int GetSystemSettingsElement(const char *pElement, void *Target)
{ return !is_array(pElement) && get_element(B_SETTINGS, pElement, 0, Target); }
int SetSystemSettingsElement(const char *pElement, const void *Source)
{ return !is_array(pElement) && set_element(B_SETTINGS, pElement, 0, Source); }
int GetSystemSettingsArrayElement(const char *pElement, int32_t Index, void *Target)
{ return is_array(pElement) && get_element(B_SETTINGS, pElement, Index, Target); }
int SetSystemSettingsArrayElement(const char *pElement, int32_t Index, const void *Source)
{ return is_array(pElement) && set_element(B_SETTINGS, pElement, Index, Source); }

/* Channels Block */
void ReadChannel(int32_t Position)
{
    if (Position >= 0 && Position < CHANNEL_NUMBER)
        memcpy(channel_rec, e2 + CHANNEL_OFS + Position * CHANNEL_SIZE, CHANNEL_SIZE);
}
void WriteChannel(int32_t Position)
{
    if (Position >= 0 && Position < CHANNEL_NUMBER)
        memcpy(e2 + CHANNEL_OFS + Position * CHANNEL_SIZE, channel_rec, CHANNEL_SIZE);
}
int GetChannelElement(const char *pElement, int32_t *Target)
{ return get_element(B_CHANNEL, pElement, 0, Target); }
int SetChannelElement(const char *pElement, const int32_t *Source)
{ return set_element(B_CHANNEL, pElement, 0, Source); }

/* Scans Block */
void ReadScanTable(void) { memcpy(scan_rec, e2 + SCAN_OFS, SCAN_SIZE); }
void WriteScanTable(void) { memcpy(e2 + SCAN_OFS, scan_rec, SCAN_SIZE); }
int GetScanTableElement(int32_t Index, int32_t *Target)
{
    if (Index < 0 || Index >= SCANTABLESLOTS || !Target)
        return 0;
    *Target = (int32_t)get_be(scan_rec + Index * 4, 4);
    return 1;
}
int SetScanTableElement(int32_t Index, const int32_t *Source)
{
    if (Index < 0 || Index >= SCANTABLESLOTS || !Source)
        return 0;
    put_be(scan_rec + Index * 4, 4, (uint32_t)*Source);
    return 1;
}

/* Presets Block */
void ReadPresetNumber(int32_t Slot)
{
    if (Slot >= 0 && Slot < PRESET_NUMBER)
        memcpy(preset_rec, e2 + PRESET_OFS + Slot * PRESET_NUMBER_BYTES, PRESET_NUMBER_BYTES);
}
void WritePresetNumber(int32_t Slot)
{
    if (Slot >= 0 && Slot < PRESET_NUMBER)
        memcpy(e2 + PRESET_OFS + Slot * PRESET_NUMBER_BYTES, preset_rec, PRESET_NUMBER_BYTES);
}
int GetPresetNumber(uint8_t *Target)
{
    if (!Target)
        return 0;
    memcpy(Target, preset_rec, PRESET_NUMBER_BYTES);
    return 1;
}
int SetPresetNumber(const uint8_t *Source)
{
    int n;
    if (!Source)
        return 0;
    for (n = 0; n < PRESET_NUMBER_BYTES && Source[n] != 0; n++)
        preset_rec[n] = Source[n];
    memset(preset_rec + n, 0, PRESET_NUMBER_BYTES - n);
    return 1;
}

/* Access Block */
void ReadAccessMemoryMap(uint8_t *pTarget) { if (pTarget) memcpy(pTarget, access_img, sizeof access_img); }
void WriteAccessMemoryMap(const uint8_t *pSource) { if (pSource) memcpy(access_img, pSource, sizeof access_img); }
void ReadAccess(int32_t Slot)
{
    if (Slot >= 0 && Slot < ACCESS_NUMBER)
        memcpy(access_rec, access_img + Slot * ACCESS_ENTRY_SIZE, ACCESS_ENTRY_SIZE);
}
void WriteAccess(int32_t Slot)
{
    if (Slot >= 0 && Slot < ACCESS_NUMBER)
        memcpy(access_img + Slot * ACCESS_ENTRY_SIZE, access_rec, ACCESS_ENTRY_SIZE);
}
int GetAccessElement(const char *pElement, int32_t *Target)
{ return get_element(B_ACCESS, pElement, 0, Target); }
int SetAccessElement(const char *pElement, const int32_t *Source)
{ return set_element(B_ACCESS, pElement, 0, Source); }

/* Secure Key Block */
void ReadSecureKeyMemoryMap(uint8_t *pTarget) { if (pTarget) memcpy(pTarget, secure_img, sizeof secure_img); }
void WriteSecureKeyMemoryMap(const uint8_t *pSource) { if (pSource) memcpy(secure_img, pSource, sizeof secure_img); }
void ReadSecureKey(int32_t Slot)
{
    if (Slot >= 0 && Slot < SECURE_ID_NUMBER)
        memcpy(secure_rec, secure_img + Slot * SECURE_ID_ENTRY_SIZE, SECURE_ID_ENTRY_SIZE);
}
void WriteSecureKey(int32_t Slot)
{
    if (Slot >= 0 && Slot < SECURE_ID_NUMBER)
        memcpy(secure_img + Slot * SECURE_ID_ENTRY_SIZE, secure_rec, SECURE_ID_ENTRY_SIZE);
}
int GetSecureKeyElement(const char *pElement, int32_t *Target)
{ return get_element(B_SECURE, pElement, 0, Target); }
int SetSecureKeyElement(const char *pElement, const int32_t *Source)
{ return set_element(B_SECURE, pElement, 0, Source); }

/* Billing Block: whole entries only; a slot past the loaded calls makes every Get fail. */
void WriteBillingMemoryMap(const uint8_t *pSource, int32_t Size)
{
    if (!pSource || Size < 0)
        Size = 0;
    if (Size > (int32_t)sizeof bill_img)
        Size = sizeof bill_img;
    bill_entries = Size / BILLING_ENTRY_SIZE;
    if (bill_entries > 0)
        memcpy(bill_img, pSource, bill_entries * BILLING_ENTRY_SIZE);
    bill_selected = 0;
}
void ReadBillingEntry(int32_t Slot)
{
    bill_selected = Slot >= 0 && Slot < bill_entries;
    if (bill_selected)
        memcpy(bill_rec, bill_img + Slot * BILLING_ENTRY_SIZE, BILLING_ENTRY_SIZE);
}
int GetBillingEntryElement(const char *pElement, void *Target)
{ return get_element(B_BILL, pElement, 0, Target); }
int GetBillingEntryTimeElement(const char *pElement, int32_t *Target)
{ return get_element(B_BILLTIME, pElement, 0, Target); }

/* Country tones */
int GetCountryToneLabelLength(int32_t Index, int32_t *Target)
{
    if (Index < 0 || Index >= COUNT(tones) || !Target)
        return 0;
    *Target = (int32_t)strlen(tones[Index].label) + 1;
    return 1;
}
int GetCountryToneElement(int32_t Index, const char *pElement, void *Target)
{
    int i;
    if (Index < 0 || Index >= COUNT(tones) || !pElement || !Target)
        return 0;
    if (strcmp(pElement, "Label") == 0) {
        memcpy(Target, tones[Index].label, strlen(tones[Index].label) + 1);
        return 1;
    }
    for (i = 0; i < 6; i++)
        if (strcmp(pElement, tone_names[i]) == 0) {
            memcpy(Target, &tones[Index].t[i], 4);
            return 1;
        }
    return 0;
}
