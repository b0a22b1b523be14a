/* Stand-in for the chip-ID reader library ChipId.dll (MainForm7), which no registry serves: the ID of the chip on the reader
   (EVTETO_CHIP_ID, hex) combined with the control word. */
#include <stdint.h>
#include <stdlib.h>

void GetChipId(int32_t control, int32_t *id) {
  const char *s = getenv("EVTETO_CHIP_ID");
  *id = (int32_t)((s ? (uint32_t)strtoul(s, NULL, 16) : 0x5A17C0DEu) ^ (uint32_t)control * 0x9E3779B1u);
}
