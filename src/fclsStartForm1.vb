' Drives a watchdog device through the WD_ driver routines from a Windows Forms test screen and
' appends each result as text to txtOutput. The Start button opens the device into the shared
' wdHandle and reports the DLL version, COM port, driver messages and board info. It then runs the
' low-temperature and reset-to-auxiliary-relay routines and closes the handle; if WD_Open fails,
' nothing after it runs. Each private routine fills its arguments, calls one WD_ function with
' wdHandle and writes output only when the shared wdStatus is 0. Many routines then make another
' call that puts the setting back, and all of them expect the handle to be open.
Option Strict Off
Option Explicit On

Public Class fclsStartForm1

    ''' <summary>
    ''' Entry point: runs the message loop on the form's default instance, so the application ends
    ''' when this form closes.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.fclsStartForm1)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Closing the main form ends Application.Run in Main and so ends the program.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Dim TempArray(2) As Byte
        Dim i As Integer
        Dim ComPort As Integer
        Dim iValue As Integer

        ' Clear the output
        txtOutput.Text = ""
        ' Appending a line break right after clearing makes each run's output start with a blank
        ' line.
        txtOutput.Text = txtOutput.Text & vbCrLf

        ' Get the version of the WDog DLL
        wdStatus = WD_GetDllVersion(iValue)

        ' Unpacks the version word from its low byte upward into TempArray(2), (1) and (0). For
        ' example, iValue = &H01020304 gives TempArray = {2, 3, 4}, and the loop leaves iValue =
        ' &H01. That leftover top byte is then shown as the DLL type, so the output reads "2.3.4"
        ' and type 1.
        For i = 2 To 0 Step -1
            TempArray(i) = iValue And &HFF
            iValue = iValue >> 8
        Next i

        ' Convert it to a string for printing
        txtOutput.Text = txtOutput.Text & _
                "DLL Version: " & _
                TempArray(0) & "." & _
                TempArray(1) & "." & _
                TempArray(2) & vbCrLf
        txtOutput.Text = txtOutput.Text & _
                "DLL Type #: " & _
                Hex(iValue And &HFF) & vbCrLf

        ' Now Open the WDog DLL
        wdStatus = WD_Open(wdHandle)
        ' On an open failure the routine returns at once, so no later call uses an unopened handle
        ' and WD_Close is not reached.
        If (wdStatus <> 0) Then
            txtOutput.Text = txtOutput.Text & "** ERROR ** Open error = " & Hex(wdStatus)
            Exit Sub
        Else
            txtOutput.Text = txtOutput.Text & "WDog Opened Sucessfully!" & vbCrLf
        End If

        wdStatus = WD_GetComPortNum(wdHandle, ComPort)
        ' A port number of 0 is treated as no port, and no COM line is printed.
        If ComPort <> 0 Then
            txtOutput.Text = txtOutput.Text & "Com Port: COM" & ComPort & " is Open" & vbCrLf
        End If

        ' Refresh the screen
        Me.Refresh()

        ' Get the WDog DLL/DeviceDriver Text Messages
        GetTextMessages()

        ' Get current WDog Info
        GetWdInfo()

        ' Writes and reads back the non-volatile low-temperature option; this routine writes no
        ' result lines of its own beyond the SET and Read messages.
        GetSetLowTempOpt()

        ' Set/Get and display the Reset to Auxillary relay status
        GetSetResetToAuxillaryRelay()

        ' Close the WDog
        WD_Close(wdHandle)
        ' From here on wdHandle is closed; any routine called after this point would use a closed
        ' handle.
        txtOutput.Text = txtOutput.Text & "WDog Closed." & vbCrLf
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetTextMessages()
        ' A bound of 256 gives 257-byte buffers, which the driver fills with NUL-terminated text.
        Dim DllMsg(256) As Byte, DrvMsg(256) As Byte
        Dim EMsg As String
        Dim ascii As New System.Text.ASCIIEncoding()

        ' Both message buffers come back from one call; only the driver message is shown.
        wdStatus = WD_GetErrorInfoMsg(DllMsg, DrvMsg)

        If DllMsg(0) <> 0 Then
        End If
        If DrvMsg(0) <> 0 Then
            ' Decodes the whole buffer as ASCII and trims only the trailing NUL padding from the
            ' end.
            EMsg = ascii.GetString(DrvMsg).TrimEnd(ControlChars.NullChar)
            txtOutput.Text = txtOutput.Text & "InfoMessage: " + EMsg
            txtOutput.Text = txtOutput.Text & vbCrLf
        End If
        Me.Refresh()

    End Sub
    '-----------------------------------------------------------------------------
    ' Get/Display the Device and Watchdog Information
    '-----------------------------------------------------------------------------
    Private Sub GetWdInfo()
        Dim iBoardType As Integer
        Dim iDipSw As Integer
        Dim iStatus As Integer
        Dim iTickleCount As Integer
        Dim iDiag As Integer
        Dim iVersion As Integer


        wdStatus = WD_GetWDogType(wdHandle, iBoardType)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- Type    -- Board Type = " & iBoardType & vbCrLf
        End If

        wdStatus = WD_GetDeviceInfo(wdHandle, iStatus, iDipSw, iVersion, iTickleCount, iDiag)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- STATUS -- Board Status Bits = 0x" & _
                            Hex(iStatus) & vbCrLf
            ' The version word holds the major number above bit 8 and the minor number in the low
            ' byte; for example, &H0203 prints as "2.3".
            txtOutput.Text = txtOutput.Text & "-- VERSION -- Firmware Version: " & (iVersion >> 8) & "." & _
                            (iVersion And &HFF) & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- DIP SW -- Current Dip Switch = 0x" & _
                            Hex(iDipSw) & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- TICKLE -- Tickle count = " & iTickleCount & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- DIAG   -- Board Diagnostic Bits = 0x" & _
                            Hex(iDiag) & vbCrLf
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetTempTickle()
        Dim iTemp As Integer
        Dim iTempFract As Integer
        Dim iTicks As Integer
        wdStatus = WD_GetTempTickle(wdHandle, iTemp, iTempFract, iTicks)
        If wdStatus = 0 Then
            ' Any nonzero fraction is shown as .5, so the reading has half-degree steps; for
            ' example, iTemp 25 with fraction 3 prints "25.5C".
            If (iTempFract <> 0) Then
                iTempFract = 5
            End If
            txtOutput.Text = txtOutput.Text & "-- TEMP -- Temp = " & iTemp & "." & iTempFract & "C" & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- TICKLE -- Tickle count = " & iTicks & vbCrLf
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub SetPodTimes()
        Dim iPP As Integer
        Dim iPODTime As Integer
        Dim iPODSetCmd As Integer
        Dim iPODReg As Integer

        iPODTime = 600 ' Set time to 10 minutes (60 seconds * 10 mins = 600 seconds)
        iPODSetCmd = 1  ' Set timer
        iPP = 10 ' Set NV Register
        ' iPODReg goes in as 0 and is passed only so the call has its register argument.
        wdStatus = WD_SetPowerOnDlyTimes(wdHandle, iPODTime, iPODReg, iPODSetCmd, iPP)
        If wdStatus = 0 Then
            ' Bit 0 of the returned iPP decides the outcome: clear means the delay was accepted,
            ' and set means the watchdog was already armed.
            If ((iPP And 1) = 0) Then
                txtOutput.Text = txtOutput.Text & "-- POD -- Successfully Set." & vbCrLf
            Else
                txtOutput.Text = txtOutput.Text & "-- POD -- FAIL! - WDog already armed - Can not set POD now" & vbCrLf
            End If
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetPodTimes()
        Dim iPODTime As Integer
        Dim iPODReg As Integer

        ' This is a comparison, not an assignment: iPODReg is 0, so the result is True, and with
        ' Option Strict Off that becomes -1 in iPODTime before the call.
        iPODTime = (iPODReg = 0) ' Get POD time to display
        wdStatus = WD_GetPowerOnDlyTimes(wdHandle, iPODTime, iPODReg)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- POD -- Time = " & iPODTime & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- POD -- NV Time = " & iPODReg & vbCrLf
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub SetWdogTimes()
        Dim iOldStatus As Integer
        Dim iWDTime As Integer
        Dim iSetTimes As Integer

        ' This resets our current time in seconds
        iWDTime = 600
        iSetTimes = 1

        wdStatus = WD_SetWdogTimes(wdHandle, iWDTime, iOldStatus, iSetTimes)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- WDG TIME -- New Countdown Timer Write OK" & vbCrLf
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetWdogTimes()
        Dim iCurrentWd As Integer
        Dim iNewWDTime As Integer

        Dim iNVWDTime As Integer
        Dim iDipWDTime As Integer

        ' Current Time in Seconds
        iCurrentWd = (((iNVWDTime = iNewWDTime) = iDipWDTime) = 0)


        wdStatus = WD_GetWdogTimes(wdHandle, iCurrentWd, iNVWDTime, iNewWDTime, iDipWDTime)
        If wdStatus = 0 Then

            txtOutput.Text = txtOutput.Text & "-- WDG TIME -- Current Countdown Time = " & iCurrentWd & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- WDG TIME -- Current NV Countdown Time = " & iNVWDTime & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- WDG TIME -- Current Holding Register Time = " & iNewWDTime & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- WDG TIME -- Current DipSwitch Time = " & iDipWDTime & vbCrLf
        End If
        Me.Refresh()
    End Sub


    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetClearResetCount()
        Dim iResetCount As Integer
        Dim iClrCount As Integer

        iClrCount = 1
        wdStatus = WD_GetResetCount(wdHandle, iClrCount, iResetCount)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- RST COUNT -- Reset Count = " & Hex(iResetCount) & vbCrLf
        End If
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetTempOffset()
        Dim iNVTempOffset As Integer
        Dim iLocal As Integer
        Dim iTemp As Integer

        iTemp = 11
        iLocal = 1
        wdStatus = WD_GetSetNvTempOffset(wdHandle, iLocal, iTemp, iNVTempOffset)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- TEMP OFF -- NV Temp Offset = " & iNVTempOffset & "C" & vbCrLf
        End If
        'Change Temp Offset back to default value (0)
        iTemp = 0
        iLocal = 1
        ' The status of this restoring call is not checked.
        WD_GetSetNvTempOffset(wdHandle, iLocal, iTemp, iNVTempOffset)
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetLowTempOpt()
        Dim TempGet As Integer
        Dim TempTime As Integer
        Dim TempThres As Integer
        Dim OffTime As Integer

        Dim TempSetTemp As Integer
        TempTime = 3 'Set time to user 3 mins
        TempThres = -3
        OffTime = 2

        ' 0x8000 = set Celsius, 3 = on Time, 8 = threshold temp

        TempSetTemp = &H8000
        ' With the two ORs, the control word becomes &H8000 Or 3 Or 8 = &H800B.
        TempSetTemp = TempSetTemp Or 3 'Set the on Time to 3 mins
        TempSetTemp = TempSetTemp Or 8 'Set Temp to 8 and define the WD_LT_CELSIUS

        ' OffTime 2, threshold -3 and time 3 are sent along with the control word.
        wdStatus = WD_GetSetNvLowTempOption(wdHandle, TempSetTemp, OffTime, TempThres, TempTime)

        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- LOW TEMP OFF -- Low Temp Option SET successful" & vbCrLf
        End If

        ' Reset varibles and read back
        OffTime = 0
        ' Zeroing the outputs before the read means any value left after the call comes from that
        ' read.
        TempThres = 0
        TempTime = 0
        TempGet = 0

        wdStatus = WD_GetSetNvLowTempOption(wdHandle, TempGet, OffTime, TempThres, TempTime)

        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- LOW TEMP OFF -- Low Temp Option Read successful" & vbCrLf
        End If

        ' set temp back to zeroe
        TempGet = 128
        wdStatus = WD_GetSetNvLowTempOption(wdHandle, TempGet, OffTime, TempThres, TempTime)

    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetEnableDisable()
        Dim iStatus As Integer
        Dim iDipSw As Integer
        Dim iTickleCount As Integer
        Dim iVersion As Integer
        Dim iDiag As Integer, iEDCmd As Integer
        '*1*
        iStatus = 0
        iEDCmd = 1
        wdStatus = WD_EnableDisable(wdHandle, iEDCmd)
        '*2*
        wdStatus = wdStatus Or WD_GetDeviceInfo(wdHandle, iStatus, iDipSw, iVersion, iTickleCount, iDiag)
        If wdStatus = 0 Then
            ' Under Option Strict Off a nonzero Integer counts as True, so if either bit of
            ' &H100008 is set the watchdog is reported as disabled.
            If (iStatus And &H100008) Then
                txtOutput.Text = txtOutput.Text & "-- EN_DISABLE -- Watchdog is DISabled" & vbCrLf
            Else
                txtOutput.Text = txtOutput.Text & "-- EN_DISABLE -- Watchdog is ENabled" & vbCrLf
            End If
        End If
        iEDCmd = 2
        WD_EnableDisable(wdHandle, iEDCmd)
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetRelayPulse()
        Dim iRelayPulseTime As Integer
        Dim iRelayPulseSetCmd As Integer
        Dim iRelayPulseSetVal As Integer

        iRelayPulseSetVal = 25
        iRelayPulseSetCmd = 1
        wdStatus = WD_GetSetNvRelayPulse(wdHandle, iRelayPulseSetCmd, iRelayPulseSetVal, iRelayPulseTime)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- RELAY PLS -- Pulse time = " & iRelayPulseTime & " (50mS) Tics" & vbCrLf
        End If
        iRelayPulseSetVal = 0
        iRelayPulseSetCmd = 1
        WD_GetSetNvRelayPulse(wdHandle, iRelayPulseSetCmd, iRelayPulseSetVal, iRelayPulseTime)
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub SetBuzzerTime()
        Dim i As Integer
        Dim iSetVal As Integer
        Dim iSetCmd As Integer
        Dim iBuzzTime As Integer

        iSetVal = 15
        iBuzzTime = 250
        iSetCmd = 3
        wdStatus = WD_SetBuzzer(wdHandle, iSetVal, iBuzzTime, iSetCmd)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- BUZZER -- Buzzer should be ON" & vbCrLf
        End If

        ' An empty loop of 268,435,456 passes is the only delay between on and off; it blocks the
        ' UI thread, so its length depends on CPU speed.
        For i = 0 To 268435455 Step 1
        Next

        iSetVal = 0
        iBuzzTime = 0
        iSetCmd = 3
        wdStatus = WD_SetBuzzer(wdHandle, iSetVal, iBuzzTime, iSetCmd)
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetBuzzerTime()
        Dim iBuzzTime As Integer
        Dim iBuzzRbTime As Integer

        ' This is a comparison: iBuzzRbTime is 0, so iBuzzTime starts as -1 (True) before the call
        ' fills it.
        iBuzzTime = (iBuzzRbTime = 0)
        wdStatus = WD_GetBuzzer(wdHandle, iBuzzTime, iBuzzRbTime)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- BUZZER -- Buzz Time = " & iBuzzTime & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- BUZZER -- NV Re-Boot Buzzer Time =" & iBuzzRbTime & vbCrLf
        End If
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetNvUserCode()
        Dim i As Integer
        Dim iSetCode(7) As Byte
        Dim iGetCode(7) As Byte
        Dim iGSNvCmd As Integer

        For i = 0 To 7
            ' Fills the bytes with the ASCII digits '0' to '7', which are &H30 to &H37.
            iSetCode(i) = i + AscW("0"c)
        Next

        iGSNvCmd = 1
        wdStatus = WD_GetSetNvUserCode(wdHandle, iGSNvCmd, iSetCode, iGetCode)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- USB CODE -- Code = "
            For i = 0 To 7
                ' Hex does not pad, so a byte below &H10 prints as a single digit.
                txtOutput.Text = txtOutput.Text & "0x" & Hex(iGetCode(i)) & " "
            Next
            txtOutput.Text = txtOutput.Text & vbCrLf
        End If

        ' Cleanup.
        For i = 0 To 7
            iSetCode(i) = 0
        Next
        iGSNvCmd = 1

        WD_GetSetNvUserCode(wdHandle, iGSNvCmd, iSetCode, iGetCode)
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub EnableDisablePcReset()
        Dim iResetBootPc As Integer
        Dim iStatus As Integer
        Dim iResetPcSecs As Integer

        ' These control the PC Reset aspect of the Watchdog
        iResetPcSecs = 10											' This will reset the PC in 10 seconds
        iResetBootPc = 1							' This re-arms the PC Reset

        wdStatus = WD_EnableDisablePcReset(wdHandle, iResetBootPc, iResetPcSecs, iStatus)

        'Note - If WD_EDPCR_STATUS is not ENABLED, then it will _not_ reset the PC
        '		 only the ADuC7026 will reboot.  The example sets ENABLE, so always resets the PC
        If (wdStatus = 0) Then
            ' Bit 16 of iStatus marks the request as rejected; when it is clear, the whole iStatus
            ' value is printed as the seconds left.
            If ((iStatus And &H10000) = 0) Then
                txtOutput.Text = txtOutput.Text & "-- Reset PC -- Reset will happen in " & iStatus & " seconds" & vbCrLf
            Else
                txtOutput.Text = txtOutput.Text & "-- Reset PC -- Reset Rejected - not armed." & vbCrLf
            End If
        End If
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetAuxillaryRelay()
        Dim iAuxPS As Integer
        Dim iNewAuxStatus As Integer
        Dim i As Integer

        ' Set the Auxillary Relay
        iNewAuxStatus = 257
        iNewAuxStatus = iNewAuxStatus Or 514
        wdStatus = WD_GetSetAuxRelay(wdHandle, iNewAuxStatus, iAuxPS)

        If wdStatus = 0 Then
            ' An empty loop of 16,777,216 passes holds the first state visibly before it is
            ' printed and changed; it blocks the UI thread meanwhile.
            For i = 0 To 16777215 Step 1
            Next
            txtOutput.Text = txtOutput.Text & "-- AUXRELAY -- Relay Status was = " & Hex(iAuxPS) & vbCrLf
        End If

        ' Change Current value with new value
        iNewAuxStatus = 0
        wdStatus = WD_GetSetAuxRelay(wdHandle, iNewAuxStatus, iAuxPS)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- AUXRELAY -- Relay Status is = " & Hex(iAuxPS) & vbCrLf
        End If

        '*3*
        'Set Relay back to WD_AUXPS_CLOSE
        iNewAuxStatus = 256
        ' &H300 (256 Or 512) differs from the first value &H303 only in the low two bits.
        iNewAuxStatus = iNewAuxStatus Or 512
        wdStatus = WD_GetSetAuxRelay(wdHandle, iNewAuxStatus, iAuxPS)
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetResetToAuxillaryRelay()
        Dim iNewRstAux As Integer
        Dim iRstAuxPS As Integer

        ' Get the Reset to Auxillary relay status
        iNewRstAux = 257
        iNewRstAux = iNewRstAux Or 514
        wdStatus = WD_GetSetRstToAuxRelay(wdHandle, iNewRstAux, iRstAuxPS)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- RSTAUXRLY -- Relay Status was = 0x = " & Hex(iRstAuxPS) & vbCrLf
        End If

        ' Get the new status only (Don't change)
        iNewRstAux = 0
        wdStatus = WD_GetSetRstToAuxRelay(wdHandle, iNewRstAux, iRstAuxPS)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- RSTAUXRLY -- Relay Status is = 0x = " & Hex(iRstAuxPS) & vbCrLf
        End If

        '*2*
        ' Set the Reset to Auxillary relay status back to original
        iNewRstAux = 256
        iNewRstAux = iNewRstAux Or 512
        wdStatus = WD_GetSetRstToAuxRelay(wdHandle, iNewRstAux, iRstAuxPS)

        ' Set the Reset to Aux Initial value to ON, Set Invert to OFF
        iNewRstAux = &H2000
        iNewRstAux = iNewRstAux Or &H1000
        ' &H2000 Or &H1000 gives &H3000; this last write's status is left in wdStatus unreported.
        wdStatus = WD_GetSetRstToAuxRelay(wdHandle, iNewRstAux, iRstAuxPS)
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetDigitalInput()
        Dim iBitMask As Integer
        Dim iDigIn As Integer
        Dim iScratch As Integer

        iBitMask = 192
        wdStatus = WD_GetDigitalIn(wdHandle, iScratch, iDigIn, iBitMask)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- DIGITALIN -- Input bits = " & Hex(iDigIn) & vbCrLf
            ' Only bit 0 decides High or Low, whatever other bits the mask returns.
            If (iDigIn And 1) Then
                txtOutput.Text = txtOutput.Text & "-- DIGITALIN -- Input is High" & vbCrLf
            Else
                txtOutput.Text = txtOutput.Text & "-- DIGITALIN -- Input is Low" & vbCrLf
            End If
        End If
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    ' Get the current input selection
    '-----------------------------------------------------------------------------
    Private Sub GetAnalog()
        Dim iAnalogIn As Integer
        Dim iWdType As Integer

        ' Get the current Analog Value based on which Analog address is in the Data Window.
        ' AD_AI_FROM_TEMP is default 
        wdStatus = WD_GetAnalogIn(wdHandle, iAnalogIn)

        ' The two statuses are added, and the voltage is printed only when their sum is 0.
        wdStatus = wdStatus + WD_GetWDogType(wdHandle, iWdType)
        If wdStatus = 0 Then
            ' Type 5 scales 0–255 to 0–330 hundredths of a volt, and other types to 0–500.
            ' Assigning the Double result to Integer rounds it: raw 128 gives 166 (1.66V) on type
            ' 5 and 251 (2.51V) otherwise.
            If iWdType = 5 Then
                ' Temp to Volts (Scale Factor 3.30 V)
                iAnalogIn = iAnalogIn * 330 / 255
            Else
                ' CSTP Power In Voltage
                iAnalogIn = iAnalogIn * 500 / 255
            End If
            ' Dividing by 100 turns the hundredths back into volts for display.
            txtOutput.Text = txtOutput.Text & "-- ANALOGIN -- Analog In = " & iAnalogIn / 100 & "V" & vbCrLf
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetPciDigIo()
        Dim iPciGSMask As Integer
        Dim iPciGSCmd As Integer
        Dim iPciGSData As Integer

        '*1*
        iPciGSMask = 6
        iPciGSCmd = 1 ' Cmd = Read
        wdStatus = WD_GetSetPciDigitalInOut(wdHandle, iPciGSMask, iPciGSData, iPciGSCmd)	' Do a READ
        If wdStatus = 0 Then
            ' The low nibble holds the outputs and bits 4–7 the inputs; for example, data &H5A
            ' prints out 0xA and in 0x5.
            txtOutput.Text = txtOutput.Text & "-- DIG OUT  --  Prior Digital Out = 0x" & _
                            Hex(iPciGSData And 15) & vbCrLf
            txtOutput.Text = txtOutput.Text & "-- DIG IN   -- Current Digital In = 0x" & _
                            Hex((iPciGSData And 240) >> 4) & vbCrLf
        End If

        '*2*
        iPciGSCmd = 0					' Write the current value
        ' iPciGSData still holds what the read returned, so this write sends back the values just
        ' read.
        wdStatus = WD_GetSetPciDigitalInOut(wdHandle, iPciGSMask, iPciGSData, iPciGSCmd)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- DIG OUT  --  Current Digital Out = 0x" & _
                            Hex(iPciGSData And 15) & vbCrLf
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    ' This works to turn ON and OFF the relay per the AUXRELAY() which
    ' sets the Reset to Auxillary Relay on the ADuC.
    '-----------------------------------------------------------------------------
    Private Sub GetSetPciRelays()
        Dim iPciRelays As Integer
        Dim iPciNewRelaySts As Integer
        Dim i As Integer

        ' Set the new value to one bit on the relay - 2 is requested,
        ' but prior status is bits 0 and 10 (WD_OTP_STATUS = 0x101)
        ' Set prior status return	
        iPciNewRelaySts = 257
        ' The three ORs give 257 Or 1036 Or 2096 = &HD3D.
        iPciNewRelaySts = iPciNewRelaySts Or 1036
        iPciNewRelaySts = iPciNewRelaySts Or 2096
        wdStatus = WD_GetSetPciRelays(wdHandle, iPciNewRelaySts, iPciRelays)
        If wdStatus = 0 Then
            ' An empty loop of 16,777,216 passes, run on the UI thread, is the pause before
            ' printing.
            For i = 0 To 16777215 Step 1 ' Pause to see it
            Next
            txtOutput.Text = txtOutput.Text & "-- RELAY   -- Relay Status was = 0x" & Hex(iPciRelays) & vbCrLf
        End If

        ' Set the Auxillary Relay - Changes current value to new value
        iPciNewRelaySts = 0
        wdStatus = WD_GetSetPciRelays(wdHandle, iPciNewRelaySts, iPciRelays)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- RELAY   -- New Relay Status = 0x" & Hex(iPciRelays) & vbCrLf
        End If

        ' Reset Current PCI Relay Status back
        iPciNewRelaySts = 256
        iPciNewRelaySts = iPciNewRelaySts Or 1024
        ' The restoring word is 256 Or 1024 Or 2080 = &HD20, which differs from &HD3D in bits 0,
        ' 2, 3 and 4.
        iPciNewRelaySts = iPciNewRelaySts Or 2080
        wdStatus = WD_GetSetPciRelays(wdHandle, iPciNewRelaySts, iPciRelays)
        Me.Refresh()

    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetExtSerPowerModule()
        Dim iSerPwrMod As Integer
        Dim iSerPwrModCmd As Integer

        '*1* Set Serial Port Power Module to Off
        iSerPwrModCmd = 2
        iSerPwrMod = 0
        wdStatus = WD_GetSetPowerModule(wdHandle, iSerPwrModCmd, iSerPwrMod)
        If wdStatus = 0 Then
            ' Bit 0 of the returned value gives the prior state; the line is printed only when
            ' that bit was set.
            If (iSerPwrMod And 1) Then
                txtOutput.Text = txtOutput.Text & "-- POWER MOD -- Power Module now Off.  Prior state was On." & vbCrLf
            End If
            ' Wait 1.75 seconds
            System.Threading.Thread.Sleep(1750)

            '*2* Set Serial Port Power Module to On
            iSerPwrModCmd = 1
            iSerPwrMod = 0
            wdStatus = WD_GetSetPowerModule(wdHandle, iSerPwrModCmd, iSerPwrMod)
        End If
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    ' This function only works with Ethernet Watchdogs
    '-----------------------------------------------------------------------------
    Private Sub SetIpAddresses()
        Dim iIpAddr() As Byte = {192, 168, 1, 75}
        Dim iMask() As Byte = {255, 255, 255, 0}
        Dim iGateway() As Byte = {192, 168, 1, 1}
        Dim iSetIpCmd As Integer
        Dim iReboot As Integer

        iSetIpCmd = 1
        ' iReboot receives a value from the call that is not read here.
        wdStatus = WD_SetIpAddresses(wdHandle, iSetIpCmd, iIpAddr, iMask, iGateway, iReboot)

        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- IP ADD -- Set to: " & _
                    iIpAddr(0) & "." & _
                    iIpAddr(1) & "." & _
                    iIpAddr(2) & "." & _
                    iIpAddr(3) & "." & vbCrLf
        End If
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    ' This function only works with Ethernet Watchdogs
    '-----------------------------------------------------------------------------
    Private Sub GetIpAddresses()
        Dim iIpAddr() As Byte = {192, 168, 1, 75}
        Dim iMask() As Byte = {255, 255, 255, 0}
        Dim iGateway() As Byte = {255, 255, 255, 0}
        Dim iGetIpCmd As Integer
        Dim iReboot As Integer

        iGetIpCmd = 0
        wdStatus = WD_GetIpAddresses(wdHandle, iGetIpCmd, iIpAddr, iMask, iGateway, iReboot)

        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- IP ADD -- Current IP: " & _
                    iIpAddr(0) & "." & _
                    iIpAddr(1) & "." & _
                    iIpAddr(2) & "." & _
                    iIpAddr(3) & "." & vbCrLf
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetUdpPort()
        Dim iPortNum As Integer
        Dim iGSNvCmd As Integer
        Dim iPort As Integer

        iGSNvCmd = 1
        iPort = 65000 'default UDP port = 10,000
        wdStatus = WD_GetSetNvUdpPortNum(wdHandle, iGSNvCmd, iPort, iPortNum)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- UDP Port --  Port set to " & iPortNum & vbCrLf
        End If

        iPort = 0
        wdStatus = WD_GetSetNvUdpPortNum(wdHandle, iGSNvCmd, iPort, iPortNum)
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetMacAddress()
        Dim iSerNum(5) As Byte
        wdStatus = WD_GetMacAddress(wdHandle, iSerNum)
        If wdStatus = 0 Then
            ' Hex does not pad, so a byte such as &H0A appears as "A".
            txtOutput.Text = txtOutput.Text & "-- MAC ADD -- " & _
                    Hex(iSerNum(0)) & ":" & _
                    Hex(iSerNum(1)) & ":" & _
                    Hex(iSerNum(2)) & ":" & _
                    Hex(iSerNum(3)) & ":" & _
                    Hex(iSerNum(4)) & ":" & _
                    Hex(iSerNum(5)) & ":" & vbCrLf
        End If
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub EthernetReset()
        Dim iAction As Integer

        ' Depending on the action, the device won't necessarily respond
        iAction = 1
        iAction = iAction Or 2
        ' 1 Or 2 Or 64 gives an action word of 67 (&H43).
        iAction = iAction Or 64
        wdStatus = WD_ResetRebootEthernet(wdHandle, iAction)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- ETH RST -- Ethernet Reset/Reboot OK" & vbCrLf
        End If
        Me.Refresh()
    End Sub
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    Private Sub GetSetUsbSuspend()
        Dim iRes As Integer
        Dim iUsbSuspendTime As Integer
        Dim iNewSuspendTime As Integer
        Dim iUsbSuspendRes As Integer

        iUsbSuspendRes = 1
        iUsbSuspendRes = iUsbSuspendRes Or 2
        ' 1 Or 2 Or 4 gives flags 7; the follow-up call builds 1 Or 2 = 3 instead.
        iUsbSuspendRes = iUsbSuspendRes Or 4
        iUsbSuspendTime = 45					' Desired suspend time in minutes
        wdStatus = WD_GetSetUsbSuspendMode(wdHandle, iUsbSuspendRes, iUsbSuspendTime, iRes, iNewSuspendTime)
        If wdStatus = 0 Then
            txtOutput.Text = txtOutput.Text & "-- USB MODE -- New Suspend Timer = " & iNewSuspendTime & vbCrLf
            ' Bit 2 (value 4) of iRes, tested as a nonzero Integer, signals that the suspend
            ' request was ignored.
            If (iRes And 4) Then
                txtOutput.Text = txtOutput.Text & "-- USB MODE -- Suspend Ignored" & vbCrLf
            End If
            iUsbSuspendRes = 1
            iUsbSuspendTime = 0
            iUsbSuspendRes = iUsbSuspendRes Or 2
            wdStatus = WD_GetSetUsbSuspendMode(wdHandle, iUsbSuspendRes, iUsbSuspendTime, iRes, iNewSuspendTime)
        End If
        Me.Refresh()
    End Sub

    '-----------------------------------------------------------------------------
    ' This sets back to the default
    '-----------------------------------------------------------------------------
    Private Sub GetSetEtherAllow()
        Dim iTempArray(7) As Byte
        Dim iTempArray1(7) As Byte
        Dim i As Integer
        Dim iSetGetCmd As Integer
        Dim TempDefVal As Long
        Dim TempVal As Long

        iSetGetCmd = 1
        ' As a Long this literal is -1 (all bits set); the Xor with 2 clears bit 1, giving -3 =
        ' &HFFFFFFFFFFFFFFFD.
        TempDefVal = &HFFFFFFFFFFFFFFFF
        TempDefVal = TempDefVal Xor 2L
        ' Stores the Long most-significant byte first: iTempArray(7) gets &HFD, and because >>
        ' keeps the sign, every earlier byte gets &HFF.
        For i = 7 To 0 Step -1
            iTempArray(i) = TempDefVal And &HFF
            TempDefVal = TempDefVal >> 8
        Next

        wdStatus = WD_GetSetEtherAllowed(wdHandle, iSetGetCmd, iTempArray, iTempArray1)
        If wdStatus = 0 Then
            TempVal = 0
            ' Rebuilds the Long from iTempArray, the array passed in, shifting each byte in from
            ' the right. The last step is (&H00FFFFFFFFFFFFFF << 8) + &HFD = -3, which Hex prints
            ' as FFFFFFFFFFFFFFFD without overflowing.
            For i = 0 To 7 Step 1
                TempVal = (TempVal << 8) + iTempArray(i)
            Next
            txtOutput.Text = txtOutput.Text & "-- ETH ALLOW -- Allow bits write OK - Bits = 0x" & _
                    Hex(TempVal) & vbCrLf
        End If

        For i = 7 To 0 Step -1
            ' Setting all eight bytes to &HFF makes the final write send the all-ones mask.
            iTempArray(i) = &HFF
        Next
        wdStatus = WD_GetSetEtherAllowed(wdHandle, iSetGetCmd, iTempArray, iTempArray1)
        Me.Refresh()
    End Sub

    Private Sub fclsStartForm1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
