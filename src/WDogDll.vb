''' <summary>
''' The watchdog board's driver DLL: the status of the last call, the open board's handle, and the
''' DLL's functions. Each returns its status, 0 on success.
''' </summary>
Module WDogDll

    ''' <summary>
    ''' Public module field, so every caller shares it and nothing in this module resets it; callers
    ''' assign the status each call returns.
    ''' </summary>
    Public wdStatus As Integer
    ''' <summary>
    ''' WD_Open fills this through its ByRef argument, and every later function except
    ''' WD_GetDllVersion and WD_GetErrorInfoMsg takes it ByVal, so the board must be opened before
    ''' those calls and closed last with WD_Close.
    ''' </summary>
    Public wdHandle As Integer

    ''' <summary>
    ''' Needs no handle, so it can run before WD_Open.
    ''' </summary>
    Public Declare Function WD_GetDllVersion Lib "WDog.dll" (ByRef iVersion As Integer) As Integer
    ''' <summary>
    ''' ByRef passes the address of the caller's Integer, so the DLL writes the new handle straight
    ''' into it; a ByVal handle, as in the functions below, only passes a copy.
    ''' </summary>
    Public Declare Function WD_Open Lib "WDog.dll" (ByRef hWd As Integer) As Integer
    Public Declare Function WD_Close Lib "WDog.dll" (ByVal hWd As Integer) As Integer
    ''' <summary>
    ''' Takes no handle, so it can still be called after WD_Open fails; both arrays go in as buffers
    ''' the caller allocates, and no length is passed, so the caller must size them.
    ''' </summary>
    Public Declare Function WD_GetErrorInfoMsg Lib "WDog.dll" (ByVal DllMsg() As Byte, ByVal DrvMsg() As Byte) As Integer
    Public Declare Function WD_GetComPortNum Lib "WDog.dll" (ByVal hWd As Integer, ByRef ComPort As Integer) As Integer
    Public Declare Function WD_GetWDogType Lib "WDog.dll" (ByVal hWd As Integer, ByRef iBoardType As Integer) As Integer
    ''' <summary>
    ''' All five outputs come back from this one call through ByRef Integers, so a caller reads
    ''' status, DIP switch, firmware version, tickle count and diagnostic bits together.
    ''' </summary>
    Public Declare Function WD_GetDeviceInfo Lib "WDog.dll" (ByVal hWd As Integer, ByRef iStatus As Integer, ByRef iDipSw As Integer, ByRef iVersion As Integer, ByRef iTickleCount As Integer, ByRef iDiag As Integer) As Integer
    Public Declare Function WD_GetTempTickle Lib "WDog.dll" (ByVal hWd As Integer, ByRef iTemp As Integer, ByRef iTempFract As Integer, ByRef iTicks As Integer) As Integer
    ''' <summary>
    ''' Every argument after the handle is ByRef, so the DLL may read and overwrite each of them;
    ''' callers must pass variables, not literals they expect to keep.
    ''' </summary>
    Public Declare Function WD_SetPowerOnDlyTimes Lib "WDog.dll" (ByVal hWd As Integer, ByRef iPODTime As Integer, ByRef iPODReg As Integer, ByRef iPODSetCmd As Integer, ByRef iPP As Integer) As Integer
    Public Declare Function WD_GetPowerOnDlyTimes Lib "WDog.dll" (ByVal hWd As Integer, ByRef iPODTime As Integer, ByRef iPODReg As Integer) As Integer
    Public Declare Function WD_SetWdogTimes Lib "WDog.dll" (ByVal hWd As Integer, ByRef iWDTime As Integer, ByRef iOldStatus As Integer, ByRef iSetTimes As Integer) As Integer
    Public Declare Function WD_GetWdogTimes Lib "WDog.dll" (ByVal hWd As Integer, ByRef iCurrentWd As Integer, ByRef iNVWDTime As Integer, ByRef iNewWDTime As Integer, ByRef iDipWDTime As Integer) As Integer
    Public Declare Function WD_GetResetCount Lib "WDog.dll" (ByVal hWd As Integer, ByRef iClrCount As Integer, ByRef iResetCount As Integer) As Integer
    Public Declare Function WD_GetSetNvTempOffset Lib "WDog.dll" (ByVal hWd As Integer, ByRef iLocal As Integer, ByRef iTemp As Integer, ByRef iNVTempOffset As Integer) As Integer
    Public Declare Function WD_GetSetNvLowTempOption Lib "WDog.dll" (ByVal hWd As Integer, ByRef TempSetTemp As Integer, ByRef OffTime As Integer, ByRef TempThres As Integer, ByRef TempTime As Integer) As Integer
    Public Declare Function WD_EnableDisable Lib "WDog.dll" (ByVal hWd As Integer, ByRef iEDCmd As Integer) As Integer
    Public Declare Function WD_GetSetNvRelayPulse Lib "WDog.dll" (ByVal hWd As Integer, ByRef iRelayPulseSetCmd As Integer, ByRef iRelayPulseSetVal As Integer, ByRef iRelayPulseTime As Integer) As Integer
    Public Declare Function WD_SetBuzzer Lib "WDog.dll" (ByVal hWd As Integer, ByRef iSetVal As Integer, ByRef iBuzzTime As Integer, ByRef iSetCmd As Integer) As Integer
    Public Declare Function WD_GetBuzzer Lib "WDog.dll" (ByVal hWd As Integer, ByRef iBuzzTime As Integer, ByRef iBuzzRbTime As Integer) As Integer
    ''' <summary>
    ''' The set and get codes travel in separate caller-allocated byte arrays with no length
    ''' argument.
    ''' </summary>
    Public Declare Function WD_GetSetNvUserCode Lib "WDog.dll" (ByVal hWd As Integer, ByRef iGSNvCmd As Integer, ByVal iSetCode() As Byte, ByVal iGetCode() As Byte) As Integer
    Public Declare Function WD_EnableDisablePcReset Lib "WDog.dll" (ByVal hWd As Integer, ByRef iResetBootPc As Integer, ByRef iResetPcSecs As Integer, ByRef iStatus As Integer) As Integer
    Public Declare Function WD_GetSetAuxRelay Lib "WDog.dll" (ByVal hWd As Integer, ByRef iNewAuxStatus As Integer, ByRef iAuxPS As Integer) As Integer
    Public Declare Function WD_GetSetRstToAuxRelay Lib "WDog.dll" (ByVal hWd As Integer, ByRef iNewRstAux As Integer, ByRef iRstAuxPS As Integer) As Integer
    Public Declare Function WD_GetDigitalIn Lib "WDog.dll" (ByVal hWd As Integer, ByRef iScratch As Integer, ByRef iDigIn As Integer, ByRef iBitMask As Integer) As Integer
    Public Declare Function WD_GetAnalogIn Lib "WDog.dll" (ByVal hWd As Integer, ByRef iAnalogIn As Integer) As Integer
    Public Declare Function WD_GetSetPciDigitalInOut Lib "WDog.dll" (ByVal hWd As Integer, ByRef iPciGSMask As Integer, ByRef iPciGSData As Integer, ByRef iPciGSCmd As Integer) As Integer
    Public Declare Function WD_GetSetPciRelays Lib "WDog.dll" (ByVal hWd As Integer, ByRef iPciNewRelaySts As Integer, ByRef iPciRelays As Integer) As Integer
    Public Declare Function WD_GetSetPowerModule Lib "WDog.dll" (ByVal hWd As Integer, ByRef iSerPwrModCmd As Integer, ByRef iSerPwrMod As Integer) As Integer
    ''' <summary>
    ''' Address, mask and gateway are byte arrays the caller sizes; iReboot is ByRef, so the DLL can
    ''' report a value back in it.
    ''' </summary>
    Public Declare Function WD_SetIpAddresses Lib "WDog.dll" (ByVal hWd As Integer, ByRef iSetIpCmd As Integer, ByVal iIpAddr() As Byte, ByVal iMask() As Byte, ByVal iGateway() As Byte, ByRef iReboot As Integer) As Integer
    Public Declare Function WD_GetIpAddresses Lib "WDog.dll" (ByVal hWd As Integer, ByRef iGetIpCmd As Integer, ByVal iIpAddr() As Byte, ByVal iMask() As Byte, ByVal iGateway() As Byte, ByRef iReboot As Integer) As Integer
    Public Declare Function WD_GetSetNvUdpPortNum Lib "WDog.dll" (ByVal hWd As Integer, ByRef iGSNvCmd As Integer, ByRef iPort As Integer, ByRef iPortNum As Integer) As Integer
    ''' <summary>
    ''' The single byte array is written by the DLL and carries no length, so its size is up to the
    ''' caller.
    ''' </summary>
    Public Declare Function WD_GetMacAddress Lib "WDog.dll" (ByVal hWd As Integer, ByVal iSerNum() As Byte) As Integer
    Public Declare Function WD_ResetRebootEthernet Lib "WDog.dll" (ByVal hWd As Integer, ByRef iAction As Integer) As Integer
    Public Declare Function WD_GetSetUsbSuspendMode Lib "WDog.dll" (ByVal hWd As Integer, ByRef iUsbSuspendRes As Integer, ByRef iUsbSuspendTime As Integer, ByRef iRes As Integer, ByRef iNewSuspendTime As Integer) As Integer
    ''' <summary>
    ''' Like WD_GetSetNvUserCode, setting and getting use two separate byte buffers selected by the
    ''' ByRef command.
    ''' </summary>
    Public Declare Function WD_GetSetEtherAllowed Lib "WDog.dll" (ByVal hWd As Integer, ByRef iSetGetCmd As Integer, ByVal iSetAllow() As Byte, ByVal iGetAllow() As Byte) As Integer

End Module
