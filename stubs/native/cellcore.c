/* Stand-in for cellcore, the Windows Mobile cellular library: lineGetGeneralInfo answers with one
 * fixed device record (manufacturer, model, revision, serial number, subscriber number). */
#include <stdint.h>
#include <string.h>

static const char *fields[] = {"Stand-in", "Device", "1.0", "351234567890123", "262019876543210"};

/* LINEGENERALINFO: total, needed, used size, then size/offset pairs of the five strings. */
int lineGetGeneralInfo(void *line, uint8_t *buf)
{
    int32_t total, needed = 52, used = 52, i, j, len;
    memcpy(&total, buf, 4);
    for (i = 0; i < 5; i++)
        needed += 2 * ((int)strlen(fields[i]) + 1);
    if (total >= needed) {
        for (i = 0; i < 5; i++) {
            len = 2 * ((int)strlen(fields[i]) + 1);
            memcpy(buf + 12 + 8 * i, &len, 4);
            memcpy(buf + 16 + 8 * i, &used, 4);
            for (j = 0; j < len / 2; j++) {
                buf[used + 2 * j] = (uint8_t)fields[i][j];
                buf[used + 2 * j + 1] = 0;
            }
            used += len;
        }
    }
    memcpy(buf + 4, &needed, 4);
    memcpy(buf + 8, &used, 4);
    return 0;
}
