Namespace show_desktop
''' <summary>
''' Controls are filled from My.Settings on load and written back only on Apply.
''' </summary>
Public Class OptionsWindow

    ''' <summary>
    ''' Tray-overlap setting as of load or the last apply, used to detect it being switched off.
    ''' </summary>
    Dim OriginallyMoved As Boolean

    Private Sub SettingsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Value throws if the stored setting is outside the bar's range: width 5 to 50, opacities
        ' 50 to 255, delay 0.5 to 10.
        WidthBar.Value = My.Settings.ButtonWidth
        WidthLabel.Text = (WidthBar.Value & " Pixels").ToString
        BtnOpacityBar.Value = My.Settings.ButtonOpacity
        ' Maps 50 to 255 onto a percentage, e.g. 230 / 2.55 rounds to 90%.
        BtnOpacityLabel.Text = (Math.Round((BtnOpacityBar.Value / 2.55), 0) & "%").ToString
        ' Any other stored value leaves the designer default, Toggle Desktop.
        If My.Settings.MinimizeMethod = 1 Then
            ToggleBox.Checked = True
            MinimizeWinBox.Checked = False
        ElseIf My.Settings.MinimizeMethod = 2 Then
            ToggleBox.Checked = False
            MinimizeWinBox.Checked = True
        End If
        EnablePeekBox.Checked = My.Settings.EnablePeek
        EnableFadingBox.Checked = My.Settings.FadePeek
        PeekOpacityBar.Value = My.Settings.PeekOpacity
        PeekOpacityLabel.Text = (Math.Round((PeekOpacityBar.Value / 2.55), 0) & "%").ToString
        PeekDelayBox.Value = My.Settings.PeekDelay
        MoveClockBox.Checked = My.Settings.MoveClock
        OriginallyMoved = My.Settings.MoveClock
        ShowSplashBox.Checked = My.Settings.ShowSplash
        RunAtStartupBox.Checked = My.Settings.ShowOnStartup
    End Sub

    Private Sub ExclusionBtn_Click(sender As Object, e As EventArgs) Handles ExclusionBtn.Click
        ExclusionManager.Show(Me)
        ExclusionBtn.Enabled = False
        ApplyButton.Enabled = False
    End Sub

    Private Sub ApplyButton_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        My.Settings.ButtonWidth = WidthBar.Value
        My.Settings.ButtonOpacity = BtnOpacityBar.Value
        ' Neither or both checked falls back to method 1.
        If ToggleBox.Checked = True And MinimizeWinBox.Checked = False Then
            My.Settings.MinimizeMethod = 1
        ElseIf ToggleBox.Checked = False And MinimizeWinBox.Checked = True Then
            My.Settings.MinimizeMethod = 2
        Else
            My.Settings.MinimizeMethod = 1
        End If
        My.Settings.EnablePeek = EnablePeekBox.Checked
        My.Settings.FadePeek = EnableFadingBox.Checked
        My.Settings.PeekOpacity = PeekOpacityBar.Value
        My.Settings.PeekDelay = PeekDelayBox.Value
        My.Settings.MoveClock = MoveClockBox.Checked
        My.Settings.ShowSplash = ShowSplashBox.Checked
        My.Settings.ShowOnStartup = RunAtStartupBox.Checked
        ShowDesktopButton.UpdateButton()
        ' Runs when the option is on now or was on before, so switching it off also reaches
        ' ReturnTray.
        If My.Settings.MoveClock = True Then
            StartForm.ReturnTray()
        ElseIf OriginallyMoved = True Then
            StartForm.ReturnTray()
        End If
        ' The next apply compares against what was just applied.
        OriginallyMoved = MoveClockBox.Checked
        My.Settings.Save()
    End Sub

    Private Sub CloseButton_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub ExitButton_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        StartForm.CloseAll()
    End Sub

    Private Sub WidthBar_Scroll_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WidthBar.Scroll
        WidthLabel.Text = (WidthBar.Value & " Pixels").ToString
    End Sub

    Private Sub BtnOpacityBar_Scroll_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpacityBar.Scroll
        BtnOpacityLabel.Text = (Math.Round((BtnOpacityBar.Value / 2.55), 0) & "%").ToString
    End Sub

    Private Sub PeekOpacityBar_Scroll_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeekOpacityBar.Scroll
        PeekOpacityLabel.Text = (Math.Round((PeekOpacityBar.Value / 2.55), 0) & "%").ToString
    End Sub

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
        ' Setting Value in code does not raise Scroll, so the labels are refreshed here.
        PeekOpacityLabel.Text = (Math.Round((PeekOpacityBar.Value / 2.55), 0) & "%").ToString
        BtnOpacityLabel.Text = (Math.Round((BtnOpacityBar.Value / 2.55), 0) & "%").ToString
        WidthLabel.Text = (WidthBar.Value & " Pixels").ToString
    End Sub
End Class
End Namespace
