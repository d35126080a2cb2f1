Imports show_deskbtn

Public Class XpButtonTests
    ''' <summary>Starts the program as My.Application does, from the default settings.</summary>
    Private Shared Function Start() As Aero_Button
        Host.Settings(GetType(Aero_Button)).Reset()
        Host.CloseForms(GetType(Aero_Button))
        Dim form As Aero_Button = Host.Forms(GetType(Aero_Button)).Aero_Button
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub StartSitsInTheTaskbarAtItsHeightAndTheWidthSetting()
        Host.Run(Sub()
                     Dim button = Start()
                     Assert.Equal(New Rectangle(1024 - 15, 0, 15, 40), button.Bounds)
                     Assert.True(button.Visible)
                 End Sub)
    End Sub
End Class
