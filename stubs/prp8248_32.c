/*
 * Stand-in for the 8248 card driver prp8248_32.dll, which is a Windows DLL for a device and
 * can't be had here. Built as libprp8248_32.so, it answers Mono's calls for "prp8248_32.dll".
 *
 * PR8248_CARDS       cards present, chassis:slot pairs separated by spaces ("0:3 0:5")
 * PR8248_LOG         file that receives one line for each value a setter is given
 *                    (function chassis slot [channel] value); stderr when unset
 * PR8248_EXC_ALARM   alarmed channels, chassis:slot:channel entries separated by spaces
 *
 * Only the functions the program calls are here. Status 0 is success; any other is an error.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MAX_CARDS 64
#define MAX_SESSIONS 4096
#define FIRST_SESSION 1001

typedef struct { int chassis, slot, open; } session_t;

static session_t sessions[MAX_SESSIONS];
static int session_count;

/* Reads PR8248_CARDS into chassis and slot lists; returns how many cards are present. */
static int present_cards(int *chassis, int *slot)
{
    const char *text = getenv("PR8248_CARDS");
    int count = 0, used, c, s;
    while (text && count < MAX_CARDS && sscanf(text, " %d:%d%n", &c, &s, &used) == 2) {
        chassis[count] = c;
        slot[count] = s;
        count++;
        text += used;
    }
    return count;
}

/* The resource string of the card in chassis and slot, as getResourceString gives and init takes. */
static void resource_name(char *name, size_t size, int chassis, int slot)
{
    snprintf(name, size, "PXI%d::%d::INSTR", chassis, slot);
}

static int open_session(int chassis, int slot)
{
    if (session_count >= MAX_SESSIONS)
        return 0;
    sessions[session_count].chassis = chassis;
    sessions[session_count].slot = slot;
    sessions[session_count].open = 1;
    return FIRST_SESSION + session_count++;
}

static session_t *find(int vi)
{
    int index = vi - FIRST_SESSION;
    if (index < 0 || index >= session_count || !sessions[index].open)
        return NULL;
    return &sessions[index];
}

static void log_line(const char *function, const session_t *card, const char *rest)
{
    const char *name = getenv("PR8248_LOG");
    FILE *out = (name && *name) ? fopen(name, "a") : stderr;
    if (!out)
        return;
    fprintf(out, "%s %d %d%s%s\n", function, card->chassis, card->slot, *rest ? " " : "", rest);
    if (out != stderr)
        fclose(out);
}

static int set_channel(const char *function, int vi, unsigned short channel, double value)
{
    char rest[64];
    session_t *card = find(vi);
    if (!card)
        return -1;
    snprintf(rest, sizeof rest, "%u %g", channel, value);
    log_line(function, card, rest);
    return 0;
}

static int set_card(const char *function, int vi, short value)
{
    char rest[32];
    session_t *card = find(vi);
    if (!card)
        return -1;
    snprintf(rest, sizeof rest, "%d", value);
    log_line(function, card, rest);
    return 0;
}

int pr8248_autoConnectToAll(int *sesn, short sesnAryLen, short *numCnctd)
{
    int chassis[MAX_CARDS], slot[MAX_CARDS];
    int count = present_cards(chassis, slot), i;
    *numCnctd = 0;
    for (i = 0; i < count && i < sesnAryLen; i++) {
        sesn[i] = open_session(chassis[i], slot[i]);
        (*numCnctd)++;
    }
    return 0;
}

int pr8248_getResourceString(int vi, char *rsrcString)
{
    session_t *card = find(vi);
    if (!card)
        return -1;
    resource_name(rsrcString, 64, card->chassis, card->slot);
    return 0;
}

int pr8248_getChassisNumber(int vi, unsigned short *chassis)
{
    session_t *card = find(vi);
    if (!card)
        return -1;
    *chassis = (unsigned short)card->chassis;
    return 0;
}

int pr8248_getSlotNumber(int vi, unsigned short *slot)
{
    session_t *card = find(vi);
    if (!card)
        return -1;
    *slot = (unsigned short)card->slot;
    return 0;
}

int pr8248_init(const char *resourceString, int idQuery, int reset, int *sesn)
{
    int chassis[MAX_CARDS], slot[MAX_CARDS];
    int count = present_cards(chassis, slot), i;
    char name[64];
    (void)idQuery;
    (void)reset;
    for (i = 0; resourceString && i < count; i++) {
        resource_name(name, sizeof name, chassis[i], slot[i]);
        if (strcmp(name, resourceString) == 0) {
            *sesn = open_session(chassis[i], slot[i]);
            return *sesn ? 0 : -1;
        }
    }
    return -1;
}

int pr8248_reset(int vi)
{
    session_t *card = find(vi);
    if (!card)
        return -1;
    log_line("pr8248_reset", card, "");
    return 0;
}

int pr8248_close(int vi)
{
    session_t *card = find(vi);
    if (!card)
        return -1;
    card->open = 0;
    return 0;
}

int pr8248_setAnalogChannelBridgeConfiguration(int vi, unsigned short channel, unsigned short value)
{
    return set_channel("pr8248_setAnalogChannelBridgeConfiguration", vi, channel, value);
}

int pr8248_setAnalogChannelInputVoltageRange(int vi, unsigned short channel, unsigned short value)
{
    return set_channel("pr8248_setAnalogChannelInputVoltageRange", vi, channel, value);
}

int pr8248_setAnalogChannelFilter(int vi, unsigned short channel, unsigned short value)
{
    return set_channel("pr8248_setAnalogChannelFilter", vi, channel, value);
}

int pr8248_setAnalogChannelExcitationType(int vi, unsigned short channel, unsigned short value)
{
    return set_channel("pr8248_setAnalogChannelExcitationType", vi, channel, value);
}

int pr8248_setAnalogChannelShuntCalPolarity(int vi, unsigned short channel, unsigned short value)
{
    return set_channel("pr8248_setAnalogChannelShuntCalPolarity", vi, channel, value);
}

int pr8248_setAnalogChannelMux(int vi, unsigned short channel, unsigned short value)
{
    return set_channel("pr8248_setAnalogChannelMux", vi, channel, value);
}

int pr8248_setAnalogChannelBufferSource(int vi, unsigned short channel, unsigned short value)
{
    return set_channel("pr8248_setAnalogChannelBufferSource", vi, channel, value);
}

int pr8248_setAnalogChannelExcitationSense(int vi, unsigned short channel, unsigned short value)
{
    return set_channel("pr8248_setAnalogChannelExcitationSense", vi, channel, value);
}

int pr8248_setAnalogChannelExcitation(int vi, unsigned short channel, double value)
{
    return set_channel("pr8248_setAnalogChannelExcitation", vi, channel, value);
}

int pr8248_setAnalogChannelBridgeBalanceEnable(int vi, unsigned short channel, int enable)
{
    return set_channel("pr8248_setAnalogChannelBridgeBalanceEnable", vi, channel, enable != 0);
}

int pr8248_setAnalogChannelBridgeBalanceValue(int vi, unsigned short channel, short value)
{
    return set_channel("pr8248_setAnalogChannelBridgeBalanceValue", vi, channel, value);
}

int pr8248_setCalibratorVoltage(int vi, short calSetting)
{
    return set_card("pr8248_setCalibratorVoltage", vi, calSetting);
}

int pr8248_setCalibrationSource(int vi, short calSource)
{
    return set_card("pr8248_setCalibrationSource", vi, calSource);
}

int pr8248_setEventEnable(int vi, int enable)
{
    return set_card("pr8248_setEventEnable", vi, enable != 0);
}

int pr8248_getAnalogChannelExcAlmChannels(int vi, unsigned int *alarmChannels, unsigned int alarmClear)
{
    const char *text = getenv("PR8248_EXC_ALARM");
    session_t *card = find(vi);
    int used, c, s, channel;
    (void)alarmClear;
    *alarmChannels = 0;
    if (!card)
        return -1;
    while (text && sscanf(text, " %d:%d:%d%n", &c, &s, &channel, &used) == 3) {
        if (c == card->chassis && s == card->slot && channel >= 1 && channel <= 32)
            *alarmChannels |= 1u << (channel - 1);
        text += used;
    }
    return 0;
}
