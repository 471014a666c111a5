/* Stand-in for MLBert_API.dll, the driver of a 4-lane BERT board, which can't be had here.
 * Built by the build (NativeStub in fenriNo/fenriNo.csproj) as libMLBert_API.dll.so, the name
 * Mono probes for [DllImport("MLBert_API.dll")]. Only the entry points that fenriNo's program calls.
 * The board: it connects to an address of this machine, reports the board id set in the environment
 * variable MLBERT_BOARD_ID (default 4039), keeps every setting written to it, loads the clock file
 * "<saveConfig>/<line rate>.clk" (address,decimal lines of the Si5326 that makes its reference clock
 * from 156.25 MHz) at line-rate configuration, and computes lock, error counts, BER, bathtub and eye
 * from a dual-Dirac eye model of its settings.
 * Booleans are returned as 4-byte ints. */
#include <arpa/inet.h>
#include <math.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <sys/socket.h>
#include <sys/stat.h>
#include <time.h>
#include <unistd.h>

#define LANES 4
#define PHASES 128  /* phase steps per UI */
#define OFFSETS 256 /* vertical offset steps, 128 is the middle */
#define CLOCK_IN_MHZ 156.25

typedef struct {
    int txPattern, rxPattern, txInvert, rxInvert;
    double level;
    int pre, post, dfeOn, dfe, phase, offset, pmOn, pmRjOn;
    double skew, pmFreq, pmSj, pmRj, amRj;
    unsigned long long inserted;
} Lane;

typedef struct {
    int connected, saveBathtub, saveEye, realTime;
    unsigned berTimer;
    double lineRate, clockOut;
    char config[1024], bathtub[1024], eye[1024];
    struct timespec start;
    Lane lane[LANES];
} Board;

static Board boards[256];

static int laneOk(Board *b, int ch) { return b->connected && ch >= 0 && ch < LANES; }

static void copyPath(char *dst, const char *src)
{
    size_t n;
    snprintf(dst, 1024, "%s", src ? src : ".");
    for (n = 0; dst[n]; n++)
        if (dst[n] == '\\') dst[n] = '/';
    if (n && dst[n - 1] == '/') dst[n - 1] = 0;
}

static void makeDirs(char *path)
{
    char *p;
    for (p = path + 1; *p; p++)
        if (*p == '/') { *p = 0; mkdir(path, 0777); *p = '/'; }
    mkdir(path, 0777);
}

/* BER at a phase step and vertical offset step of a lane, from its settings. */
static double laneBER(Board *b, Lane *l, double phase, double offset)
{
    double sigma, dj, x, d, h, amp, y, dv, v, ber;
    /* The receiver locks only where the line rate is 16 or 40 times the reference clock (100 ppm). */
    double m = b->clockOut > 0 ? b->lineRate * 1000 / b->clockOut : 0;
    if (l->txPattern != l->rxPattern || l->txInvert != l->rxInvert || (fabs(m / 16 - 1) > 1e-4 && fabs(m / 40 - 1) > 1e-4))
        return 0.5;
    sigma = 0.01 + (l->pmRjOn ? l->pmRj / 200000.0 : 0);
    dj = 0.1 * (l->dfeOn ? 1 - l->dfe / 200.0 : 1) + (l->pmOn && l->pmFreq > 0 ? l->pmSj / 10000.0 : 0);
    x = fmod((phase - PHASES / 2) / PHASES - l->skew / 1000.0, 1.0);
    if (x > 0.5) x -= 1; else if (x < -0.5) x += 1;
    d = 0.5 - dj / 2 - fabs(x);
    h = 0.25 * erfc(d / (M_SQRT2 * sigma));
    amp = (1 - (l->pre + l->post) / 300.0) * fmin(1, fmax(0, d / 0.25));
    y = (offset - OFFSETS / 2) / 64.0;
    dv = amp - fabs(y);
    v = 0.25 * erfc(dv / (M_SQRT2 * (0.03 + l->amRj / 20000.0)));
    ber = h + v - h * v;
    return ber > 0.5 ? 0.5 : ber;
}

static double elapsed(Board *b)
{
    struct timespec now;
    clock_gettime(CLOCK_MONOTONIC, &now);
    return (now.tv_sec - b->start.tv_sec) + (now.tv_nsec - b->start.tv_nsec) / 1e9;
}

double APIGetAPIRev(void) { return 1.2; }

int APIConnect(unsigned char inst, const char *ip)
{
    struct sockaddr_in a;
    int s, ok;
    memset(&a, 0, sizeof a);
    a.sin_family = AF_INET;
    if (!ip || inet_pton(AF_INET, ip, &a.sin_addr) != 1) return 0;
    /* The board answers only on an address of this machine: binding to it tells. */
    s = socket(AF_INET, SOCK_DGRAM, 0);
    ok = s >= 0 && bind(s, (struct sockaddr *)&a, sizeof a) == 0;
    if (s >= 0) close(s);
    if (ok) {
        int i;
        memset(&boards[inst], 0, sizeof(Board));
        boards[inst].connected = 1;
        for (i = 0; i < LANES; i++) {
            boards[inst].lane[i].phase = PHASES / 2;
            boards[inst].lane[i].offset = OFFSETS / 2;
        }
        copyPath(boards[inst].config, ".");
    }
    return ok;
}

int APIReadBoardID(unsigned char inst)
{
    const char *id = getenv("MLBERT_BOARD_ID");
    if (!boards[inst].connected) return -1;
    return id && *id ? atoi(id) : 4039;
}

double APIReadFirmwareRevision(unsigned char inst) { return boards[inst].connected ? 3.14 : -1; }

int APIConfigureApplication(unsigned char inst, const char *saveConfig, const char *saveBathtub, const char *saveEye,
                            int saveBathtubEnable, int saveEyeEnable)
{
    Board *b = &boards[inst];
    if (!b->connected) return 0;
    copyPath(b->config, saveConfig);
    copyPath(b->bathtub, saveBathtub);
    copyPath(b->eye, saveEye);
    b->saveBathtub = saveBathtubEnable;
    b->saveEye = saveEyeEnable;
    return 1;
}

/* Loads the Si5326 registers of the clock file and sets the reference clock from its dividers. */
int APILineRateConfiguration(unsigned char inst, double lineRate, int clockSource)
{
    Board *b = &boards[inst];
    char path[1200];
    unsigned reg[256] = {0};
    int addr, value, n = 0;
    FILE *f;
    double n1, n2, n31;
    if (!b->connected) return 0;
    b->lineRate = lineRate;
    b->clockOut = 0;
    snprintf(path, sizeof path, "%s/%.15g.clk", b->config, lineRate);
    if (!(f = fopen(path, "r"))) return 0;
    while (fscanf(f, "%d,%d", &addr, &value) == 2)
        if (addr >= 0 && addr < 256) { reg[addr] = value; n++; }
    fclose(f);
    if (!n) return 0;
    n1 = ((reg[25] >> 5) + 4) * (double)((((reg[31] & 0xF) << 16) | (reg[32] << 8) | reg[33]) + 1);
    n2 = ((reg[40] >> 5) + 4) * (double)((((reg[40] & 0xF) << 16) | (reg[41] << 8) | reg[42]) + 1);
    n31 = (((reg[43] & 0x7) << 16) | (reg[44] << 8) | reg[45]) + 1;
    b->clockOut = CLOCK_IN_MHZ * n2 / (n1 * n31);
    return 1;
}

int APIReadCalibrationValues(unsigned char inst, double *values)
{
    int l, k;
    if (!boards[inst].connected || !values) return 0;
    /* Ten entries a lane; entry 2 is the output level (mV) below 20 Gb/s, entry 7 above. */
    for (l = 0; l < LANES; l++)
        for (k = 0; k < 10; k++)
            values[l * 10 + k] = k == 2 ? 650 - 5 * l : k == 7 ? 600 - 5 * l : 1.0;
    return 1;
}

int APISetPRBSPattern(unsigned char inst, int ch, int txPattern, int rxPattern, int txInvert, int rxInvert)
{
    Lane *l = &boards[inst].lane[ch & 3];
    if (!laneOk(&boards[inst], ch) || txPattern < 0 || txPattern > 5 || rxPattern < 0 || rxPattern > 5) return 0;
    l->txPattern = txPattern; l->rxPattern = rxPattern; l->txInvert = txInvert; l->rxInvert = rxInvert;
    return 1;
}

#define SETTER(NAME, TYPE, FIELD)                                   \
    int NAME(unsigned char inst, int ch, TYPE value)                \
    {                                                               \
        if (!laneOk(&boards[inst], ch)) return 0;                   \
        boards[inst].lane[ch].FIELD = value;                        \
        return 1;                                                   \
    }
SETTER(APIOutputLevel, double, level)
SETTER(APIPreEmphasis, int, pre)
SETTER(APIPostEmphasis, int, post)
SETTER(apiDFEEnable, int, dfeOn)
SETTER(APIDFESetValue, int, dfe)
SETTER(APIPhaseSkew, double, skew)
SETTER(APIPMEnable, int, pmOn)
SETTER(APISetPMFrequency, double, pmFreq)
SETTER(APIPMSJAmplitude, double, pmSj)
SETTER(APIPMRJEnable, int, pmRjOn)
SETTER(APIPMRJAmplitude, double, pmRj)
SETTER(APIAMRJAmplitude, double, amRj)

int APIErrorInserationMode(unsigned char inst, int ch, unsigned short count)
{
    if (!laneOk(&boards[inst], ch)) return 0;
    boards[inst].lane[ch].inserted += count;
    return 1;
}

double APITempRead(unsigned char inst, int index)
{
    Board *b = &boards[inst];
    double load = 0;
    int l;
    if (!b->connected || index < 0 || index > 1) return -273.15;
    for (l = 0; l < LANES; l++) load += b->lane[l].level;
    return 35 + 4 * index + load / 1000 + b->lineRate / 10;
}

int APIPRBSVerfication(unsigned char inst, int ch)
{
    Board *b = &boards[inst];
    if (!laneOk(b, ch)) return 0;
    return laneBER(b, &b->lane[ch], b->lane[ch].phase, b->lane[ch].offset) < 1e-3;
}

int APISetBERCounter(unsigned char inst, unsigned timeInMs)
{
    if (!boards[inst].connected) return 0;
    boards[inst].berTimer = timeInMs;
    return 1;
}

int APIChangeBERPhase(unsigned char inst, int ch, unsigned char phase, unsigned char offset)
{
    if (!laneOk(&boards[inst], ch)) return 0;
    boards[inst].lane[ch].phase = phase;
    boards[inst].lane[ch].offset = offset;
    return 1;
}

/* Errors a lane counts in the given number of bits at its sampling point. */
static double countErrors(Board *b, Lane *l, double bits)
{
    return floor(bits * laneBER(b, l, l->phase, l->offset));
}

int APIDoInstantBER(unsigned char inst, double *ber)
{
    Board *b = &boards[inst];
    double bits = b->lineRate * 1e9 * b->berTimer / 1000.0;
    int l;
    if (!b->connected || !ber) return 0;
    for (l = 0; l < LANES; l++)
        ber[l] = bits > 0 ? countErrors(b, &b->lane[l], bits) / bits : 0;
    return 1;
}

int APIRealTimeBEREnable(unsigned char inst, int enable)
{
    Board *b = &boards[inst];
    int l;
    if (!b->connected) return 0;
    b->realTime = enable != 0;
    if (b->realTime) {
        clock_gettime(CLOCK_MONOTONIC, &b->start);
        for (l = 0; l < LANES; l++) b->lane[l].inserted = 0;
    }
    return 1;
}

int APIReadRealTimeBER(unsigned char inst, unsigned long long *errors, unsigned *seconds)
{
    Board *b = &boards[inst];
    double t;
    int l;
    if (!b->connected || !b->realTime || !errors || !seconds) return 0;
    t = elapsed(b);
    for (l = 0; l < LANES; l++)
        errors[l] = b->lane[l].inserted + (unsigned long long)countErrors(b, &b->lane[l], b->lineRate * 1e9 * t);
    *seconds = (unsigned)t;
    return 1;
}

static FILE *saveFile(const char *folder, const char *kind, int ch)
{
    char dir[1024], path[1200];
    snprintf(dir, sizeof dir, "%s", folder);
    makeDirs(dir);
    snprintf(path, sizeof path, "%s/%s_ch%d.csv", folder, kind, ch);
    return fopen(path, "w");
}

/* BER against phase (UI) across one UI at the lane's vertical offset. */
int APIGetBathTub(unsigned char inst, int ch, double *x, double *ber)
{
    Board *b = &boards[inst];
    FILE *f = NULL;
    int i;
    if (!laneOk(b, ch) || !x || !ber) return 0;
    if (b->saveBathtub) f = saveFile(b->bathtub, "bathtub", ch);
    for (i = 0; i < PHASES; i++) {
        x[i] = (double)i / PHASES;
        ber[i] = laneBER(b, &b->lane[ch], i, b->lane[ch].offset);
        if (f) fprintf(f, "%g,%g\n", x[i], ber[i]);
    }
    if (f) fclose(f);
    return 1;
}

/* BER over the grid of OFFSETS rows by PHASES columns, row by row. */
int APIGetEye(unsigned char inst, int ch, double *x, double *y, double *ber)
{
    Board *b = &boards[inst];
    FILE *f = NULL;
    int r, c, k;
    if (!laneOk(b, ch) || !x || !y || !ber) return 0;
    if (b->saveEye) f = saveFile(b->eye, "eye", ch);
    for (r = 0; r < OFFSETS; r++)
        for (c = 0; c < PHASES; c++) {
            k = r * PHASES + c;
            x[k] = (double)c / PHASES;
            y[k] = (r - OFFSETS / 2) * b->lane[ch].level / (OFFSETS / 2) / 2;
            ber[k] = laneBER(b, &b->lane[ch], c, r);
            if (f) fprintf(f, "%g,%g,%g\n", x[k], y[k], ber[k]);
        }
    if (f) fclose(f);
    return 1;
}

/* Status ids in the order of fenriNo's MonitorEnum. */
int APIMonitor(unsigned char inst, unsigned char ch, unsigned char id, double *data)
{
    Board *b = &boards[inst];
    Lane *l = &b->lane[ch & 3];
    double v;
    if (!laneOk(b, ch) || !data) return 0;
    switch (id) {
    case 0: v = CLOCK_IN_MHZ; break;
    case 1: v = b->lineRate; break;
    case 2: v = b->clockOut; break;
    case 3: case 4: v = 1; break;
    case 5: v = l->txPattern; break;
    case 6: v = 0; break;
    case 7: v = l->txPattern < 5 ? pow(2, (int[]){7, 9, 15, 23, 31}[l->txPattern]) - 1 : 64; break;
    case 8: v = l->txInvert; break;
    case 9: v = l->level; break;
    case 10: v = l->rxPattern; break;
    case 11: v = l->rxInvert; break;
    case 12: v = l->rxPattern < 5 ? pow(2, (int[]){7, 9, 15, 23, 31}[l->rxPattern]) - 1 : 64; break;
    case 13: v = APIPRBSVerfication(inst, ch); break;
    case 14: v = l->pre; break;
    case 15: v = l->post; break;
    case 16: v = (double)l->inserted; break;
    case 17: v = l->dfeOn ? l->dfe : 0; break;
    case 18: v = b->berTimer; break;
    case 19: v = l->phase; break;
    case 20: v = l->offset; break;
    case 21: v = l->skew; break;
    case 22: v = l->pmFreq; break;
    case 23: v = l->pmSj; break;
    case 24: v = l->pmRj; break;
    case 25: v = l->amRj; break;
    default: return 0;
    }
    *data = v;
    return 1;
}
