' Options dialog for the show-desktop button, peek and clock placement. Scroll handlers keep each
' slider's label in step with its value, and Default resets the controls to fixed values. Apply
' copies every control into Settings, refreshes the button, re-places the tray when clock moving
' is on or was on, and then saves. Exit shuts down the whole application through StartForm rather
' than just this window.
Namespace show_desktop
''' <summary>
''' Controls are filled from Settings on load and written back only on Apply.
''' </summary>
Public Class OptionsWindow

    ''' <summary>
    ''' MoveClock as of the last load or Apply, so Apply can still restore the tray after the box is
    ''' unchecked.
    ''' </summary>
    Dim OriginallyMoved As Boolean

    Private Sub OptionsWindow_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        WidthBar.Value = Settings.ButtonWidth
        WidthLabel.Text = WidthBar.Value & " Pixels"
        BtnOpacityBar.Value = Settings.ButtonOpacity
        ' Opacity is stored on a 0–255 scale and shown as a percentage, e.g. 128 / 2.55 = 50.2,
        ' which rounds to "50%".
        BtnOpacityLabel.Text = Math.Round((BtnOpacityBar.Value / 2.55), 0) & "%"
        ' A MinimizeMethod other than 1 or 2 leaves both boxes in their designer state.
        If Settings.MinimizeMethod = 1 Then
            ToggleBox.Checked = True
            MinimizeWinBox.Checked = False
        ElseIf Settings.MinimizeMethod = 2 Then
            ToggleBox.Checked = False
            MinimizeWinBox.Checked = True
        End If
        EnablePeekBox.Checked = Settings.EnablePeek
        EnableFadingBox.Checked = Settings.FadePeek
        PeekOpacityBar.Value = Settings.PeekOpacity
        PeekOpacityLabel.Text = Math.Round((PeekOpacityBar.Value / 2.55), 0) & "%"
        PeekDelayBox.Value = Settings.PeekDelay
        MoveClockBox.Checked = Settings.MoveClock
        OriginallyMoved = Settings.MoveClock
        ShowSplashBox.Checked = Settings.ShowSplash
        RunAtStartupBox.Checked = Settings.ShowOnStartup
    End Sub

    Private Sub ExclusionBtn_Click(sender As Object, e As EventArgs) Handles ExclusionBtn.Click
        ' Passing Me makes this form the owner, so the manager stays above it.
        ExclusionManager.Show(Me)
        ExclusionBtn.Enabled = False
        ApplyButton.Enabled = False
    End Sub

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Settings.ButtonWidth = WidthBar.Value
        Settings.ButtonOpacity = BtnOpacityBar.Value
        ' If both boxes or neither box is checked, the value falls back to 1, the same as toggle.
        If ToggleBox.Checked = True And MinimizeWinBox.Checked = False Then
            Settings.MinimizeMethod = 1
        ElseIf ToggleBox.Checked = False And MinimizeWinBox.Checked = True Then
            Settings.MinimizeMethod = 2
        Else
            Settings.MinimizeMethod = 1
        End If
        Settings.EnablePeek = EnablePeekBox.Checked
        Settings.FadePeek = EnableFadingBox.Checked
        Settings.PeekOpacity = PeekOpacityBar.Value
        Settings.PeekDelay = PeekDelayBox.Value
        Settings.MoveClock = MoveClockBox.Checked
        Settings.ShowSplash = ShowSplashBox.Checked
        Settings.ShowOnStartup = RunAtStartupBox.Checked
        ' The button picks up the new width and opacity right away, before the values are saved.
        ShowDesktopButton.UpdateButton()
        ' ReturnTray is skipped only when the clock was not moved before and is still not moved.
        If Settings.MoveClock = True Then
            StartForm.ReturnTray()
        ElseIf OriginallyMoved = True Then
            StartForm.ReturnTray()
        End If
        ' The baseline moves forward, so a later Apply compares against this state.
        OriginallyMoved = MoveClockBox.Checked
        Settings.Save()
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        ' Ends the whole application, where Close on this window would only close it.
        StartForm.CloseAll()
    End Sub

    Private Sub WidthBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WidthBar.Scroll
        WidthLabel.Text = WidthBar.Value & " Pixels"
    End Sub

    Private Sub BtnOpacityBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpacityBar.Scroll
        BtnOpacityLabel.Text = Math.Round((BtnOpacityBar.Value / 2.55), 0) & "%"
    End Sub

    Private Sub PeekOpacityBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeekOpacityBar.Scroll
        PeekOpacityLabel.Text = Math.Round((PeekOpacityBar.Value / 2.55), 0) & "%"
    End Sub

    ''' <summary>
    ''' Only the controls change here; nothing reaches Settings until Apply.
    ''' </summary>
    Private Sub DefaultButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultButton.Click
        WidthBar.Value = 15
        BtnOpacityBar.Value = 255
        ToggleBox.Checked = False
        MinimizeWinBox.Checked = True
        EnablePeekBox.Checked = True
        EnableFadingBox.Checked = False
        PeekOpacityBar.Value = 255
        PeekDelayBox.Value = 0.5D
        MoveClockBox.Checked = False
        ShowSplashBox.Checked = True
        RunAtStartupBox.Checked = False
        ' Setting Value from code raises no Scroll event, so the labels are updated by hand.
        PeekOpacityLabel.Text = Math.Round((PeekOpacityBar.Value / 2.55), 0) & "%"
        BtnOpacityLabel.Text = Math.Round((BtnOpacityBar.Value / 2.55), 0) & "%"
        WidthLabel.Text = WidthBar.Value & " Pixels"
    End Sub
End Class
End Namespace
