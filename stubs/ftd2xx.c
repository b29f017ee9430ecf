/* Stand-in for FTDI's D2XX library (FTD2XX.DLL, built as libFTD2XX.DLL.so for
   Mono): one FT232R in synchronous bit-bang mode with a simulated PIC16F1xxx
   wired to it for ICSP (bit0 PGC, bit1 PGD out, bit2 VPP, bit3 PGD read back). */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

typedef uint32_t FT_STATUS;
typedef uint32_t DWORD;
typedef uint32_t ULONG;
typedef unsigned char UCHAR;
typedef void *FT_HANDLE;

enum { FT_OK, FT_INVALID_HANDLE, FT_DEVICE_NOT_FOUND, FT_DEVICE_NOT_OPENED };
enum { PGC = 1, PGD = 2, VPP = 4, PGDIN = 8 };
enum { RQ_SIZE = 1 << 20, MAX_LATCH = 64 };

/* ---- the PIC ---- */
static int inited;
static uint16_t prog[0x8000], cfg[32];
static uint8_t ee[256];
static struct { int eeprom; uint32_t addr; uint16_t data; } latch[MAX_LATCH];
static int nlatch;
static int inprog, driving, out;   /* programming mode, PIC drives PGD, its bit */
static int state, nbits, cmd;      /* 0: command bits, 1: load frame, 2: read frame */
static uint32_t pc, frame;
static uint16_t word;

static void pic_init(void)
{
    const char *s = getenv("FTD2XX_STUB_DEVICE_ID");
    for (int i = 0; i < 0x8000; i++) prog[i] = 0x3FFF;
    for (int i = 0; i < 32; i++) cfg[i] = 0x3FFF;
    memset(ee, 0xFF, sizeof ee);
    cfg[6] = s && *s ? (uint16_t)(strtoul(s, NULL, 16) & 0x3FFF) : 0x27A4;
    inited = 1;
}

static int cfg_writable(uint32_t a)
{
    return (a >= 0x8000 && a <= 0x8003) || a == 0x8007 || a == 0x8008;
}

static void add_latch(int eeprom, uint32_t addr, uint16_t data)
{
    int i;
    for (i = 0; i < nlatch; i++)
        if (latch[i].eeprom == eeprom && latch[i].addr == addr) break;
    if (i == MAX_LATCH) return;                     /* latches full: dropped */
    if (i == nlatch) nlatch++;
    latch[i].eeprom = eeprom; latch[i].addr = addr; latch[i].data = data;
}

static void program_latches(void)
{
    for (int i = 0; i < nlatch; i++) {
        uint32_t a = latch[i].addr;
        if (latch[i].eeprom) ee[a & 0xFF] = (uint8_t)latch[i].data;
        else if (a < 0x8000) prog[a] &= latch[i].data;
        else if (cfg_writable(a)) cfg[a & 0x1F] &= latch[i].data;
    }
    nlatch = 0;
}

static void run_command(void)
{
    switch (cmd) {
    case 0x00: case 0x02: case 0x03:
        state = 1; nbits = 0; frame = 0; return;
    case 0x04:
        word = pc < 0x8000 ? prog[pc] : cfg[pc & 0x1F];
        state = 2; nbits = 0; return;
    case 0x05:
        word = ee[pc & 0xFF];
        state = 2; nbits = 0; return;
    case 0x06: pc = (pc + 1) & 0xFFFF; break;
    case 0x16: pc = 0; break;
    case 0x08: case 0x18: program_latches(); break;
    case 0x09:
        for (int i = 0; i < 0x8000; i++) prog[i] = 0x3FFF;
        if (pc >= 0x8000)
            for (uint32_t a = 0x8000; a <= 0x8008; a++)
                if (cfg_writable(a)) cfg[a & 0x1F] = 0x3FFF;
        break;
    case 0x0B: memset(ee, 0xFF, sizeof ee); break;
    }
    state = 0; nbits = 0; cmd = 0;                  /* 0Ah and unknown: nothing */
}

static void clock_rise(void)
{
    if (state != 2) return;
    driving = 1;
    out = (nbits == 0 || nbits == 15) ? 0 : (word >> (nbits - 1)) & 1;
}

static void clock_fall(int pgd)
{
    if (state == 0) {
        cmd |= pgd << nbits;
        if (++nbits == 6) run_command();
    } else if (state == 1) {
        frame |= (uint32_t)pgd << nbits;
        if (++nbits == 16) {
            uint16_t d = (frame >> 1) & 0x3FFF;
            if (cmd == 0x00) pc = 0x8000;
            else if (cmd == 0x02) add_latch(0, pc, d);
            else add_latch(1, pc & 0xFF, d & 0xFF);
            state = 0; nbits = 0; cmd = 0;
        }
    } else if (++nbits == 16) {
        driving = 0; state = 0; nbits = 0; cmd = 0;
    }
}

/* Apply new output pins to the PIC. */
static void set_pins(int old, int v)
{
    if ((v & VPP) && !(old & VPP)) {
        inprog = 1; pc = 0; state = 0; nbits = 0; cmd = 0; nlatch = 0; driving = 0;
    } else if (!(v & VPP) && (old & VPP)) {
        inprog = 0; driving = 0;
    }
    if (!inprog) return;
    if ((v & PGC) && !(old & PGC)) clock_rise();
    else if (!(v & PGC) && (old & PGC)) clock_fall((v & PGD) ? 1 : 0);
}

/* ---- the FT232R ---- */
static struct { int open, mode, pins; } dev;
static UCHAR rq[RQ_SIZE];
static uint32_t rhead, rcount;

static int valid(FT_HANDLE h) { return h == (FT_HANDLE)&dev && dev.open; }

FT_STATUS FT_CreateDeviceInfoList(DWORD *numDevs)
{
    if (numDevs) *numDevs = 1;
    return FT_OK;
}

FT_STATUS FT_Open(int index, FT_HANDLE *h)
{
    if (index != 0) return FT_DEVICE_NOT_FOUND;
    if (dev.open) return FT_DEVICE_NOT_OPENED;
    if (!inited) pic_init();
    dev.open = 1; dev.mode = 0; rhead = rcount = 0;
    *h = (FT_HANDLE)&dev;
    return FT_OK;
}

FT_STATUS FT_Close(FT_HANDLE h)
{
    if (!valid(h)) return FT_INVALID_HANDLE;
    set_pins(dev.pins, 0);
    dev.pins = 0; dev.open = 0; dev.mode = 0; rhead = rcount = 0;
    return FT_OK;
}

FT_STATUS FT_ResetDevice(FT_HANDLE h)
{
    if (!valid(h)) return FT_INVALID_HANDLE;
    rhead = rcount = 0;
    return FT_OK;
}

FT_STATUS FT_SetBitMode(FT_HANDLE h, UCHAR mask, UCHAR mode)
{
    (void)mask;
    if (!valid(h)) return FT_INVALID_HANDLE;
    dev.mode = mode;
    return FT_OK;
}

FT_STATUS FT_SetBaudRate(FT_HANDLE h, ULONG baud)
{
    (void)baud;
    return valid(h) ? FT_OK : FT_INVALID_HANDLE;
}

FT_STATUS FT_Write(FT_HANDLE h, void *buf, DWORD n, DWORD *written)
{
    const UCHAR *p = buf;
    if (!valid(h)) return FT_INVALID_HANDLE;
    if (dev.mode == 0x04)
        for (DWORD i = 0; i < n; i++) {
            int lvl = driving ? out : (dev.pins & PGD) >> 1;
            int v = p[i] & (PGC | PGD | VPP);
            if (rcount < RQ_SIZE)
                rq[(rhead + rcount++) % RQ_SIZE] = (UCHAR)(dev.pins | (lvl ? PGDIN : 0));
            set_pins(dev.pins, v);
            dev.pins = v;
        }
    if (written) *written = n;
    return FT_OK;
}

FT_STATUS FT_Read(FT_HANDLE h, void *buf, DWORD n, DWORD *got)
{
    UCHAR *p = buf;
    DWORD k = 0;
    if (!valid(h)) return FT_INVALID_HANDLE;
    for (; k < n && rcount; k++, rcount--) {
        p[k] = rq[rhead];
        rhead = (rhead + 1) % RQ_SIZE;
    }
    if (got) *got = k;
    return FT_OK;
}

FT_STATUS FT_Purge(FT_HANDLE h, ULONG mask)
{
    if (!valid(h)) return FT_INVALID_HANDLE;
    if (mask & 1) rhead = rcount = 0;
    return FT_OK;
}

FT_STATUS FT_GetQueueStatus(FT_HANDLE h, DWORD *rxBytes)
{
    if (!valid(h)) return FT_INVALID_HANDLE;
    if (rxBytes) *rxBytes = rcount;
    return FT_OK;
}
