/* Stand-in for the phone's cellcore.dll: lineGetGeneralInfo answers the radio's identity.
   The values come from the environment: PHONE_MANUFACTURER, PHONE_MODEL, PHONE_REVISION,
   PHONE_IMEI and PHONE_SUBSCRIBER, with the defaults below; an empty value is a field of no bytes, as the
   subscriber number is on a phone without a SIM. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

#define LINEERR_STRUCTURETOOSMALL 0x8000004D

static const char *setting(const char *name, const char *fallback)
{
	const char *v = getenv(name);
	return v ? v : fallback;
}

static void put32(uint8_t *buf, int at, uint32_t v) { memcpy(buf + at, &v, 4); }

static uint32_t size(const char *value) { return *value ? 2 * (strlen(value) + 1) : 0; }

int32_t lineGetGeneralInfo(void *hLine, uint8_t *buf)
{
	const char *values[5] = {
		setting("PHONE_MANUFACTURER", "HTC"),
		setting("PHONE_MODEL", "Touch Pro"),
		setting("PHONE_REVISION", "1.02.00"),
		setting("PHONE_IMEI", "356938035643809"),
		setting("PHONE_SUBSCRIBER", "+420603123456")
	};
	uint32_t total, needed = 52;
	int i;
	memcpy(&total, buf, 4);
	for (i = 0; i < 5; i++) needed += size(values[i]);
	put32(buf, 4, needed);
	if (needed > total) {
		return (int32_t)LINEERR_STRUCTURETOOSMALL;
	}
	uint32_t off = 52;
	for (i = 0; i < 5; i++) {
		uint32_t len = size(values[i]), k;
		put32(buf, 12 + 8 * i, len);
		put32(buf, 16 + 8 * i, off);
		for (k = 0; 2 * k < len; k++) {
			buf[off + 2 * k] = (uint8_t)values[i][k];
			buf[off + 2 * k + 1] = 0;
		}
		off += len;
	}
	put32(buf, 8, off);
	return 0;
}
