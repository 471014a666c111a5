/*
 * Stand-in for SiUSBXp.Dll, the USBXpress driver of the clock evaluation board's USB MCU
 * (MCUInterface/src/MCUInterface/USBXpress.cs). It exports the SI_ functions of that file
 * that the project calls and plays the board's MCU for the packet protocol of F32xMCUCommunication.cs:
 * every SI_Write is one command packet, whose reply (status byte 0 first) waits in the
 * receive queue for SI_Read.
 *
 *   0x20 DUT:       [20, mode(0 SingleWire,1 SPI,2 I2C), command, data] -> [0, value]
 *                   command 0x00 set address, 0x40 write, 0x60 write and increment,
 *                   0x80 read, 0xA0 read and increment (256-byte register file, all modes)
 *   0x21 slave:     [21, slave address, n written, n to read, bytes...] -> [0, n bytes]
 *                   first written byte sets the slave's memory pointer, the others are
 *                   stored from it on; then n bytes are read from the pointer on
 *   0x40/41/42:     [op, mask port0..port4] set/clear/toggle -> [0, port0..port4]
 *   0x43 write port [43, port, value] -> [0, port]    0x44 query port [44, port, 0] -> [0, port]
 *   0x61 analog mux [61, positive, negative] -> [0]
 *   0x60 voltage    [60] -> [0, high, low] ADC code of input(positive) - input(negative)
 *   0x80 microcode  [80] -> [0, major, minor (two BCD digits)]
 * A slave address that no device answers, an unknown port, mode, command or opcode give a
 * nonzero status byte. What the board holds is set in board_init() below.
 * Built by the build (NativeStub item of MCUInterface/MCUInterface.csproj) as libSiUSBXp.Dll.so,
 * the name Mono probes for the DllImport "SiUSBXp.Dll".
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define SI_SUCCESS 0x00
#define SI_DEVICE_NOT_FOUND 0xFF
#define SI_INVALID_HANDLE 0x01
#define SI_INVALID_PARAMETER 0x06
#define SI_READ_TIMED_OUT 0x0D
#define SI_RX_EMPTY 0x00
#define SI_RX_READY 0x02
#define HANDLE 0x5100u

#define ST_OK 0x00
#define ST_NACK 0x01    /* no slave device answers at this address */
#define ST_BAD 0x02     /* unknown opcode, mode, command or port */

typedef struct { int present; unsigned char mem[256]; unsigned char ptr; } slave_t;

static struct {
	char serial[64], description[64];
	unsigned char regs[256], dut_address, mode;
	slave_t slaves[256];
	unsigned char ports[5], mux_pos, mux_neg;
	unsigned short analog_in[32];     /* ADC code of each analog mux input */
	unsigned char micro_major, micro_minor;
} board;

static char env_seen[1024] = "-";
static unsigned char rx[300];
static int rx_len, opened;

static const char *env(const char *name, const char *fallback)
{
	const char *v = getenv(name);
	return v && *v ? v : fallback;
}

/* ===== board_init: what the attached board holds when it is plugged in ==================
 * Environment (board_init runs again whenever a SIUSBXP_ variable changes):
 *   SIUSBXP_SERIAL     USB serial number of the board's MCU
 *   SIUSBXP_NUM_DEVICES 0: no board attached (read at every call; default one board)
 *   SIUSBXP_EVB_TYPE   board type in the EEPROM's byte 0 (PrecisionClockEVB.EEPROM.EVBType: 1 X7A_PLL
 *                      ... 10 X4A_PLL_EXTENDED; 255 blank, read as not_available); default 2, X7A_LVPECL
 * The board's I2C devices, as the PrecisionClock and PrecisionClockEVB classes of 008 read them:
 * the CPLD at 20h (registers driving the clock chip's pins, 008's pinRegMap.txt; register 0 = 01h:
 * RSTb high), the EEPROM at 50h and the serial-number device at 5Ah (the serial number, 8 bytes). */
static void board_init(void)
{
	memset(&board, 0, sizeof board);
	snprintf(board.serial, sizeof board.serial, "%s", env("SIUSBXP_SERIAL", "EVB0001"));
	snprintf(board.description, sizeof board.description, "%s", "Clock evaluation board");
	board.slaves[0x20].present = 1;
	board.slaves[0x20].mem[0] = 0x01;
	board.slaves[0x50].present = 1;
	memset(board.slaves[0x50].mem, 0xFF, sizeof board.slaves[0x50].mem);
	board.slaves[0x50].mem[0] = (unsigned char)strtoul(env("SIUSBXP_EVB_TYPE", "2"), NULL, 0);
	board.slaves[0x5A].present = 1;
	strncpy((char *)board.slaves[0x5A].mem, board.serial, 8);
	/* Analog inputs: the supply rails through halving dividers, as 10-bit codes of the 3.3 V
	 * reference (V / 2 / 3.3 V * 1024): 0 USB 5 V, 1 3.3 V, 2 2.5 V, 3 1.8 V; 31 is ground. */
	board.analog_in[0] = 776;
	board.analog_in[1] = 512;
	board.analog_in[2] = 388;
	board.analog_in[3] = 279;
	board.micro_major = 1;
	board.micro_minor = 0x00;
}
/* ===== end of board_init ================================================================ */

/* 0 while SIUSBXP_NUM_DEVICES=0 (no board attached), else the one board. */
static int num_devices(void)
{
	return atoi(env("SIUSBXP_NUM_DEVICES", "1")) > 0;
}

/* Runs board_init on first use and again whenever a SIUSBXP_ variable has changed. */
static void board_check(void)
{
	extern char **environ;
	char now[sizeof env_seen] = "";
	char **e;
	for (e = environ; *e; e++)
		if (strncmp(*e, "SIUSBXP_", 8) == 0 && strncmp(*e, "SIUSBXP_NUM_DEVICES=", 20) != 0)
			snprintf(now + strlen(now), sizeof now - strlen(now), "%s|", *e);
	if (strcmp(now, env_seen) != 0) {
		strcpy(env_seen, now);
		board_init();
	}
}

static void reply(unsigned char status, const unsigned char *data, int n)
{
	rx[0] = status;
	if (n > 0) memcpy(rx + 1, data, n);
	rx_len = 1 + n;
}

static void dut_command(unsigned char command, unsigned char data)
{
	unsigned char value = data;
	switch (command) {
	case 0x00: board.dut_address = data; break;
	case 0x40: board.regs[board.dut_address] = data; break;
	case 0x60: board.regs[board.dut_address++] = data; break;
	case 0x80: value = board.regs[board.dut_address]; break;
	case 0xA0: value = board.regs[board.dut_address++]; break;
	default: reply(ST_BAD, &value, 1); return;
	}
	reply(ST_OK, &value, 1);
}

static void slave_transfer(const unsigned char *p, int len)
{
	unsigned char out[256];
	slave_t *s = &board.slaves[p[1]];
	int nw = p[2], nr = p[3], i;
	memset(out, 0, nr);
	if (!s->present || 4 + nw > len) { reply(ST_NACK, out, nr); return; }
	for (i = 0; i < nw; i++) {
		if (i == 0) s->ptr = p[4];
		else s->mem[s->ptr++] = p[4 + i];
	}
	for (i = 0; i < nr; i++) out[i] = s->mem[s->ptr++];
	reply(ST_OK, out, nr);
}

static void handle_packet(const unsigned char *p, int len)
{
	unsigned char v[3];
	int i, code;
	switch (len > 0 ? p[0] : -1) {
	case 0x20:
		if (len < 4 || p[1] > 2) { v[0] = 0; reply(ST_BAD, v, 1); break; }
		board.mode = p[1];
		dut_command(p[2], p[3]);
		break;
	case 0x21:
		if (len < 4) { reply(ST_BAD, NULL, 0); break; }
		slave_transfer(p, len);
		break;
	case 0x40: case 0x41: case 0x42:
		for (i = 0; i < 5 && i + 1 < len; i++) {
			if (p[0] == 0x40) board.ports[i] |= p[i + 1];
			else if (p[0] == 0x41) board.ports[i] &= (unsigned char)~p[i + 1];
			else board.ports[i] ^= p[i + 1];
		}
		reply(ST_OK, board.ports, 5);
		break;
	case 0x43: case 0x44:
		if (len < 3 || p[1] > 4) { v[0] = 0; reply(ST_BAD, v, 1); break; }
		if (p[0] == 0x43) board.ports[p[1]] = p[2];
		reply(ST_OK, &board.ports[p[1]], 1);
		break;
	case 0x61:
		if (len < 3) { reply(ST_BAD, NULL, 0); break; }
		board.mux_pos = p[1] & 31;
		board.mux_neg = p[2] & 31;
		reply(ST_OK, NULL, 0);
		break;
	case 0x60:
		code = board.analog_in[board.mux_pos] - board.analog_in[board.mux_neg];
		if (code < 0) code = 0;
		v[0] = (unsigned char)(code >> 8);
		v[1] = (unsigned char)code;
		reply(ST_OK, v, 2);
		break;
	case 0x80:
		v[0] = board.micro_major;
		v[1] = board.micro_minor;
		reply(ST_OK, v, 2);
		break;
	default:
		reply(ST_BAD, NULL, 0);
	}
}

int SI_GetNumDevices(int *numDevices)
{
	board_check();
	*numDevices = num_devices();
	return *numDevices > 0 ? SI_SUCCESS : SI_DEVICE_NOT_FOUND;
}

int SI_GetProductString(int deviceNum, char *buffer, int flags)
{
	const char *s[] = { board.serial, board.description, "0001", "0001" };
	board_check();
	if (deviceNum < 0 || deviceNum >= num_devices()) return SI_DEVICE_NOT_FOUND;
	if (flags < 0 || flags > 3) return SI_INVALID_PARAMETER;
	snprintf(buffer, 256, "%s", s[flags]);
	return SI_SUCCESS;
}

int SI_Open(unsigned int device, unsigned int *handle)
{
	board_check();
	if ((int)device >= num_devices()) return SI_DEVICE_NOT_FOUND;
	opened++;
	rx_len = 0;
	*handle = HANDLE;
	return SI_SUCCESS;
}

int SI_Close(unsigned int handle)
{
	if (handle != HANDLE || opened == 0) return SI_INVALID_HANDLE;
	opened--;
	return SI_SUCCESS;
}

int SI_Write(unsigned int handle, unsigned char *buffer, int n, int *written, void *overlapped)
{
	*written = 0;
	if (handle != HANDLE || opened == 0) return SI_INVALID_HANDLE;
	if (n <= 0 || n > 4096) return SI_INVALID_PARAMETER;
	handle_packet(buffer, n);
	*written = n;
	return SI_SUCCESS;
}

int SI_Read(unsigned int handle, unsigned char *buffer, int n, int *returned, void *overlapped)
{
	int k;
	*returned = 0;
	if (handle != HANDLE || opened == 0) return SI_INVALID_HANDLE;
	k = n < rx_len ? n : rx_len;
	memcpy(buffer, rx, k);
	memmove(rx, rx + k, rx_len - k);
	rx_len -= k;
	*returned = k;
	return k < n ? SI_READ_TIMED_OUT : SI_SUCCESS;
}

/* Every reply is queued before SI_Read asks for it, so no call waits and the timeouts change nothing. */
int SI_SetTimeouts(int readTimeout, int writeTimeout)
{
	return SI_SUCCESS;
}

int SI_CheckRXQueue(unsigned int handle, unsigned int *numBytes, unsigned int *status)
{
	if (handle != HANDLE || opened == 0) return SI_INVALID_HANDLE;
	*numBytes = rx_len;
	*status = rx_len > 0 ? SI_RX_READY : SI_RX_EMPTY;
	return SI_SUCCESS;
}

int SI_FlushBuffers(unsigned int handle, unsigned char flushTransmit, unsigned char flushReceive)
{
	if (handle != HANDLE || opened == 0) return SI_INVALID_HANDLE;
	if (flushReceive) rx_len = 0;
	return SI_SUCCESS;
}
