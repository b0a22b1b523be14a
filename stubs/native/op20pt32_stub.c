/* Stand-in for the J2534 pass-through library op20pt32.DLL, which no registry serves: one device whose channels answer each
   written message with a simulated ECU's reply, kept filters and config. Message layouts are the program's (PassThruApi.vb). */
#include <stdio.h>
#include <stdlib.h>
#include <time.h>
#include <unistd.h>
#include "ecu.h"

typedef struct { uint32_t proto, rx, tx, ts, size, extra; uint8_t data[120]; } RxMsg; /* PassThruApi.Message */
typedef struct { uint32_t proto, rx, tx, ts, size, extra; uint8_t data[12]; } TxMsg;  /* PassThruApi.TxMessage */
typedef struct { uint32_t proto, rx, tx, ts, size, extra; uint8_t data[4]; } FltMsg;  /* PassThruApi.FilterMask */
typedef struct { uint32_t n; void *p; } List; /* SCONFIG_LIST and SBYTE_ARRAY */
typedef struct { int type; FltMsg mask, pat; } Filter;
typedef struct { int used; TxMsg m; uint32_t ms; double next; } Periodic;
typedef struct { int used; uint32_t proto, flags, baud, config[64]; Filter f[10]; Periodic per[10]; RxMsg q[64]; int nq; } Channel;

static int opened;
static uint32_t volts[16];
static Channel ch[4];
static char last[80];

static double now(void) { struct timespec t; clock_gettime(CLOCK_MONOTONIC, &t); return t.tv_sec + t.tv_nsec / 1e9; }
static int fail(int code, const char *what) { snprintf(last, sizeof last, "%s failed (%d)", what, code); return code; }
static Channel *chan(uint32_t id) { return opened && id >= 1 && id <= 4 && ch[id - 1].used ? &ch[id - 1] : NULL; }
static int passes(Channel *c, const uint8_t *d, int n) {
  int pass = 0;
  for (int i = 0; i < 10; i++) {
    Filter *f = &c->f[i]; int ok = f->type != 0;
    for (int j = 0; ok && j < (int)f->mask.size && j < 4; j++) ok = j < n && (d[j] & f->mask.data[j]) == (f->pat.data[j] & f->mask.data[j]);
    if (ok && f->type == 2) return 0;
    if (ok && f->type != 2) pass = 1;
  }
  return pass;
}
static void queue(Channel *c, uint32_t rx, const uint8_t *d, int n) {
  if (c->nq == 64 || n > 120) return;
  RxMsg *m = &c->q[c->nq++];
  memset(m, 0, sizeof *m);
  m->proto = c->proto; m->rx = rx; m->ts = (uint32_t)(uint64_t)(now() * 1e6); m->size = n; m->extra = n;
  memcpy(m->data, d, n);
}
/* Sends one message: the echo when LOOPBACK (config 3) is on, then the ECU's reply if the filters pass it. */
static void transmit(Channel *c, const TxMsg *t) {
  uint8_t q[16], r[300]; int n = t->size > 12 ? 12 : t->size, k, sum = c->proto <= 4 && !(c->flags & 0x200);
  memcpy(q, t->data, n);
  if (c->config[3]) queue(c, 1, q, n);
  if (sum) { q[n] = ecu_sum(q, n); n++; }
  k = c->proto >= 5 ? ecu_can(q, n, r, c->proto == 6) : ecu_kline(q, n, r) - sum;
  if (k > 0 && passes(c, r, k)) queue(c, 0, r, k);
}

int PassThruOpen(void *name, uint32_t *dev) {
  (void)name;
  if (opened) return fail(14, "PassThruOpen");
  opened = 1; *dev = 1; memset(ch, 0, sizeof ch);
  return 0;
}
int PassThruClose(uint32_t dev) { if (!opened || dev != 1) return fail(26, "PassThruClose"); opened = 0; return 0; }
int PassThruConnect(uint32_t dev, uint32_t proto, uint32_t flags, uint32_t baud, uint32_t *id) {
  if (!opened || dev != 1) return fail(26, "PassThruConnect");
  if (proto < 3 || proto > 6) return fail(3, "PassThruConnect");
  for (int i = 0; i < 4; i++) if (ch[i].used && ch[i].proto == proto) return fail(20, "PassThruConnect");
  for (int i = 0; i < 4; i++) if (!ch[i].used) {
    memset(&ch[i], 0, sizeof ch[i]);
    ch[i].used = 1; ch[i].proto = proto; ch[i].flags = flags; ch[i].baud = baud; ch[i].config[1] = baud;
    *id = i + 1; return 0;
  }
  return fail(12, "PassThruConnect");
}
int PassThruDisconnect(uint32_t id) { Channel *c = chan(id); if (!c) return fail(2, "PassThruDisconnect"); c->used = 0; return 0; }
int PassThruReadMsgs(uint32_t id, RxMsg *msg, uint32_t *num, uint32_t timeout) {
  Channel *c = chan(id); uint32_t want = *num, got = 0;
  if (!c) return fail(2, "PassThruReadMsgs");
  for (int i = 0; i < 10; i++) for (Periodic *p = &c->per[i]; p->used && p->next <= now(); p->next += p->ms / 1e3) transmit(c, &p->m);
  if (!c->nq && timeout) usleep(timeout * 1000);
  while (got < want && c->nq) { msg[got++] = c->q[0]; memmove(c->q, c->q + 1, --c->nq * sizeof *c->q); }
  *num = got;
  return got ? 0 : fail(timeout ? 9 : 16, "PassThruReadMsgs");
}
int PassThruWriteMsgs(uint32_t id, const TxMsg *msg, uint32_t *num, uint32_t timeout) {
  Channel *c = chan(id); (void)timeout;
  if (!c) return fail(2, "PassThruWriteMsgs");
  for (uint32_t i = 0; i < *num; i++) { if (msg[i].proto != c->proto) return fail(21, "PassThruWriteMsgs"); transmit(c, &msg[i]); }
  return 0;
}
int PassThruStartPeriodicMsg(uint32_t id, const TxMsg *msg, uint32_t *pid, uint32_t ms) {
  Channel *c = chan(id);
  if (!c) return fail(2, "PassThruStartPeriodicMsg");
  if (ms < 5 || ms > 65535) return fail(11, "PassThruStartPeriodicMsg");
  for (int i = 0; i < 10; i++) if (!c->per[i].used) { c->per[i] = (Periodic){1, *msg, ms, now()}; *pid = i + 1; return 0; }
  return fail(12, "PassThruStartPeriodicMsg");
}
int PassThruStopPeriodicMsg(uint32_t id, uint32_t pid) {
  Channel *c = chan(id);
  if (!c) return fail(2, "PassThruStopPeriodicMsg");
  if (pid < 1 || pid > 10 || !c->per[pid - 1].used) return fail(13, "PassThruStopPeriodicMsg");
  c->per[pid - 1].used = 0; return 0;
}
int PassThruStartMsgFilter(uint32_t id, uint32_t type, const FltMsg *mask, const FltMsg *pat, uint32_t flow, uint32_t *fid) {
  Channel *c = chan(id); (void)flow;
  if (!c) return fail(2, "PassThruStartMsgFilter");
  if (type < 1 || type > 3) return fail(5, "PassThruStartMsgFilter");
  for (int i = 0; i < 10; i++) if (!c->f[i].type) { c->f[i] = (Filter){(int)type, *mask, *pat}; *fid = i + 1; return 0; }
  return fail(12, "PassThruStartMsgFilter");
}
int PassThruStopMsgFilter(uint32_t id, uint32_t fid) {
  Channel *c = chan(id);
  if (!c) return fail(2, "PassThruStopMsgFilter");
  if (fid < 1 || fid > 10 || !c->f[fid - 1].type) return fail(22, "PassThruStopMsgFilter");
  c->f[fid - 1].type = 0; return 0;
}
int PassThruSetProgrammingVoltage(uint32_t dev, uint32_t pin, uint32_t mv) {
  if (!opened || dev != 1) return fail(26, "PassThruSetProgrammingVoltage");
  if (pin > 15) return fail(19, "PassThruSetProgrammingVoltage");
  volts[pin] = mv; return 0;
}
int PassThruReadVersion(uint32_t dev, char *fw, char *dll, char *api) {
  if (!opened || dev != 1) return fail(26, "PassThruReadVersion");
  strcpy(fw, "STUB-FW 1.0"); strcpy(dll, "1.0.0"); strcpy(api, "04.04");
  return 0;
}
int PassThruGetLastError(char *text) { strcpy(text, last); return 0; }
int PassThruIoctl(uint32_t id, uint32_t ioctl, void *in, void *out) {
  Channel *c = chan(id); const char *mv = getenv("EVTETO_VBATT_MV");
  if (ioctl == 3) { /* READ_VBATT, on the device id: millivolts */
    if (!opened || id != 1) return fail(26, "PassThruIoctl");
    *(uint32_t *)out = mv ? atoi(mv) : 12600; return 0;
  }
  if (!c) return fail(2, "PassThruIoctl");
  if (ioctl == 2) { /* SET_CONFIG */
    List *l = in; uint32_t *pv = l->p;
    for (uint32_t i = 0; i < l->n; i++, pv += 2) if (pv[0] < 64) c->config[pv[0]] = pv[1]; else return fail(5, "PassThruIoctl");
    return 0;
  }
  if (ioctl == 4) { /* FIVE_BAUD_INIT: the simulated ISO 9141-2 ECU sends its key bytes 08 08 */
    List *b = out; (void)in;
    ((uint8_t *)b->p)[0] = 0x08; ((uint8_t *)b->p)[1] = 0x08; b->n = 2; return 0;
  }
  if (ioctl == 7) return 0; /* CLEAR_TX_BUFFER: nothing waits to be sent */
  if (ioctl == 8) { c->nq = 0; return 0; }
  return fail(15, "PassThruIoctl");
}
