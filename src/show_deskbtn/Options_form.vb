' An options dialog that loads the saved settings into its controls, lets the user edit them, and
' writes them back when the apply button is pressed. Load reloads My.Settings, fills the controls,
' then disables apply, and every control change handler enables it again. Pressing apply stores
' the chosen show method, delay, width and visibility flags. It then reads the taskbar position
' through FindWindow and GetWindowRect before calling Aero_Button.Adjust, and saves. Releasing the
' button shows Aero_Button if it is hidden, and several handlers end by starting
' Aero_Button.give_mem and calling Aero_Button.FlushMemory.
Namespace show_deskbtn
Public Class Options_form

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles close_button.Click
        ' Closing the dialog ends with the same give_mem and FlushMemory calls that follow load
        ' and apply.
        Me.Close()
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()
    End Sub
    Private Sub exit_all_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_all.Click
        ' Hides min_icon first, then closes the Aero_Button form.
        Aero_Button.min_icon.Visible = False
        Aero_Button.Close()
    End Sub

    Private Sub apply_button_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles apply_button.MouseDown
        ' The radio buttons map to show_method 1, 2 or 3; if none is checked, method 1 is stored
        ' together with a 0.5 second delay.
        If (On_click.Checked = True) Then
            My.Settings.show_method = 1
        ElseIf (min_click.Checked = True) Then
            My.Settings.show_method = 2
        ElseIf (On_msover.Checked = True) Then
            My.Settings.show_method = 3
            ' The delay is only stored and applied in mouse-over mode. It is in seconds and
            ' becomes the timer interval in milliseconds, so 1.5 gives 1500, while anything below
            ' 0.5 uses 1 millisecond instead.
            My.Settings.ms_delay = edit_delay.Value
            If (My.Settings.ms_delay < 0.5) Then
                Aero_Button.delay_timer.Interval = 1
            Else
                Aero_Button.delay_timer.Interval = edit_delay.Value * 1000
            End If
        Else
            My.Settings.show_method = 1
            My.Settings.ms_delay = 0.5
        End If

        My.Settings.my_width = WidthTracker.Value
        My.Settings.splash_tgl = splash_on.Checked
        My.Settings.chng_visibility = button_visible.Checked
        My.Settings.ms_md_on_off = ms_md_visible.Checked
        Dim hwnd As Long
        Dim my_rec As Rectangle
        ' The taskbar window is found by its class name Shell_TrayWnd with no window name, and its
        ' bounds are read into my_rec.
        hwnd = FindWindow("Shell_TrayWnd", vbNullString)
        Call GetWindowRect(hwnd, my_rec)
        ' When my_rec.Height equals the screen height minus my_rec.Y (for example Y 0 and Height
        ' 1080 on a 1080-pixel screen), the message is shown instead of calling Adjust. The
        ' settings are saved in both cases.
        If (my_rec.Height = (My.Computer.Screen.Bounds.Height - my_rec.Y)) Then
            MsgBox("Please move the taskbar to the top or bottom of the screen      ", MsgBoxStyle.Critical, "Error")
        Else
            Aero_Button.Adjust()
        End If
        My.Settings.Save()
    End Sub

    Private Sub apply_button_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles apply_button.MouseUp
        ' Runs after MouseDown has applied the settings; if Aero_Button is hidden it is shown,
        ' focus returns to this dialog and apply is disabled.
        If (Aero_Button.Visible = False) Then
            Aero_Button.Visible = True
            Me.Focus()
            apply_button.Enabled = False
        End If
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()
    End Sub
    Private Sub Options_form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reload discards unsaved changes, so the controls show the stored values.
        My.Settings.Reload()
        edit_delay.Value = My.Settings.ms_delay
        WidthTracker.Value = My.Settings.my_width
        splash_on.Checked = My.Settings.splash_tgl
        button_visible.Checked = My.Settings.chng_visibility
        ' The secondary checkbox is usable only while button_visible is set, matching the rule in
        ' button_visible_MouseUp.
        ms_md_visible.Enabled = My.Settings.chng_visibility
        ms_md_visible.Checked = My.Settings.ms_md_on_off
        WidthLabel.Text = "Width = " & WidthTracker.Value & " pixels"


        ' Each show method checks its radio button and enables the delay controls only for
        ' mouse-over mode (3); any other value leaves the radio buttons as they are.
        If (My.Settings.show_method = 1) Then
            On_msover.Checked = False
            min_click.Checked = False
            On_click.Checked = True
            edit_delay.Enabled = False
            delay_label.Enabled = False
            scnd_label.Enabled = False
        ElseIf (My.Settings.show_method = 2) Then
            On_msover.Checked = False
            min_click.Checked = True
            On_click.Checked = False
            edit_delay.Enabled = False
            delay_label.Enabled = False
            scnd_label.Enabled = False
        ElseIf (My.Settings.show_method = 3) Then
            On_msover.Checked = True
            min_click.Checked = False
            On_click.Checked = False
            edit_delay.Enabled = True
            delay_label.Enabled = True
            scnd_label.Enabled = True
        End If
        ' Filling the controls above fires their change handlers, which enable apply, so it is
        ' disabled again here to show nothing is pending.
        apply_button.Enabled = False
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()
    End Sub

    Private Sub On_msover_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles On_msover.MouseClick
        ' The delay controls are enabled only for the mouse-over method; the two click methods
        ' disable them.
        edit_delay.Enabled = True
        delay_label.Enabled = True
        scnd_label.Enabled = True
    End Sub

    Private Sub On_click_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles On_click.Click
        edit_delay.Enabled = False
        delay_label.Enabled = False
        scnd_label.Enabled = False
    End Sub

    Private Sub min_click_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles min_click.Click
        edit_delay.Enabled = False
        delay_label.Enabled = False
        scnd_label.Enabled = False
    End Sub

    Private Sub WidthTracker_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WidthTracker.ValueChanged
        ' Every setting change enables apply until the next apply or load.
        apply_button.Enabled = True
    End Sub
    Private Sub button_visible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_visible.CheckedChanged
        apply_button.Enabled = True
    End Sub
    Private Sub On_click_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles On_click.CheckedChanged
        apply_button.Enabled = True
    End Sub
    Private Sub min_click_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles min_click.CheckedChanged
        apply_button.Enabled = True
    End Sub
    Private Sub On_msover_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles On_msover.CheckedChanged
        apply_button.Enabled = True
    End Sub
    Private Sub start_up_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        apply_button.Enabled = True
    End Sub

    Private Sub WidthTracker_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WidthTracker.Scroll
        ' The label follows the slider while dragging; the value is stored only on apply.
        WidthLabel.Text = "Width = " & WidthTracker.Value & " pixels"
    End Sub

    Private Sub edit_delay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles edit_delay.ValueChanged
        apply_button.Enabled = True
    End Sub

    Private Sub splash_on_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles splash_on.CheckedChanged
        apply_button.Enabled = True
    End Sub
    Private Sub button_visible_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles button_visible.MouseUp
        ' Unchecking button_visible also clears and disables ms_md_visible, so ms_md_on_off is
        ' saved as off while the button is hidden.
        If (button_visible.Checked = False) Then
            ms_md_visible.Checked = False
            ms_md_visible.Enabled = False
        ElseIf (button_visible.Checked = True) Then
            ms_md_visible.Enabled = True
        End If
    End Sub

    Private Sub ms_md_visible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ms_md_visible.CheckedChanged
        apply_button.Enabled = True
    End Sub

    ''' <summary>
    ''' Auto lets the runtime pick the ANSI or Unicode entry point; the window bounds are written
    ''' into the Rectangle passed by reference.
    ''' </summary>
    Private Declare Auto Function GetWindowRect Lib "user32.dll" Alias "GetWindowRect" (ByVal hwnd As Integer, ByRef lpRect As Rectangle) As Integer

    Private Declare Auto Function FindWindow Lib "user32.dll" Alias "FindWindow" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpWindowName As String) As IntPtr
End Class
End Namespace
