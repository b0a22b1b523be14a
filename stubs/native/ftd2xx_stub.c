/* Stand-in for the FTDI D2XX library (FTD2XX.DLL), which no registry serves: K-line cables (EVTETO_FTDI_DEVICES, default 1)
   that echo each write and then queue the reply of a simulated ECU. Handles and counts are 32-bit, as the program declares them. */
#include <stdio.h>
#include <stdlib.h>
#include "ecu.h"

enum { FT_OK, FT_INVALID_HANDLE, FT_DEVICE_NOT_FOUND, FT_DEVICE_NOT_OPENED, FT_IO_ERROR, FT_INSUFFICIENT_RESOURCES, FT_INVALID_PARAMETER };
typedef struct {
  int open, baud, bits, stop, parity, flow, rd_ms, wr_ms, latency, dtr, rts, nq, np;
  uint8_t q[8192], p[256];
} Cable;
static Cable cab[8];

static int count(void) { const char *s = getenv("EVTETO_FTDI_DEVICES"); int n = s ? atoi(s) : 1; return n < 0 ? 0 : n > 8 ? 8 : n; }
static void text(int i, int what, char *out) {
  if (what == 1) sprintf(out, "EVT%05d", i + 1); else sprintf(out, "K-Line Cable %c", 'A' + i);
}
static Cable *get(int32_t h) { return h >= 1 && h <= count() && cab[h - 1].open ? &cab[h - 1] : NULL; }
static void push(Cable *c, const uint8_t *b, int n) {
  if (n > (int)sizeof c->q - c->nq) n = sizeof c->q - c->nq;
  memcpy(c->q + c->nq, b, n); c->nq += n;
}
/* The ECU answers once the request is complete, i.e. when the program next looks at the receive queue. */
static void settle(Cable *c) {
  uint8_t r[300];
  if (c->np) { push(c, r, ecu_kline(c->p, c->np, r)); c->np = 0; }
}

int FT_ListDevices(intptr_t arg1, char *arg2, uint32_t flags) {
  int n = count(), i = (int32_t)arg1;
  if (flags & 0x80000000u) { *(int32_t *)arg1 = n; return FT_OK; }
  if (!(flags & 0x40000000u) || !arg2) return FT_INVALID_PARAMETER;
  if (i < 0 || i >= n) return FT_DEVICE_NOT_FOUND;
  text(i, flags & 3, arg2);
  return FT_OK;
}
static int open_at(int i, int32_t *h) {
  if (i < 0 || i >= count()) return FT_DEVICE_NOT_FOUND;
  if (cab[i].open) return FT_DEVICE_NOT_OPENED;
  memset(&cab[i], 0, sizeof cab[i]);
  cab[i].open = 1; cab[i].baud = 9600; cab[i].bits = 8; cab[i].latency = 16;
  *h = i + 1;
  return FT_OK;
}
int FT_Open(int32_t index, int32_t *h) { return open_at(index, h); }
int FT_OpenEx(const char *name, int32_t flags, int32_t *h) {
  char t[64];
  for (int i = 0; name && i < count(); i++) { text(i, flags & 3, t); if (!strcmp(t, name)) return open_at(i, h); }
  return FT_DEVICE_NOT_FOUND;
}
int FT_Close(int32_t h) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; c->open = 0; return FT_OK; }
int FT_ResetDevice(int32_t h) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; c->nq = c->np = 0; return FT_OK; }
int FT_Purge(int32_t h, int32_t mask) {
  Cable *c = get(h); if (!c) return FT_INVALID_HANDLE;
  if (mask & 1) c->nq = c->np = 0;
  return FT_OK;
}
int FT_SetBaudRate(int32_t h, int32_t baud) {
  Cable *c = get(h); if (!c) return FT_INVALID_HANDLE;
  if (baud < 183 || baud > 3000000) return 7; /* FT_INVALID_BAUD_RATE */
  c->baud = baud; return FT_OK;
}
int FT_SetDataCharacteristics(int32_t h, uint8_t bits, uint8_t stop, uint8_t parity) {
  Cable *c = get(h); if (!c) return FT_INVALID_HANDLE;
  if ((bits != 7 && bits != 8) || (stop != 0 && stop != 2) || parity > 4) return FT_INVALID_PARAMETER;
  c->bits = bits; c->stop = stop; c->parity = parity; return FT_OK;
}
int FT_SetFlowControl(int32_t h, uint16_t flow, uint8_t xon, uint8_t xoff) {
  Cable *c = get(h); if (!c) return FT_INVALID_HANDLE;
  c->flow = flow; (void)xon; (void)xoff; return FT_OK;
}
int FT_SetTimeouts(int32_t h, int32_t rd, int32_t wr) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; c->rd_ms = rd; c->wr_ms = wr; return FT_OK; }
int FT_GetLatencyTimer(int32_t h, uint8_t *ms) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; *ms = c->latency; return FT_OK; }
int FT_SetLatencyTimer(int32_t h, uint8_t ms) {
  Cable *c = get(h); if (!c) return FT_INVALID_HANDLE;
  if (ms == 0) return FT_INVALID_PARAMETER;
  c->latency = ms; return FT_OK;
}
int FT_GetQueueStatus(int32_t h, int32_t *n) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; settle(c); *n = c->nq; return FT_OK; }
int FT_Read(int32_t h, uint8_t *b, int32_t n, int32_t *got) {
  Cable *c = get(h); if (!c) return FT_INVALID_HANDLE;
  settle(c);
  if (n > c->nq) n = c->nq;
  if (n < 0) n = 0;
  memcpy(b, c->q, n); memmove(c->q, c->q + n, c->nq - n); c->nq -= n; *got = n;
  return FT_OK;
}
int FT_Write(int32_t h, const uint8_t *b, int32_t n, int32_t *written) {
  Cable *c = get(h); if (!c) return FT_INVALID_HANDLE;
  if (n < 0 || c->np + n > (int)sizeof c->p) return FT_IO_ERROR;
  push(c, b, n);
  memcpy(c->p + c->np, b, n); c->np += n; *written = n;
  return FT_OK;
}
int FT_SetDtr(int32_t h) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; c->dtr = 1; return FT_OK; }
int FT_ClrDtr(int32_t h) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; c->dtr = 0; return FT_OK; }
int FT_SetRts(int32_t h) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; c->rts = 1; return FT_OK; }
int FT_ClrRts(int32_t h) { Cable *c = get(h); if (!c) return FT_INVALID_HANDLE; c->rts = 0; return FT_OK; }
