/* Stand-in for the phone's coredll.dll LED driver, a Windows CE library not to be had here.
   NLedGetDeviceInfo answers the LED count (setting NLED_COUNT, 1 when unset) for info id 0;
   NLedSetDevice with settings id 2 reports each LED's new state on standard error. */
#include <stdio.h>
#include <stdlib.h>

typedef struct { unsigned LedNum, OffOnBlink; int TotalCycleTime, OnTime, OffTime, MetaCycleOn, MetaCycleOff; } NLED_SETTINGS_INFO;

int NLedGetDeviceInfo(unsigned id, int *count)
{
    const char *setting = getenv("NLED_COUNT");
    if (id != 0) return 0;
    *count = setting ? atoi(setting) : 1;
    return 1;
}

int NLedSetDevice(unsigned id, NLED_SETTINGS_INFO *info)
{
    static const char *states[] = { "OFF", "ON", "BLINK" };
    if (id != 2 || info->OffOnBlink > 2) return 0;
    fprintf(stderr, "LED %u: %s\n", info->LedNum, states[info->OffOnBlink]);
    return 1;
}
