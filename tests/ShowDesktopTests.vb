Imports show_desktop

Public Class ShowDesktopTests
    ''' <summary>Starts the program as My.Application does, from no stored settings.</summary>
    Private Shared Function Start() As StartForm
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Show Desktop Settings", False)
        Settings.ExclusionList.Clear()
        Host.CloseForms(GetType(StartForm))
        Dim form As StartForm = Host.Forms(GetType(StartForm)).StartForm
        form.Show()
        Return form
    End Function

    Private Shared Function Button() As ShowDesktopButton
        Return Host.Forms(GetType(StartForm)).ShowDesktopButton
    End Function

    <Fact>
    Public Sub StartShowsTheButtonAtTheFarEndOfTheTaskbarAndHidesTheOriginal()
        Host.Run(Sub()
                     Start()
                     Assert.Equal(New Rectangle(1009, 728, 15, 40), Button().Bounds)
                     Assert.True(Button().Visible)
                     Assert.Contains("105 0", Host.Calls("ShowWindow"))
                 End Sub)
    End Sub
End Class
