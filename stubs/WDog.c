/*
 * Stand-in for the watchdog board's driver DLL, WDog.dll, which is a native Windows DLL that cannot
 * be had here; the board, a device, is a plain text file of its registers named by the variable
 * WDOG_BOARD. Built with gcc into libWDog.so, which Mono loads for "WDog.dll". It exports only
 * the functions that the program's Start run calls; each returns 0 on success.
 *
 * The board file has one "name value" line a register, the value decimal or 0x hex: type, status,
 * dipsw, firmware (major in the high byte, minor in the low), tickle, diag, comport (0: not on a
 * serial port) and rstauxrelay; and "message" followed by the driver's message, which may be absent.
 */
#include <stdio.h>
#include <stdlib.h>
#include <string.h>

#define MSG_SIZE 257
/* This stand-in's own version: its type in the top byte, then the version 1.2.3. */
#define DLL_VERSION 0x10010203
#define ERR_OPEN 1
#define ERR_HANDLE 2

enum { TYPE, STATUS, DIPSW, FIRMWARE, TICKLE, DIAG, COMPORT, RSTAUX, NREGS };
static const char *names[NREGS] = { "type", "status", "dipsw", "firmware", "tickle", "diag", "comport", "rstauxrelay" };

static int open_handle, last_handle, regs[NREGS], low_temp[4];
static char dll_msg[MSG_SIZE], drv_msg[MSG_SIZE];

static int bad(int hWd)
{
    return hWd == 0 || hWd != open_handle;
}

int WD_GetDllVersion(int *iVersion)
{
    *iVersion = DLL_VERSION;
    return 0;
}

int WD_Open(int *hWd)
{
    const char *path = getenv("WDOG_BOARD");
    char line[512], name[32];
    int n, i;
    FILE *f = path ? fopen(path, "r") : NULL;

    if (!f) {
        snprintf(dll_msg, MSG_SIZE, path ? "No board file %s" : "WDOG_BOARD names no board file", path);
        return ERR_OPEN;
    }
    memset(regs, 0, sizeof regs);
    memset(low_temp, 0, sizeof low_temp);
    dll_msg[0] = drv_msg[0] = '\0';
    while (fgets(line, sizeof line, f)) {
        line[strcspn(line, "\r\n")] = '\0';
        if (sscanf(line, "%31s %n", name, &n) != 1)
            continue;
        if (strcmp(name, "message") == 0)
            snprintf(drv_msg, MSG_SIZE, "%s", line + n);
        for (i = 0; i < NREGS; i++)
            if (strcmp(name, names[i]) == 0)
                regs[i] = (int)strtol(line + n, NULL, strncmp(line + n, "0x", 2) && strncmp(line + n, "0X", 2) ? 10 : 16);
    }
    fclose(f);
    *hWd = open_handle = ++last_handle;
    return 0;
}

int WD_Close(int hWd)
{
    if (bad(hWd))
        return ERR_HANDLE;
    open_handle = 0;
    drv_msg[0] = '\0';
    return 0;
}

int WD_GetErrorInfoMsg(char *DllMsg, char *DrvMsg)
{
    snprintf(DllMsg, MSG_SIZE, "%s", dll_msg);
    snprintf(DrvMsg, MSG_SIZE, "%s", drv_msg);
    return 0;
}

static int get(int hWd, int reg, int *value)
{
    if (bad(hWd))
        return ERR_HANDLE;
    *value = regs[reg];
    return 0;
}

int WD_GetComPortNum(int hWd, int *ComPort)
{
    return get(hWd, COMPORT, ComPort);
}

int WD_GetWDogType(int hWd, int *iBoardType)
{
    return get(hWd, TYPE, iBoardType);
}

int WD_GetDeviceInfo(int hWd, int *iStatus, int *iDipSw, int *iVersion, int *iTickleCount, int *iDiag)
{
    if (bad(hWd))
        return ERR_HANDLE;
    *iStatus = regs[STATUS];
    *iDipSw = regs[DIPSW];
    *iVersion = regs[FIRMWARE];
    *iTickleCount = regs[TICKLE];
    *iDiag = regs[DIAG];
    return 0;
}

/* A nonzero first word stores the four values on the board; zero reads them back. */
int WD_GetSetNvLowTempOption(int hWd, int *TempSetTemp, int *OffTime, int *TempThres, int *TempTime)
{
    int *args[4] = { TempSetTemp, OffTime, TempThres, TempTime };
    int i;

    if (bad(hWd))
        return ERR_HANDLE;
    for (i = 0; i < 4; i++)
        if (*TempSetTemp)
            low_temp[i] = *args[i];
        else
            *args[i] = low_temp[i];
    return 0;
}

/* Bits 8-15 of the command select which of bits 0-7 are written, from bits 0-7 of the command;
 * the status as it was before the write comes back. */
int WD_GetSetRstToAuxRelay(int hWd, int *iNewRstAux, int *iRstAuxPS)
{
    int mask = (*iNewRstAux >> 8) & 0xFF;

    if (bad(hWd))
        return ERR_HANDLE;
    *iRstAuxPS = regs[RSTAUX];
    regs[RSTAUX] = (regs[RSTAUX] & ~mask) | (*iNewRstAux & mask);
    return 0;
}
