/* Simulated ECU for the native stand-ins (FTDI cable, J2534 device): computes a reply frame from each request frame. */
#include <stdint.h>
#include <string.h>

static inline uint8_t ecu_sum(const uint8_t *p, int n) { unsigned s = 0; while (n-- > 0) s += *p++; return (uint8_t)s; }
static inline uint8_t ecu_value(unsigned key) { return (uint8_t)(key * 7 + (key >> 8) * 13 + (key >> 16) * 29); }

/* OBD-style body: mode+0x40, the request's parameter bytes, two bytes computed from them. */
static inline int ecu_obd(const uint8_t *q, int n, uint8_t *r) {
  int k = 0, i; unsigned key = 0;
  r[k++] = q[0] + 0x40;
  for (i = 1; i < n && k < 5; i++) { r[k++] = q[i]; key = key << 8 | q[i]; }
  r[k++] = ecu_value(q[0] << 16 | key); r[k++] = ecu_value(~key);
  return k;
}

/* K-line: SSM2 frame (80 dst src len cmd data.. sum), ISO 9141-2 OBD (68 6A F1 mode pid.. sum), else each byte inverted plus a sum. */
static inline int ecu_kline(const uint8_t *q, int n, uint8_t *r) {
  int k = 0, i;
  if (n >= 6 && q[0] == 0x80 && q[3] == n - 5 && ecu_sum(q, n - 1) == q[n - 1]) {
    r[0] = 0x80; r[1] = q[2]; r[2] = q[1]; r[4] = q[4] + 0x40; k = 5;
    if (q[4] == 0xA8) for (i = 6; i + 3 < n; i += 3) r[k++] = ecu_value(q[i] << 16 | q[i + 1] << 8 | q[i + 2]);
    else if (n == 6) for (i = 0; i < 40; i++) r[k++] = ecu_value(q[4] << 8 | i);
    else for (i = 5; i < n - 1; i++) r[k++] = ~q[i];
    r[3] = k - 4;
  } else if (n >= 5 && q[0] == 0x68 && q[1] == 0x6A && ecu_sum(q, n - 1) == q[n - 1]) {
    r[0] = 0x48; r[1] = 0x6B; r[2] = 0x10; k = 3 + ecu_obd(q + 3, n - 4, r + 3);
  } else for (k = 0; k < n && k < 250; k++) r[k] = ~q[k];
  r[k] = ecu_sum(r, k);
  return k + 1;
}

/* CAN: 4-byte id then data; the reply goes to id+8 (7E8 for the broadcast 7DF). Raw CAN carries a single-frame length byte first, ISO 15765 does not. */
static inline int ecu_can(const uint8_t *q, int n, uint8_t *r, int iso15765) {
  unsigned id = (unsigned)q[0] << 24 | q[1] << 16 | q[2] << 8 | q[3];
  int m = n - 4, off = iso15765 ? 0 : 1, k;
  const uint8_t *d = q + 4 + off;
  if (!iso15765 && m > 0 && (q[4] & 0x0F) < m) m = (q[4] & 0x0F) + 1;
  id = id == 0x7DF ? 0x7E8 : id + 8; r[0] = id >> 24; r[1] = id >> 16; r[2] = id >> 8; r[3] = id;
  if (m - off < 1) return 4;
  k = ecu_obd(d, m - off, r + 4 + off);
  if (iso15765) return 4 + k;
  r[4] = k; memset(r + 5 + k, 0, 7 - k);
  return 12;
}
