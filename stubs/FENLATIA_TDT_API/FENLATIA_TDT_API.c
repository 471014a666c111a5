/*
 * Stand-in for FENLATIA_TDT_API.dll, the driver of the TDR/TDT, DSO and BER instrument that
 * FENLATIAWrapper calls. No instrument is reachable here: this library plays one. It connects
 * only to an address of this machine (or "DEMO") and sends nothing on the network, keeps a register
 * file and the settings of every configure call per instance, and computes its measurements from
 * those settings and a fixed device under test: per channel a short line of 44..56 ohm between
 * 50 ohm ports, with a small skew between channels, seen through the instrument's rise time and
 * noise. Built by Directory.Build.targets (NativeStub) as libFENLATIA_TDT_API.so, the name Mono
 * probes for the DllImport "FENLATIA_TDT_API.dll".
 *
 * Conventions: bool parameters arrive as 4-byte ints, bool returns go back as one byte; the
 * "API*" calls take an instance 0..15, the "fenlatia_*" calls a handle from
 * fenlatia_createInstance. Register access: Read_Write 0 reads, 1 writes.
 */
#include <math.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <string.h>
#include <time.h>
#include <arpa/inet.h>
#include <ifaddrs.h>
#include <netinet/in.h>

#define EXPORT __attribute__((visibility("default")))
#define NINST 16
#define NCH 8          /* MAX_CHANNELS */
#define NTX 4          /* NUMTXCHANNELS */
#define MAXN 4096      /* most samples per channel */
#define NREG 0x1000
#define NIDX 8
#define CAPOUT 11      /* CAPTUREOUTPUTSIZE */
#define SPU 16         /* scope samples per unit interval */
#define DEMO_SERIAL 198306130531ULL

typedef unsigned char bool8;
typedef struct { double re, im; } cplx;

/* ---- layouts of the wrapper's structs ---- */
typedef struct { int boardID; int HWRev; bool8 IsUsingNewSiLab; double FWRev; } BoardInfo;
typedef struct { int Channels; bool8 TDR, TDT, DSO, BER; } FwOptions;
typedef struct {
    int PulseMode, SamplesCount, NumberOfChannels;
    double LineRate, SamplingFrequency;
    int VoltageAmplitude, Pattern, SignalCoding;
    uint64_t UserDefinedPattern;
    bool8 enableGrayMapping;
} FConfig;
typedef struct { int nPairs, frequencyResolution, smoothingWindow; } SparamConfig;
typedef struct { int input, type, nAvgs; int Offset[NCH]; int smoothingWindow; } ImpedanceParams;
typedef struct {
    int PulseMode; int ChannelsConfig[8]; int SamplesCount; bool8 IsTimeDomain; int ClockMode;
    double InputFrequency; int VoltageAmplitude; double LineRate, RateDivider;
    int PatternLength, NumberOfAverages, AveragingType, SignalCoding; double AttenuationDB;
    int SamplingFrequencyIndexInput, BandwidthSelect; int TxPattern[4];
    double SamplingFrequency, RateDelay, Otherdelay;
    int MainTap[4], PreEmphasis[4], PostEmphasis[4], OutputLevel[4], OuterEyeLevel[4], InnerEyeLevel[4];
    uint64_t UserDefinedPatternLow[4], UserDefinedPatternMid[4];
    uint16_t repetition1[4], repetition2[4];
    bool8 enable7Taps, enableGrayMapping, enableHost, preset; int presetIndex;
} ConfigurationParams;

/* ---- the measurement model shared by both schemes ---- */
typedef struct {
    int n;              /* samples per channel */
    double fs;          /* sampling frequency, Hz */
    double rise;        /* instrument 10-90 % rise time, s */
    double amplitude;   /* step amplitude */
    int mode;           /* 0 TDR, 1 TDT */
    uint64_t rng;
} Model;

static double rnd_uniform(uint64_t *s)
{
    *s ^= *s << 13; *s ^= *s >> 7; *s ^= *s << 17;
    return ((*s >> 11) + 0.5) / 9007199254740992.0;
}
static double rnd_gauss(uint64_t *s)
{
    double u = rnd_uniform(s), v = rnd_uniform(s);
    return sqrt(-2.0 * log(u)) * cos(2.0 * M_PI * v);
}
/* Gaussian edge with 10-90 % rise time tr, centred on t = 0. */
static double step(double t, double tr) { return 0.5 * erfc(-t / (tr / 2.563 * M_SQRT2)); }

static double line_z(int ch) { return 44.0 + 4.0 * (ch % 4); }

/* One noiseless sample of channel ch at sample index i; reference = no device (the thru). */
static double ideal(const Model *m, int ch, int i, int reference)
{
    double dt = 1.0 / m->fs, t = i * dt, a = m->amplitude / 2.0;
    double t0 = (0.1 * m->n + 3 * ch) * dt, td = 0.15 * m->n * dt;
    double rho = (line_z(ch) - 50.0) / (line_z(ch) + 50.0);
    double rt = sqrt(m->rise * m->rise + 9e-22); /* the line adds 30 ps */
    if (reference)
        return a * step(t - t0, m->rise);
    if (m->mode == 1)
        return a * (1 - rho * rho) * step(t - t0 - td, rt);
    return a * (step(t - t0, m->rise) + rho * step(t - t0 - 2 * td, m->rise)
                - rho * (1 - rho * rho) * step(t - t0 - 4 * td, rt));
}

/* Averages navg noisy acquisitions (both pulse polarities when posneg) into out. */
static void acquire(Model *m, int ch, int navg, int posneg, double *out)
{
    int k, i, shots = (navg < 1 ? 1 : navg) * (posneg ? 2 : 1);
    double sigma = 0.004 * m->amplitude;
    for (i = 0; i < m->n; i++) out[i] = 0;
    for (k = 0; k < shots; k++) {
        double sign = (posneg && (k & 1)) ? -1.0 : 1.0;
        for (i = 0; i < m->n; i++)
            out[i] += sign * (sign * ideal(m, ch, i, 0) + sigma * rnd_gauss(&m->rng));
    }
    for (i = 0; i < m->n; i++) out[i] /= shots;
}

static void smooth(double *y, int n, int w)
{
    double tmp[MAXN];
    int i, j;
    if (w <= 1) return;
    for (i = 0; i < n; i++) {
        int a = i - w / 2, b = a + w, c = 0;
        double s = 0;
        for (j = a < 0 ? 0 : a; j < b && j < n; j++, c++) s += y[j];
        tmp[i] = s / c;
    }
    memcpy(y, tmp, n * sizeof(double));
}

/* Spectrum at bin k of the derivative of y between samples g0..g1 (gating). */
static cplx dft_deriv(const double *y, int n, int g0, int g1, int k)
{
    cplx r = {0, 0};
    int i;
    for (i = g0 + 1; i <= g1 && i < n; i++) {
        double d = y[i] - y[i - 1], ph = -2.0 * M_PI * k * i / n;
        r.re += d * cos(ph); r.im += d * sin(ph);
    }
    return r;
}
static cplx cdiv(cplx a, cplx b)
{
    double d = b.re * b.re + b.im * b.im;
    cplx r = {0, 0};
    if (d > 0) { r.re = (a.re * b.re + a.im * b.im) / d; r.im = (a.im * b.re - a.re * b.im) / d; }
    return r;
}
static void csmooth(cplx *v, int n, int w)
{
    cplx tmp[MAXN];
    int i, j;
    if (w <= 1) return;
    for (i = 0; i < n; i++) {
        int a = i - w / 2, b = a + w, c = 0;
        cplx s = {0, 0};
        for (j = a < 0 ? 0 : a; j < b && j < n; j++, c++) { s.re += v[j].re; s.im += v[j].im; }
        tmp[i].re = s.re / c; tmp[i].im = s.im / c;
    }
    memcpy(v, tmp, n * sizeof(cplx));
}

/* S21 (TDT) or S11 (TDR) of measurement y against reference ref, npts bins. */
static void sparam(int mode, const double *y, const double *ref, int n, int g0, int g1, int npts, cplx *out)
{
    int k;
    for (k = 0; k < npts; k++) {
        cplx m = dft_deriv(y, n, g0, g1, k), r = dft_deriv(ref, n, 0, n - 1, k);
        if (mode == 0) { m.re -= r.re; m.im -= r.im; }
        out[k] = cdiv(m, r);
    }
}

/* An address of this machine, checked without sending anything. */
static int local_address(const char *a)
{
    struct in_addr v4; struct in6_addr v6;
    struct ifaddrs *list, *p;
    int found = 0;
    if (!a) return 0;
    if (!strcmp(a, "localhost")) return 1;
    if (inet_pton(AF_INET, a, &v4) == 1) {
        if ((ntohl(v4.s_addr) >> 24) == 127) return 1;
    } else if (inet_pton(AF_INET6, a, &v6) == 1) {
        if (IN6_IS_ADDR_LOOPBACK(&v6)) return 1;
    } else
        return 0;
    if (getifaddrs(&list) != 0) return 0;
    for (p = list; p && !found; p = p->ifa_next) {
        if (!p->ifa_addr) continue;
        if (p->ifa_addr->sa_family == AF_INET)
            found = !memcmp(&((struct sockaddr_in *)p->ifa_addr)->sin_addr, &v4, sizeof v4);
        else if (p->ifa_addr->sa_family == AF_INET6)
            found = !memcmp(&((struct sockaddr_in6 *)p->ifa_addr)->sin6_addr, &v6, sizeof v6);
    }
    freeifaddrs(list);
    return found;
}
static int connmode(const char *a)
{
    if (a && !strcmp(a, "DEMO")) return 2;
    return local_address(a) ? 1 : 0;
}

static double now_s(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec + ts.tv_nsec * 1e-9;
}

static double median(const double *v, int a, int b)
{
    double w[1024];
    int n = 0, i, j;
    for (i = a; i < b && n < 1024; i++) {
        double x = v[i];
        for (j = n++; j > 0 && w[j - 1] > x; j--) w[j] = w[j - 1];
        w[j] = x;
    }
    return (n & 1) ? w[n / 2] : 0.5 * (w[n / 2 - 1] + w[n / 2]);
}

/* =============================== API* instances =============================== */

enum { R_FW = 0x09, R_MODEL = 0x0C, R_SERIAL = 0x0D, R_TEMP = 0x10, R_BOARD_ID = 0x14, R_OPTIONS = 0x1E,
       R_EE_ADDR = 0x0A, R_EE_DATA = 0x0B, R_DC_ADDR = 32, R_DC_DATA = 33, R_CLOCK_STATUS = 0x108, R_FPGA = 0x120, R_CAL = 0x200 };

typedef struct {
    int connected, coherent, demo, dso, clock_set, configured, measured, have_ref, preset_ok;
    char ip[64];
    uint16_t reg[NIDX][NREG];
    uint16_t dc[65536], ee[256];                /* daughter card; board EEPROM, blank 0xFF */
    Model m;
    int chan[NCH], tx_on[NCH], gate0[NCH], gate1[NCH], avg_type, navg, posneg, clock_mode, prbs;
    int taps[NCH][7], presets[16], npresets;
    double line_rate, clk_in;
    uint64_t ud_msb[NCH], ud_lsb[NCH];
    ConfigurationParams params;
    double meas[NCH][MAXN], ref[NCH][MAXN];
} Inst;

static Inst inst[NINST];

static Inst *get(int i) { return (i >= 0 && i < NINST && inst[i].connected) ? &inst[i] : NULL; }

static void time_results(const Model *m, double *tb, int *tr, double *fb, int *fr)
{
    if (tb) *tb = 1.0 / m->fs;
    if (tr) *tr = m->n;
    if (fb) *fb = m->fs / m->n;
    if (fr) *fr = m->n / 2;
}

EXPORT bool8 APIConnect(unsigned char i, const char *ip, int coherent)
{
    Inst *s;
    int mode = connmode(ip), c;
    if (i >= NINST || !mode) return 0;
    s = &inst[i];
    memset(s, 0, sizeof *s);
    s->connected = 1; s->coherent = coherent; s->demo = mode == 2;
    snprintf(s->ip, sizeof s->ip, "%s", ip);
    s->reg[0][R_BOARD_ID] = (40 << 8) | 16;     /* old numbering: 40*100 + 16 = 4016 */
    s->reg[0][R_MODEL] = 3;
    s->reg[0][R_FW] = 23;                       /* firmware 2.3 */
    s->reg[0][R_SERIAL] = 0x1000 + i;
    s->reg[0][R_OPTIONS] = 0x0F;                /* TDR, TDT, DSO, BER */
    s->reg[0][R_FPGA] = 0x0203;
    memset(s->ee, 0xFF, sizeof s->ee);
    for (c = 0; c < NCH; c++) {
        s->reg[0][R_CAL + 2 * c] = 10000 - 37 * c;          /* gain, 1e-4 */
        s->reg[0][R_CAL + 2 * c + 1] = (uint16_t)(3 * c);   /* offset, mV */
        s->gate1[c] = MAXN - 1;
        s->taps[c][3] = 1;
    }
    s->m.n = 1024; s->m.fs = 200e9; s->m.rise = 0.35 / 25e9; s->m.amplitude = 0.25;
    s->m.rng = 0x9E3779B97F4A7C15ULL ^ (i + 1);
    s->navg = 1;
    return 1;
}

EXPORT bool8 APIDisconnect(unsigned char i)
{
    Inst *s = get(i);
    if (!s) return 0;
    s->connected = 0;
    return 1;
}

EXPORT int APIDetectConnectivity(unsigned char i, const char *address)
{
    return i < NINST ? connmode(address) : 0;
}

EXPORT int APIReadSerialNumber(unsigned char i, uint64_t *sn)
{
    Inst *s = get(i);
    if (!s) return -1;
    *sn = s->demo ? DEMO_SERIAL : 0x40160000ULL + s->reg[0][R_SERIAL];
    return 0;
}

EXPORT bool8 APIAccessBoardRegister(unsigned short i, unsigned short rw, unsigned short index,
                                    unsigned short reg, unsigned short *data)
{
    Inst *s = get(i);
    int c, on = 0;
    if (!s || index >= NIDX || reg >= NREG || rw > 1) return 0;
    if (reg == R_DC_DATA) {
        if (rw) s->dc[s->reg[0][R_DC_ADDR]] = *data; else *data = s->dc[s->reg[0][R_DC_ADDR]];
        return 1;
    }
    if (reg == R_EE_DATA) {
        uint16_t *word = &s->ee[s->reg[index][R_EE_ADDR] & 0xFF];
        if (rw) *word = *data; else *data = *word & 0xFF;
        return 1;
    }
    if (rw) { s->reg[index][reg] = *data; return 1; }
    if (reg == R_TEMP) {            /* sensor = index; warms with every enabled transmitter */
        for (c = 0; c < NCH; c++) on += s->tx_on[c];
        *data = (uint16_t)(38 + 2 * index + on + (s->dso ? 3 : 0));
    } else if (reg == R_CLOCK_STATUS)
        *data = (uint16_t)(s->clock_set ? 0 : 1);   /* bit 0: loss of lock */
    else
        *data = s->reg[index][reg];
    return 1;
}

EXPORT bool8 APIGetBoardInfo(unsigned char i, BoardInfo *info)
{
    Inst *s = get(i);
    uint16_t id;
    if (!s) return 0;
    id = s->reg[0][R_BOARD_ID];
    info->IsUsingNewSiLab = id < 10000;
    info->boardID = id < 10000 ? id : (id >> 8) * 100 + (id & 0xff);
    info->HWRev = s->reg[0][R_MODEL];
    info->FWRev = s->reg[0][R_FW] / 10.0;
    return 1;
}

EXPORT bool8 APIReadFwOptions(unsigned char i, FwOptions *o)
{
    Inst *s = get(i);
    uint16_t v;
    if (!s) return 0;
    v = s->reg[0][R_OPTIONS];
    o->Channels = NCH; o->TDR = v & 1; o->TDT = (v >> 1) & 1; o->DSO = (v >> 2) & 1; o->BER = (v >> 3) & 1;
    return 1;
}

EXPORT int APIGetFPGARev(unsigned char i)
{
    Inst *s = get(i);
    return s ? s->reg[0][R_FPGA] : -1;
}

EXPORT bool8 APIReadScopeCalibration(unsigned char i, const char *ip, int ch, double lineRate, double *A, double *B)
{
    Inst *s = get(i);
    if (!s || !ip || strcmp(ip, s->ip) || ch < 0 || ch >= NCH || lineRate <= 0) return 0;
    /* the gain falls slightly with the line rate (0.1 % per 10 Gb/s) */
    *A = s->reg[0][R_CAL + 2 * ch] / 10000.0 * (1 - 1e-13 * lineRate);
    *B = (int16_t)s->reg[0][R_CAL + 2 * ch + 1] / 1000.0;
    return 1;
}

EXPORT bool8 APIReadPorrimaAmplitudeCalibration(unsigned char i, double *values)
{
    Inst *s = get(i);
    int c;
    if (!s || !values) return 0;
    for (c = 0; c < NCH; c++) values[c] = s->reg[0][R_CAL + 2 * c] / 10000.0;
    return 1;
}

static int set_channels(Inst *s, const int *cfg, int n)
{
    int c, any = 0;
    if (!cfg || n <= 0 || n > NCH) return 0;
    for (c = 0; c < NCH; c++) { s->chan[c] = c < n && cfg[c] != 0; any |= s->chan[c]; }
    return any;
}

EXPORT bool8 APIConfigureTDR(unsigned char i, int pulseMode, int *cfg, int ncfg, int avgType, int navg,
                             int posneg, double lpf, double amplitude, double *timeBase, int *timeRes,
                             double *freqBase, int *freqRes, int force, int timeDomain, int clockMode)
{
    Inst *s = get(i);
    if (!s || pulseMode < 0 || pulseMode > 1 || amplitude <= 0 || navg < 1) return 0;
    if (!set_channels(s, cfg, ncfg)) return 0;
    s->m.mode = pulseMode; s->m.amplitude = amplitude;
    s->m.rise = 0.35 / (lpf > 0 ? lpf : 25e9);
    s->avg_type = avgType; s->navg = navg; s->posneg = posneg; s->clock_mode = clockMode;
    s->configured = 1; s->measured = 0; s->dso = 0;
    time_results(&s->m, timeBase, timeRes, freqBase, freqRes);
    return 1;
}

EXPORT bool8 APILineRateAndClockConfiguration(unsigned char i, int pulseMode, int *cfg, int ncfg, double amplitude,
                                              double *timeBase, int *timeRes, double *freqBase, int *freqRes,
                                              int force, int timeDomain, int clockMode, double lineRate,
                                              int prbs, double clkIn)
{
    Inst *s = get(i);
    if (!s || lineRate <= 0 || prbs < 0 || prbs > 5 || (clockMode == 1 && clkIn <= 0)) return 0;
    if (!set_channels(s, cfg, ncfg)) return 0;
    s->m.mode = pulseMode; if (amplitude > 0) s->m.amplitude = amplitude;
    s->line_rate = lineRate; s->prbs = prbs; s->clock_mode = clockMode; s->clk_in = clkIn;
    s->clock_set = 1;
    time_results(&s->m, timeBase, timeRes, freqBase, freqRes);
    return 1;
}

EXPORT bool8 APIConfigureTxPattern(unsigned char i, int *cfg, int ncfg, uint64_t msb, uint64_t lsb)
{
    Inst *s = get(i);
    int c;
    if (!s || !cfg || ncfg <= 0 || ncfg > NCH) return 0;
    for (c = 0; c < ncfg; c++)
        if (cfg[c]) { s->ud_msb[c] = msb; s->ud_lsb[c] = lsb; }
    return 1;
}

static bool8 apply_params(Inst *s, const ConfigurationParams *p, int whole, double *results)
{
    int c;
    if (p->LineRate <= 0 || p->RateDivider <= 0 || (p->SamplesCount != 0 && (p->SamplesCount < 16 || p->SamplesCount > MAXN)))
        return 0;
    if (whole && !set_channels(s, p->ChannelsConfig, NCH)) return 0;
    s->params = *p;
    s->line_rate = p->LineRate / p->RateDivider;
    s->clock_mode = p->ClockMode; s->clk_in = p->InputFrequency; s->clock_set = 1;
    if (p->SamplesCount) s->m.n = p->SamplesCount;
    if (!isnan(p->SamplingFrequency) && p->SamplingFrequency > 0) s->m.fs = p->SamplingFrequency;
    for (c = 0; c < NTX; c++) {
        s->ud_lsb[c] = p->UserDefinedPatternLow[c]; s->ud_msb[c] = p->UserDefinedPatternMid[c];
        s->taps[c][2] = -p->PreEmphasis[c]; s->taps[c][3] = p->MainTap[c]; s->taps[c][4] = -p->PostEmphasis[c];
    }
    if (whole) {
        s->m.mode = p->PulseMode; s->m.amplitude = p->VoltageAmplitude / 1000.0;
        s->avg_type = p->AveragingType; s->navg = p->NumberOfAverages < 1 ? 1 : p->NumberOfAverages;
        s->configured = 1; s->measured = 0;
    }
    if (results) {
        int tr, fr;
        time_results(&s->m, &results[0], &tr, &results[2], &fr);
        results[1] = tr; results[3] = fr;
    }
    return 1;
}

EXPORT bool8 APIConfigure(unsigned char i, ConfigurationParams p, double *results)
{
    Inst *s = get(i);
    return s ? apply_params(s, &p, 1, results) : 0;
}

EXPORT bool8 APIConfigureLineRateAndClock(unsigned char i, ConfigurationParams p, double *results)
{
    Inst *s = get(i);
    return s ? apply_params(s, &p, 0, results) : 0;
}

EXPORT void APISetAmountAndTypeOfAveraging(unsigned char i, int type, int n)
{
    Inst *s = get(i);
    if (s && n >= 1) { s->avg_type = type; s->navg = type ? n : 1; }
}

EXPORT bool8 APIEnableTx(unsigned char i, int *cfg, int ncfg, int enable)
{
    Inst *s = get(i);
    int c;
    if (!s || !cfg || ncfg <= 0 || ncfg > NCH) return 0;
    for (c = 0; c < ncfg; c++) if (cfg[c]) s->tx_on[c] = enable != 0;
    return 1;
}

EXPORT bool8 APISetTx7Taps(unsigned char i, int *ch, int n, int *taps)
{
    Inst *s = get(i);
    int k, j;
    if (!s || !ch || !taps) return 0;
    for (k = 0; k < n; k++) if (ch[k] < 0 || ch[k] >= NCH) return 0;
    for (k = 0; k < n; k++) for (j = 0; j < 7; j++) s->taps[ch[k]][j] = taps[7 * k + j];
    return 1;
}

/* Binary settings file: little-endian pairs of 16-bit register address and value. */
EXPORT bool8 APIInitializeInstance(unsigned char i, const char *path)
{
    Inst *s = get(i);
    FILE *f;
    unsigned char b[4];
    int n = 0;
    if (!s || !path || !(f = fopen(path, "rb"))) return 0;
    while (fread(b, 1, 4, f) == 4) {
        unsigned reg = b[0] | (b[1] << 8);
        if (reg < NREG) { s->reg[0][reg] = (uint16_t)(b[2] | (b[3] << 8)); n++; }
    }
    fclose(f);
    return n > 0;
}

EXPORT bool8 APIInitializePresets(unsigned char i, int *idx, int n)
{
    Inst *s = get(i);
    int k;
    if (!s) return 0;
    s->preset_ok = idx && n > 0 && n <= 16;
    for (k = 0; s->preset_ok && k < n; k++) s->preset_ok = idx[k] >= 0 && idx[k] < 16;
    s->npresets = s->preset_ok ? n : 0;
    if (s->preset_ok) memcpy(s->presets, idx, n * sizeof(int));
    return (bool8)s->preset_ok;
}

EXPORT bool8 APIGetPresetSate(unsigned char i)
{
    Inst *s = get(i);
    return s ? (bool8)s->preset_ok : 0;
}

EXPORT bool8 APISetBoardInDSOMode(unsigned char i)
{
    Inst *s = get(i);
    if (!s || !(s->reg[0][R_OPTIONS] & 4)) return 0;
    s->dso = 1; s->configured = 0; s->measured = 0;
    return 1;
}

/* Subtracts a calibration file (whitespace separated values, one per sample) from y. */
static int apply_calibration(const char *path, double *y, int n)
{
    FILE *f = fopen(path, "r");
    double v;
    int k = 0;
    if (!f) return 0;
    while (k < n && fscanf(f, "%lf", &v) == 1) y[k++] -= v;
    fclose(f);
    return 1;
}

EXPORT bool8 APIGetMeasurementData(unsigned char i, char **paths, int npaths, int smoothing)
{
    Inst *s = get(i);
    int c;
    if (!s || !s->configured) return 0;
    for (c = 0; c < NCH; c++) {
        if (!s->chan[c]) continue;
        acquire(&s->m, c, s->avg_type ? s->navg : 1, s->posneg, s->meas[c]);
        if (c < npaths && paths && paths[c] && paths[c][0] && !apply_calibration(paths[c], s->meas[c], s->m.n))
            return 0;
        smooth(s->meas[c], s->m.n, smoothing);
    }
    s->measured = 1;
    return 1;
}

EXPORT int APIReadTDRValues(unsigned char i, double *y, int size, int *retSize)
{
    Inst *s = get(i);
    int c, n;
    if (!s || !s->measured || size <= 0) return -1;
    n = size < s->m.n ? size : s->m.n;
    for (c = 0; c < NCH; c++) {
        retSize[c] = s->chan[c] ? n : 0;
        if (s->chan[c]) memcpy(y + (size_t)c * size, s->meas[c], n * sizeof(double));
    }
    return n;
}

EXPORT int APIReadTDRChannel(unsigned char i, double *y, int ch, int size)
{
    Inst *s = get(i);
    int n;
    if (!s || !s->measured || ch < 0 || ch >= NCH || !s->chan[ch] || size <= 0) return -1;
    n = size < s->m.n ? size : s->m.n;
    memcpy(y, s->meas[ch], n * sizeof(double));
    return n;
}

EXPORT bool8 APIGetTimeBase(unsigned char i, double *tb)
{
    Inst *s = get(i);
    if (!s || !s->configured) return 0;
    *tb = 1.0 / s->m.fs;
    return 1;
}

EXPORT bool8 APIGetSamplingFrequency(unsigned char i, double *fs)
{
    Inst *s = get(i);
    if (!s || !s->configured) return 0;
    *fs = s->m.fs;
    return 1;
}

EXPORT bool8 APISetGatingBoundaries(unsigned char i, int ch, int a, int b)
{
    Inst *s = get(i);
    if (!s || ch < 0 || ch >= NCH || a < 0 || b <= a || b >= s->m.n) return 0;
    s->gate0[ch] = a; s->gate1[ch] = b;
    return 1;
}

EXPORT bool8 APIGetGatingBoundaries(unsigned char i, int ch, int *a, int *b)
{
    Inst *s = get(i);
    if (!s || ch < 0 || ch >= NCH) return 0;
    *a = s->gate0[ch];
    *b = s->gate1[ch] < s->m.n ? s->gate1[ch] : s->m.n - 1;
    return 1;
}

/* Acquires the thru reference of every enabled channel, keeps it and hands it back (row = channel). */
EXPORT int APISetSparameterReference(unsigned char i, double *y, int size)
{
    Inst *s = get(i);
    int c, k, n;
    if (!s || !s->configured || size <= 0) return 0;
    n = size < s->m.n ? size : s->m.n;
    for (c = 0; c < NCH; c++) {
        if (!s->chan[c]) continue;
        for (k = 0; k < s->m.n; k++) s->ref[c][k] = ideal(&s->m, c, k, 1);
        memcpy(y + (size_t)c * size, s->ref[c], n * sizeof(double));
    }
    s->have_ref = 1;
    return n;
}

/* yRef rows are channels (MAX_CHANNELS rows of refSize); output rows are channels too. */
EXPORT int APICalculateSParameters(unsigned char i, int *chIdx, int nIdx, double *yRef, int refSize, int smoothing,
                                   double *freq, cplx *out, int freqRes)
{
    Inst *s = get(i);
    double ref[MAXN];
    int k, c, n, npts;
    if (!s || !s->measured || !chIdx || !yRef) return 0;
    n = refSize < s->m.n ? refSize : s->m.n;
    npts = n / 2 < freqRes ? n / 2 : freqRes;
    if (!freq) return npts;
    for (k = 0; k < npts; k++) freq[k] = k * s->m.fs / n;
    for (k = 0; k < nIdx; k++) {
        c = chIdx[k];
        if (c < 0 || c >= NCH || !s->chan[c]) return 0;
        memcpy(ref, yRef + (size_t)c * refSize, n * sizeof(double));
        sparam(s->m.mode, s->meas[c], ref, n, s->gate0[c], s->gate1[c], npts, out + (size_t)c * freqRes);
        csmooth(out + (size_t)c * freqRes, npts, smoothing);
    }
    return npts;
}

static double interp(const double *x, const double *y, int n, double v)
{
    int k;
    if (n <= 0) return 0;
    if (v <= x[0]) return y[0];
    for (k = 1; k < n; k++)
        if (v <= x[k]) return y[k - 1] + (y[k] - y[k - 1]) * (v - x[k - 1]) / (x[k] - x[k - 1]);
    return y[n - 1];
}
static cplx cinterp(const double *x, const cplx *y, int n, double v)
{
    double re[MAXN], im[MAXN];
    cplx r;
    int k;
    if (n > MAXN) n = MAXN;
    for (k = 0; k < n; k++) { re[k] = y[k].re; im[k] = y[k].im; }
    r.re = interp(x, re, n, v); r.im = interp(x, im, n, v);
    return r;
}
static cplx cmul(cplx a, cplx b) { cplx r = {a.re * b.re - a.im * b.im, a.re * b.im + a.im * b.re}; return r; }

/* Known-good-unit normalisation: DUT against the measured KGU, times the KGU's known S21.
   Input rows follow the channel list; f_sp and kgu_sp rows are max(filesize) wide. */
EXPORT bool8 APIGetS21KGU(unsigned char i, int *ch, int nch, double *kgu, int datasize, double *f_sp, cplx *kgu_sp,
                          int *filesize, int smoothing, double *freq, cplx *out, int freqRes)
{
    Inst *s = get(i);
    cplx tmp[MAXN];
    int k, j, stride = 0, n, npts;
    if (!s || !s->measured || !ch || nch <= 0) return 0;
    for (k = 0; k < nch; k++) {
        if (ch[k] < 0 || ch[k] >= NCH || !s->chan[ch[k]] || filesize[k] <= 0) return 0;
        if (filesize[k] > stride) stride = filesize[k];
    }
    n = datasize < s->m.n ? datasize : s->m.n;
    npts = n / 2 < freqRes ? n / 2 : freqRes;
    for (j = 0; j < npts; j++) freq[j] = j * s->m.fs / n;
    for (k = 0; k < nch; k++) {
        int c = ch[k];
        for (j = 0; j < npts; j++) {
            cplx m = dft_deriv(s->meas[c], n, s->gate0[c], s->gate1[c], j);
            cplx r = dft_deriv(kgu + (size_t)k * datasize, n, 0, n - 1, j);
            tmp[j] = cmul(cdiv(m, r), cinterp(f_sp + (size_t)k * stride, kgu_sp + (size_t)k * stride, filesize[k], freq[j]));
        }
        csmooth(tmp, npts, smoothing);
        memcpy(out + (size_t)k * freqRes, tmp, npts * sizeof(cplx));
    }
    return 1;
}

EXPORT bool8 APIMedianSlidingWindow(unsigned char i, double *v, int n, int w, double *out)
{
    int k;
    if (!v || !out || n <= 0 || w < 1 || w > 1024) return 0;
    for (k = 0; k < n; k++) {
        int a = k - w / 2, b = a + w;
        out[k] = median(v, a < 0 ? 0 : a, b > n ? n : b);
    }
    return 1;
}

/* =============================== fenlatia_* handles =============================== */

typedef struct {
    int connected, configured, measured, ber_running;
    FConfig cfg;
    Model m;
    int taps[NTX][7], tx_off[NTX];
    double meas[NCH][MAXN], ber_start, ber_stop;
    double pam4[5];
} Handle;

EXPORT Handle *fenlatia_createInstance(void)
{
    Handle *h = calloc(1, sizeof(Handle));
    int c;
    if (!h) return NULL;
    for (c = 0; c < NTX; c++) h->taps[c][3] = 1;
    h->m.rng = 0xD1B54A32D192ED03ULL ^ (uintptr_t)h;
    return h;
}

EXPORT int fenlatia_detectConnectivity(Handle *h, const char *address)
{
    int mode = connmode(address);
    if (h) h->connected = mode != 0;
    return mode;
}

EXPORT bool8 fenlatia_configure(Handle *h, FConfig p, double *results)
{
    int tr, fr;
    if (!h || !h->connected || p.LineRate <= 0 || p.SamplesCount < 16 || p.SamplesCount > MAXN
        || p.NumberOfChannels < 1 || p.NumberOfChannels > NTX || p.Pattern < 0 || p.Pattern > 5 || p.VoltageAmplitude <= 0)
        return 0;
    h->cfg = p;
    h->m.n = p.SamplesCount;
    h->m.fs = (!isnan(p.SamplingFrequency) && p.SamplingFrequency > 0) ? p.SamplingFrequency : 200e9;
    h->m.rise = 0.35 / 25e9; h->m.amplitude = p.VoltageAmplitude; /* mV */ h->m.mode = p.PulseMode;
    h->configured = 1; h->measured = 0;
    if (results) { time_results(&h->m, &results[0], &tr, &results[2], &fr); results[1] = tr; results[3] = fr; }
    return 1;
}

EXPORT bool8 fenlatia_SetTx7Taps(Handle *h, int *ch, int n, int *taps)
{
    int k, j;
    if (!h || !h->connected || !ch || !taps) return 0;
    for (k = 0; k < n; k++) if (ch[k] < 0 || ch[k] >= NTX) return 0;
    for (k = 0; k < n; k++) for (j = 0; j < 7; j++) h->taps[ch[k]][j] = taps[7 * k + j];
    return 1;
}

EXPORT bool8 fenlatia_SetTxOff(Handle *h, int *ch, int n, int off)
{
    int k;
    if (!h || !h->connected || !ch) return 0;
    for (k = 0; k < n; k++) if (ch[k] < 0 || ch[k] >= NTX) return 0;
    for (k = 0; k < n; k++) h->tx_off[ch[k]] = off != 0;
    return 1;
}

#define MAXSYM (2 * MAXN / SPU + 16)

/* The first count bits of a channel's pattern (PRBS from an all-ones seed, channel ch starting
   7*ch bits later, or the 64-bit user pattern LSB first). */
static void pattern_bits(const FConfig *p, int ch, int count, unsigned char *bits)
{
    static const int taps[5][2] = {{7, 6}, {9, 5}, {15, 14}, {23, 18}, {31, 28}};
    uint32_t st, mask;
    int a, q, k;
    if (p->Pattern == 5) {
        for (k = 0; k < count; k++) bits[k] = (p->UserDefinedPattern >> ((k + 7 * ch) % 64)) & 1;
        return;
    }
    a = taps[p->Pattern][0]; q = taps[p->Pattern][1];
    mask = (1u << a) - 1; st = mask;
    for (k = -7 * ch; k < count; k++) {
        int nb = ((st >> (a - 1)) ^ (st >> (q - 1))) & 1;
        st = ((st << 1) | nb) & mask;
        if (k >= 0) bits[k] = nb;
    }
}

/* Transmitted levels (-1..1) of the first nsym symbols of channel ch: NRZ bits or PAM4 bit pairs
   (MSB first, optional gray mapping), through the 7-tap FIR with the main cursor at tap 3. */
static void tx_levels(const Handle *h, int ch, int nsym, double *lv)
{
    static const int gray[4] = {0, 1, 3, 2};
    unsigned char bits[2 * MAXSYM + 8];
    double sym[MAXSYM + 4], norm = 0;
    int pam4 = h->cfg.SignalCoding == 1, s, k;
    pattern_bits(&h->cfg, ch, (nsym + 3) * (pam4 ? 2 : 1), bits);
    for (s = 0; s < nsym + 3; s++) {
        int v = pam4 ? 2 * bits[2 * s] + bits[2 * s + 1] : bits[s];
        if (pam4 && h->cfg.enableGrayMapping) v = gray[v];
        sym[s] = pam4 ? v / 1.5 - 1.0 : (v ? 1.0 : -1.0);
    }
    for (k = 0; k < 7; k++) norm += abs(h->taps[ch][k]);
    for (s = 0; s < nsym; s++) {
        double sum = 0;
        for (k = 0; k < 7; k++)
            if (s - k + 3 >= 0) sum += h->taps[ch][k] * sym[s - k + 3];
        lv[s] = h->tx_off[ch] || norm == 0 ? 0 : sum / norm;
    }
}

static double ui(const Handle *h) { return 1.0 / h->cfg.LineRate; }
static double noise_sigma(const Handle *h) { return 0.1 * h->m.amplitude / 2; }

/* Scope samples of channel ch: n samples at SPU per UI, edges of 0.35 UI, noise; lv gets the
   transmitted symbol levels. */
static void scope(Handle *h, int ch, int n, double *x, double *y, double *lv)
{
    double u = ui(h), dt = u / SPU, a = h->m.amplitude / 2;
    int k, j, nsym = n / SPU + 4;
    tx_levels(h, ch, nsym, lv);
    for (k = 0; k < n; k++) {
        double t = k * dt, v = 0;
        int s0 = k / SPU;
        for (j = -3; j <= 3; j++) {
            int s = s0 + j;
            if (s < 0 || s >= nsym) continue;
            v += lv[s] * (step(t - s * u, 0.35 * u) - step(t - (s + 1) * u, 0.35 * u));
        }
        x[k] = t * 1e12;
        y[k] = a * v + noise_sigma(h) * rnd_gauss(&h->m.rng);
    }
}

static double qfunc(double q) { return 0.5 * erfc(q / M_SQRT2); }

/* Per symbol error probability of channel ch from its eye opening and the noise. */
static double channel_ber(const Handle *h, int ch)
{
    double main = fabs(h->taps[ch][3]), norm = 0, half;
    int k;
    if (h->tx_off[ch]) return 0.5;
    for (k = 0; k < 7; k++) norm += abs(h->taps[ch][k]);
    half = (main - (norm - main)) / (norm > 0 ? norm : 1) * h->m.amplitude / 2;
    if (h->cfg.SignalCoding == 1) half /= 3;
    return half <= 0 ? 0.5 : qfunc(half / noise_sigma(h));
}

/* lock: Mono marshals the bool[] as 4-byte BOOL elements, whatever its ArraySubType says. */
EXPORT bool8 fenlatia_CaptureData(Handle *h, int n, double *xPattern, double *xEye, double *y, int *lock, double *res)
{
    int c, k, nc;
    double x2[2 * MAXN], lv[MAXSYM];
    if (!h || !h->configured || n < SPU || n > MAXN) return 0;
    nc = h->cfg.NumberOfChannels;
    for (c = 0; c < nc; c++) {
        double *yc = y + (size_t)c * 2 * n, *r = res + (size_t)c * CAPOUT, u = ui(h) * 1e12;
        double lo = 0, hi = 0, s0 = 0, s1 = 0, sum = 0, sq = 0, vmin = 1e300, vmax = -1e300;
        int n0 = 0, n1 = 0, errors = 0, nsym = 0;
        scope(h, c, 2 * n, x2, yc, lv);
        for (k = 0; k < n; k++) xPattern[(size_t)c * n + k] = x2[k];
        for (k = 0; k < 2 * n; k++) {
            xEye[(size_t)c * 2 * n + k] = fmod(x2[k], 2 * u);
            sum += yc[k]; sq += yc[k] * yc[k];
            if (yc[k] < vmin) vmin = yc[k];
            if (yc[k] > vmax) vmax = yc[k];
            if (k % SPU == SPU / 2) {                 /* eye centre: decide and compare */
                double expect = lv[k / SPU];
                if (yc[k] >= 0) { hi += yc[k]; s1 += yc[k] * yc[k]; n1++; } else { lo += yc[k]; s0 += yc[k] * yc[k]; n0++; }
                if (h->cfg.SignalCoding == 1)
                    errors += fabs(yc[k] / (h->m.amplitude / 2) - expect) > 1.0 / 3;
                else
                    errors += (yc[k] >= 0) != (expect >= 0);
                nsym++;
            }
        }
        lo = n0 ? lo / n0 : 0; hi = n1 ? hi / n1 : 0;
        s0 = n0 ? sqrt(fmax(s0 / n0 - lo * lo, 0)) : 0; s1 = n1 ? sqrt(fmax(s1 / n1 - hi * hi, 0)) : 0;
        lock[c] = !h->tx_off[c] && errors * 100 <= nsym;
        r[0] = hi - lo; r[1] = lo; r[2] = hi; r[3] = 0.5 * (s0 + s1);
        r[4] = (hi - 3 * s1) - (lo + 3 * s0);
        r[5] = s0 + s1 > 0 ? 20 * log10((hi - lo) / (s0 + s1)) : 0;
        r[6] = u; r[7] = SPU; r[8] = sum / (2 * n); r[9] = vmax - vmin;
        r[10] = sqrt(sq / (2 * n));
    }
    return 1;
}

/* Goertzel-free single bin: amplitude of y at frequency f (time axis x in ps). */
static double tone(const double *x, const double *y, int n, double f)
{
    double re = 0, im = 0;
    int k;
    for (k = 0; k < n; k++) {
        double ph = 2 * M_PI * f * x[k] * 1e-12;
        re += y[k] * cos(ph); im -= y[k] * sin(ph);
    }
    return 2 * sqrt(re * re + im * im) / n;
}

/* THD of a periodic user pattern: harmonics 2..last of its repetition frequency. */
EXPORT double fenlatia_GetTHD(Handle *h, int n, double *x, double *y, uint64_t pattern, int last, int mode)
{
    double f0, fund, harm = 0;
    int p, k;
    if (!h || !h->configured || n < 2 || last < 2) return -1;
    for (p = 1; p < 64; p *= 2)   /* shortest period of the 64-bit pattern */
        if (((pattern >> p) | (pattern << (64 - p))) == pattern) break;
    f0 = h->cfg.LineRate / p;
    fund = tone(x, y, n, f0);
    for (k = 2; k <= last; k++) { double a = tone(x, y, n, k * f0); harm += a * a; }
    if (fund <= 0) return -1;
    return mode == 1 ? 20 * log10(sqrt(harm) / fund) : 100 * sqrt(harm) / fund;
}

/* PAM4 levels at the eye centre split by the three thresholds; RLM = 3 * min spacing / span. */
static int pam4_levels(Handle *h, int n, const double *xEye, const double *y, const double *thr, int init, double *out)
{
    double sum[4] = {0}, t[3], lo = 1e300, hi = -1e300, u = ui(h) * 1e12, mn = 1e300;
    int cnt[4] = {0}, k, l;
    for (k = 0; k < n; k++) { if (y[k] < lo) lo = y[k]; if (y[k] > hi) hi = y[k]; }
    for (l = 0; l < 3; l++)
        t[l] = (thr && (thr[0] != 0 || thr[1] != 0 || thr[2] != 0)) ? thr[l] : lo + (hi - lo) * (l + 1) / 4;
    for (k = 0; k < n; k++) {
        double ph = fmod(xEye[k], u);
        if (fabs(ph - u / 2) > 0.1 * u) continue;
        l = (y[k] >= t[0]) + (y[k] >= t[1]) + (y[k] >= t[2]);
        sum[l] += y[k]; cnt[l]++;
    }
    for (l = 0; l < 4; l++) if (!cnt[l]) return 0;
    for (l = 0; l < 4; l++) {
        double v = sum[l] / cnt[l];
        out[l] = init ? v : 0.5 * (h->pam4[l] + v);
    }
    for (l = 1; l < 4; l++) if (out[l] - out[l - 1] < mn) mn = out[l] - out[l - 1];
    out[4] = 3 * mn / (out[3] - out[0]);
    memcpy(h->pam4, out, sizeof h->pam4);
    return 1;
}

EXPORT bool8 fenlatia_GetPAM4RLM(Handle *h, int n, double *x, double *xEye, double *y, int init, double *levels, double *out)
{
    if (!h || !h->configured || n <= 0) return 0;
    return (bool8)pam4_levels(h, n, xEye, y, levels, init, out);
}

EXPORT bool8 fenlatia_GetCurrentPAM4RLM(Handle *h, double *out)
{
    if (!h || h->pam4[4] == 0) return 0;
    memcpy(out, h->pam4, sizeof h->pam4);
    return 1;
}

/* Noise profile: each sample's deviation from the nearest NRZ/PAM4 level at the eye. */
EXPORT bool8 fenlatia_GetNoiseProfile(Handle *h, double *xEye, double *y, double *x, int n, int init, double *out)
{
    double a, lv;
    int k;
    if (!h || !h->configured || n <= 0) return 0;
    a = h->m.amplitude / 2;
    for (k = 0; k < n; k++) {
        if (h->cfg.SignalCoding == 1) {
            lv = floor((y[k] / a + 1) * 1.5 + 0.5);
            lv = fmin(fmax(lv, 0), 3) / 1.5 - 1;
        } else
            lv = y[k] >= 0 ? 1 : -1;
        out[k] = y[k] - lv * a;
    }
    return 1;
}

static void vrms(const double *y, int n, double *out)
{
    double s = 0, q = 0;
    int k;
    for (k = 0; k < n; k++) { s += y[k]; q += y[k] * y[k]; }
    out[0] = sqrt(q / n); out[1] = s / n; out[2] = sqrt(fmax(q / n - out[1] * out[1], 0));
}

EXPORT bool8 fenlatia_GetVrms(Handle *h, double *x, double *y, int n, double *out)
{
    if (!h || !x || !y || n <= 0) return 0;
    vrms(y, n, out);
    return 1;
}

/* Acquires n fresh samples of channel 0 into x/y and measures them. */
EXPORT bool8 fenlatia_MeasureScopeVrms(Handle *h, double *x, double *y, int n, double *out)
{
    double lv[MAXSYM];
    if (!h || !h->configured || n <= 0 || n > 2 * MAXN) return 0;
    scope(h, 0, n, x, y, lv);
    vrms(y, n, out);
    return 1;
}

EXPORT int fenlatia_ReadTDRValues(Handle *h, ImpedanceParams p, double *tdr, double *ohm, int *datasize)
{
    double z0, a, buf[MAXN];
    int c, k, n;
    if (!h || !h->configured) return -1;
    n = h->m.n;
    z0 = p.input == 1 ? 100.0 : 50.0;
    a = h->m.amplitude / 2;
    for (c = 0; c < NCH; c++) {
        acquire(&h->m, c, p.type == 1 ? p.nAvgs : 1, 0, buf);
        smooth(buf, n, p.smoothingWindow);
        for (k = 0; k < n; k++) {
            int src = k + p.Offset[c];
            h->meas[c][k] = buf[src < 0 ? 0 : src >= n ? n - 1 : src];
        }
        for (k = 0; k < n; k++) {
            double rho = h->m.mode == 0 ? h->meas[c][k] / a - 1 : 0;
            tdr[(size_t)c * n + k] = h->meas[c][k];
            ohm[(size_t)c * n + k] = h->m.mode == 0 && rho < 0.99 ? z0 * (1 + rho) / (1 - rho) : z0;
        }
        datasize[c] = n;
    }
    h->measured = 1;
    return n;
}

/* Offsets (samples) that move every channel's first edge onto channel 0's. */
EXPORT bool8 fenlatia_Deskew(Handle *h, int *offset)
{
    int c, k, e[NCH];
    if (!h || !h->measured) return 0;
    for (c = 0; c < NCH; c++) {
        for (k = 0; k < h->m.n - 1 && h->meas[c][k] < h->m.amplitude / 4; k++);
        e[c] = k;
    }
    for (c = 0; c < NCH; c++) offset[c] = e[c] - e[0];
    return 1;
}

EXPORT bool8 fenlatia_CalculateXValues(Handle *h, int n, double vf, double *ps, double *m)
{
    int k;
    if (!h || !h->configured || n <= 0 || vf <= 0 || vf > 1) return 0;
    for (k = 0; k < n; k++) {
        ps[k] = k / h->m.fs * 1e12;
        m[k] = k / h->m.fs * 299792458.0 * vf / 2;   /* out and back */
    }
    return 1;
}

/* The handle's stored reference: the thru step of every channel under the current settings. */
EXPORT int fenlatia_getSparameterReference(Handle *h, double *y, int size)
{
    int c, k, n;
    if (!h || !h->configured || size <= 0) return 0;
    n = size < h->m.n ? size : h->m.n;
    for (c = 0; c < NCH; c++)
        for (k = 0; k < n; k++) y[(size_t)c * size + k] = ideal(&h->m, c, k, 1);
    return n;
}

/* Sdd21 of pair p (channels 2p, 2p+1, uncoupled): mean of the two single-ended responses. */
EXPORT int fenlatia_calculateSdd21(Handle *h, double *ref, int refSize, SparamConfig cfg, double *freq, cplx *out)
{
    cplx a[MAXN], b[MAXN];
    int p, k, n, npts;
    if (!h || !h->measured || !ref || cfg.nPairs < 1 || cfg.nPairs > NCH / 2 || cfg.frequencyResolution <= 0) return 0;
    n = refSize < h->m.n ? refSize : h->m.n;
    npts = n / 2 < cfg.frequencyResolution ? n / 2 : cfg.frequencyResolution;
    for (k = 0; k < npts; k++) freq[k] = k * h->m.fs / n;
    for (p = 0; p < cfg.nPairs; p++) {
        sparam(h->m.mode, h->meas[2 * p], ref + (size_t)2 * p * refSize, n, 0, n - 1, npts, a);
        sparam(h->m.mode, h->meas[2 * p + 1], ref + (size_t)(2 * p + 1) * refSize, n, 0, n - 1, npts, b);
        for (k = 0; k < npts; k++) { a[k].re = 0.5 * (a[k].re + b[k].re); a[k].im = 0.5 * (a[k].im + b[k].im); }
        csmooth(a, npts, cfg.smoothingWindow);
        memcpy(out + (size_t)p * cfg.frequencyResolution, a, npts * sizeof(cplx));
    }
    return npts;
}

/* Removes a fixture: divides by the fixture's S21, interpolated onto freq. */
EXPORT bool8 fenlatia_DeEmbedSparam(Handle *h, double *freq, cplx *s21, int n, double *ffix, cplx *sfix, int m, cplx *out)
{
    int k;
    if (!h || n <= 0 || m <= 0) return 0;
    for (k = 0; k < n; k++) out[k] = cdiv(s21[k], cinterp(ffix, sfix, m, freq[k]));
    return 1;
}

/* First frequency from start on where |S| falls 3 dB below 0 dB (absolute) or below |S(start)|. */
EXPORT double fenlatia_Get3dBBandwidth(Handle *h, double *f, int n, cplx *s, int absolute, double start)
{
    double ref = 0, prev = 0, db;
    int k, first = -1;
    for (k = 0; k < n; k++) {
        if (f[k] < start) continue;
        db = 10 * log10(s[k].re * s[k].re + s[k].im * s[k].im + 1e-300);
        if (first < 0) { first = k; ref = absolute ? 0 : db; }
        else if (db < ref - 3)
            return f[k - 1] + (f[k] - f[k - 1]) * (prev - (ref - 3)) / (prev - db);
        prev = db;
    }
    return -1;
}

EXPORT bool8 fenlatia_StartRealtimeBER(Handle *h)
{
    if (!h || !h->configured) return 0;
    h->ber_running = 1; h->ber_start = now_s();
    return 1;
}

EXPORT bool8 fenlatia_StopRealtimeBER(Handle *h)
{
    if (!h || !h->ber_running) return 0;
    h->ber_running = 0; h->ber_stop = now_s();
    return 1;
}

/* Bits counted since the start (to the stop), errors expected from each channel's eye. */
EXPORT bool8 fenlatia_ReadRealtimeBER(Handle *h, uint32_t *ms, uint64_t *errors, double *ber)
{
    double t;
    int c;
    if (!h || h->ber_start == 0) return 0;
    t = (h->ber_running ? now_s() : h->ber_stop) - h->ber_start;
    for (c = 0; c < NTX; c++) {
        double bits = h->cfg.LineRate * t * (h->cfg.SignalCoding == 1 ? 2 : 1);
        double p = channel_ber(h, c);
        ms[c] = (uint32_t)(t * 1000);
        errors[c] = (uint64_t)(bits * p);
        ber[c] = bits >= 1 ? errors[c] / bits : 0;
    }
    return 1;
}

/* The receiver checks the incoming PRBS: only a PRBS pattern on a live channel with an open eye. */
EXPORT bool8 fenlatia_PRBSVerfication(Handle *h, int ch)
{
    if (!h || !h->configured || ch < 0 || ch >= NTX) return 0;
    return h->cfg.Pattern != 5 && channel_ber(h, ch) < 1e-3;
}

/* PAM4 (gray): the MSB crosses the middle eye, the LSB the two outer eyes. NRZ: both the bit BER. */
EXPORT bool8 fenlatia_ReadBerMSBLSB(Handle *h, double *msb, double *lsb)
{
    int c;
    if (!h || !h->configured) return 0;
    for (c = 0; c < NTX; c++) {
        double p = channel_ber(h, c);
        msb[c] = h->cfg.SignalCoding == 1 ? fmin(p / 2, 0.5) : p;
        lsb[c] = h->cfg.SignalCoding == 1 ? fmin(p, 0.5) : p;
    }
    return 1;
}
