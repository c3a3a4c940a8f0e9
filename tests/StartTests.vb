''' <summary>
''' Start through the form, against the stand-in DLL (stubs/libWDog.so) and board files written here.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' The board path reaches the form only through the process-wide WDOG_BOARD variable, so it is
    ''' set before the form is built; Using disposes the form so no window is left open for the next
    ''' test.
    ''' </summary>
    Private Shared Function ClickStart(boardPath As String) As String
        Environment.SetEnvironmentVariable("WDOG_BOARD", boardPath)
        Using form As New fclsStartForm1()
            ' PerformClick does nothing unless the button can be selected, which needs the form
            ' shown.
            form.Show()
            CType(form.Controls("btnStart"), Button).PerformClick()
            ' The click's handler runs synchronously, so the output box is complete when it is
            ' read here.
            Return form.Controls("txtOutput").Text
        End Using
    End Function

    ''' <summary>
    ''' Each argument becomes one line of a temporary board file, which is deleted even if the form
    ''' throws.
    ''' </summary>
    Private Shared Function ClickStartOn(ParamArray boardLines() As String) As String
        Dim board As String = Path.GetTempFileName()
        Try
            File.WriteAllLines(board, boardLines)
            Return ClickStart(board)
        Finally
            File.Delete(board)
        End Try
    End Function

    <Fact>
    Public Sub ListsTheBoardOnASerialPortWithItsDriverMessage()
        ' Values here are traced into the expected text: firmware 0x0203 shows as "2.3", dipsw
        ' 0x0F as "0xF", and comport 3 as "COM3".
        Dim output = ClickStartOn("type 5", "status 0x1A4", "dipsw 0x0F", "firmware 0x0203",
                                  "tickle 42", "diag 0xA5", "comport 3", "rstauxrelay 1",
                                  "message Board ready")

        ' Assert.Equal compares character by character, so every spelling and spacing in the
        ' expected text, including "Sucessfully", must match the form's output exactly.
        Assert.Equal(vbCrLf &
            "DLL Version: 1.2.3" & vbCrLf &
            "DLL Type #: 10" & vbCrLf &
            "WDog Opened Sucessfully!" & vbCrLf &
            "Com Port: COM3 is Open" & vbCrLf &
            "InfoMessage: Board ready" & vbCrLf &
            "-- Type    -- Board Type = 5" & vbCrLf &
            "-- STATUS -- Board Status Bits = 0x1A4" & vbCrLf &
            "-- VERSION -- Firmware Version: 2.3" & vbCrLf &
            "-- DIP SW -- Current Dip Switch = 0xF" & vbCrLf &
            "-- TICKLE -- Tickle count = 42" & vbCrLf &
            "-- DIAG   -- Board Diagnostic Bits = 0xA5" & vbCrLf &
            "-- LOW TEMP OFF -- Low Temp Option SET successful" & vbCrLf &
            "-- LOW TEMP OFF -- Low Temp Option Read successful" & vbCrLf &
            "-- RSTAUXRLY -- Relay Status was = 0x = 1" & vbCrLf &
            "-- RSTAUXRLY -- Relay Status is = 0x = 3" & vbCrLf &
            "WDog Closed." & vbCrLf, output)
    End Sub

    <Fact>
    Public Sub LeavesOutComPortAndMessageForABoardWithNeither()
        ' With comport 0 and no message line, the form prints neither the port nor the info
        ' message.
        Dim output = ClickStartOn("type 2", "status 0", "dipsw 0", "firmware 0x0100",
                                  "tickle 0", "diag 0", "comport 0", "rstauxrelay 0")

        Assert.DoesNotContain("Com Port", output)
        Assert.DoesNotContain("InfoMessage", output)
        ' Checks that the board type follows the open line directly, with nothing printed between
        ' them.
        Assert.Contains("WDog Opened Sucessfully!" & vbCrLf & "-- Type    -- Board Type = 2" & vbCrLf, output)
        Assert.EndsWith("WDog Closed." & vbCrLf, output)
    End Sub

    <Fact>
    Public Sub StopsAtTheOpenErrorWhenTheBoardFileIsMissing()
        Dim output = ClickStart(Path.Combine(Path.GetTempPath(), "no-such-board.txt"))

        ' A missing board file fails the open, so output stops at the error, with no trailing
        ' newline and no later steps or close line.
        Assert.EndsWith("DLL Type #: 10" & vbCrLf & "** ERROR ** Open error = 1", output)
    End Sub

End Class
