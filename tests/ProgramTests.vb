' Forms on two test threads make Mono abort the run, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ProgramTests

    <Fact>
    Public Sub MainShowsTheWindowAndExitEndsTheProgram()
        Dim title As String = Nothing
        Dim clicks As Integer
        ' Clicks Exit once; should the window stay open, it is closed so that the test ends.
        Dim clickExit As EventHandler =
            Sub(sender, e)
                If Application.OpenForms.Count = 0 Then Return
                Dim form = Application.OpenForms(0)
                clicks += 1
                If clicks > 1 Then form.Close() : Return
                title = form.Text
                CType(form.Controls("btnExit"), Button).PerformClick()
            End Sub

        AddHandler Application.Idle, clickExit
        Try
            fclsStartForm1.Main()
        Finally
            RemoveHandler Application.Idle, clickExit
        End Try

        Assert.Equal("DLL Test", title)
        Assert.Equal(1, clicks)
        Assert.Equal(0, Application.OpenForms.Count)
    End Sub

End Class
