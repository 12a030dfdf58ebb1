/* Stand-in for Windows CE's coredll.dll, the phone's system library: only the calls that
 * O2Flash and O2CompassVB make. It drives no device; it tells on stderr what the phone would do. */
#include <stdint.h>
#include <stdio.h>

/* NLED_COUNT_INFO and NLED_SETTINGS_INFO as the programs lay them out
 * (Form1.OptionsAndSkins.vb). */
typedef struct {
    int32_t cLeds;
} NotifyLedCountInfo;

typedef struct {
    uint32_t LedNum;
    uint32_t OffOnBlink;
    int32_t TotalCycleTime, OnTime, OffTime, MetaCycleOn, MetaCycleOff;
} NotifyLedSettingsInfo;

#define NLED_COUNT_INFO_ID 0
#define NLED_SETTINGS_INFO_ID 2
/* The phone has one notification LED: its vibrator. */
#define LED_COUNT 1

int ShowWindow(void *hWnd, int nCmdShow)
{
    fprintf(stderr, "ShowWindow window %p command %d%s\n", hWnd, nCmdShow, nCmdShow == 6 ? " (minimize)" : "");
    return 1;
}

int NLedGetDeviceInfo(uint32_t nID, NotifyLedCountInfo *pOutput)
{
    if (nID != NLED_COUNT_INFO_ID || pOutput == NULL)
        return 0;
    pOutput->cLeds = LED_COUNT;
    return 1;
}

int NLedSetDevice(uint32_t nID, const NotifyLedSettingsInfo *pInput)
{
    static const char *const states[] = {"off", "on", "blink"};
    if (nID != NLED_SETTINGS_INFO_ID || pInput == NULL || pInput->LedNum >= LED_COUNT || pInput->OffOnBlink > 2)
        return 0;
    fprintf(stderr, "LED %u %s\n", pInput->LedNum, states[pInput->OffOnBlink]);
    return 1;
}

void SystemIdleTimerReset(void)
{
}

int SetDevicePower(const char *pvDevice, int dwDeviceFlags, int DeviceState)
{
    (void)dwDeviceFlags;
    fprintf(stderr, "SetDevicePower %s D%d\n", pvDevice, DeviceState);
    return 0;
}
