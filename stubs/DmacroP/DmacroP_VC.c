/*
 * Stand-in for the native DmacroP_VC.DLL (Rausch macro control: talks to the KS60D/KS135 camera
 * over the serial port and answers window messages), built as libDmacroP_VC.so and loaded by Mono
 * through the dllmap in TORLATIX.LaserScan.dll.config. No camera here: Start_Macro keeps the
 * caller's window handle and hands back the MACRO_TYPE block (Handle set while started, the text
 * fields empty); End_Macro clears it; GetTemperatur and RM_GetKreisen ask the camera for values
 * that never come, so the fields stay empty.
 */
#include <string.h>

/* same layout as clsRauschCamControl.MACRO_TYPE (sequential, Pack = 4) */
#pragma pack(push, 4)
typedef struct
{
    short Handle;
    char Info[51], Kreisen[51], Schwenken[51], Focus[51], Temperatur[51];
    char Druck[11], Wasser[11], dummy[191], distanz[11], Neigung[11];
    char ADruck1[11], ADruck2[11], ADruck3[11], ADruck4[11];
} MACRO_TYPE;
#pragma pack(pop)

static MACRO_TYPE macro;
static int ownerWindow;

void *Start_Macro(int hwnd)
{
    memset(&macro, 0, sizeof(macro));
    ownerWindow = hwnd;
    macro.Handle = 1;
    return &macro;
}

void End_Macro(void)
{
    memset(&macro, 0, sizeof(macro));
    ownerWindow = 0;
}

void GetTemperatur(void)
{
}

void RM_GetKreisen(void)
{
}
