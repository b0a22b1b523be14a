/* Stand-in for the chip-ID reader library ChipId.dll (MainForm7), which no registry serves: the ID of the chip on the reader
   (EVTETO_CHIP_ID, hex; 0 with no chip). */
#include <stdint.h>
#include <stdlib.h>

void GetChipId(int32_t control, int32_t *id) {
  const char *s = getenv("EVTETO_CHIP_ID");
  (void)control;
  *id = s ? (int32_t)strtoul(s, NULL, 16) : 0;
}
