Imports show_deskbtn

''' <summary>
''' Each test runs inside Host.Run and drives the form through Start, which resets the settings
''' first, so no test depends on settings saved by another test.
''' </summary>
Public Class XpButtonTests
    ''' <summary>
    ''' Each entry is one keybd_event call as Host.Calls records it; a single press is expected to
    ''' add exactly these four entries in this order.
    ''' </summary>
    Private Shared ReadOnly WinD As String() = {"91 0 0 0", "68 0 0 0", "68 0 2 0", "91 0 2 0"}
    ''' <summary>
    ''' Same shape as WinD with only the second key changed, so the tests can tell the two show
    ''' methods apart by the recorded calls alone.
    ''' </summary>
    Private Shared ReadOnly WinM As String() = {"91 0 0 0", "77 0 0 0", "77 0 2 0", "91 0 2 0"}
    ''' <summary>
    ''' A desktop line whose tray window is 60 wide and 768 tall; both Start and Refresh must reject
    ''' it with an error box rather than place the button.
    ''' </summary>
    Private Const SideTaskbar As String = "100 0 Shell_TrayWnd 0 0 60 768 0x10000000 0x80 -"

    ''' <summary>Starts the program as My.Application does, from the default settings changed by change.</summary>
    Private Shared Function Start(Optional ByVal change As Action(Of Object) = Nothing) As Aero_Button
        ' The settings are reset and then saved after the change, so the form reads the changed
        ' values when it loads rather than stale ones from an earlier test.
        Dim settings = Host.Settings(GetType(Aero_Button))
        settings.Reset()
        If change IsNot Nothing Then
            change(settings)
            settings.Save()
        End If
        ' Closing any open Aero_Button first makes the default instance fetched next a new form
        ' that runs its load code again.
        Host.CloseForms(GetType(Aero_Button))
        Dim form As Aero_Button = Forms().Aero_Button
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Returns Object so that members such as Aero_Button and Options_form are resolved late, at
    ''' run time.
    ''' </summary>
    Private Shared Function Forms() As Object
        Return Host.Forms(GetType(Aero_Button))
    End Function

    Private Shared Function Settings() As Object
        Return Host.Settings(GetType(Aero_Button))
    End Function

    Private Shared Function Keys() As String()
        Return Host.Calls("keybd_event")
    End Function

    ''' <summary>
    ''' Enter and leave handlers take plain EventArgs; the other mouse handlers get a single left
    ''' click at (3, 3), inside every box the tests use.
    ''' </summary>
    Private Shared Sub Mouse(ByVal box As Control, ByVal method As String)
        If method = "OnMouseEnter" Or method = "OnMouseLeave" Then
            Host.Raise(box, method, EventArgs.Empty)
        Else
            Host.Raise(box, method, New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0))
        End If
    End Sub

    ''' <summary>
    ''' The order is fixed as top, bottom, left, right, inside, so two captures can be compared
    ''' element by element.
    ''' </summary>
    Private Shared Function Skins(ByVal button As Aero_Button) As Image()
        Return {button.top_box.Image, button.bottom_box.Image, button.left_box.Image, button.right_box.Image, button.inside_box.Image}
    End Function

    Private Shared Function OpenOptions(ByVal button As Aero_Button) As Options_form
        button.OptionsToolStripMenuItem.PerformClick()
        Return Forms().Options_form
    End Function

    <Fact>
    Public Sub StartSitsInTheTaskbarAtItsHeightAndTheWidthSettingAndShowsTheSplash()
        Host.Run(Sub()
                     Dim button = Start()
                     ' The default desktop gives x = 1024 - 15 = 1009, the 15-pixel default width,
                     ' and the 40-pixel taskbar height.
                     Assert.Equal(New Rectangle(1024 - 15, 0, 15, 40), button.Bounds)
                     Assert.True(button.Visible)
                     ' The recorded SetParent calls must include one that moves the button's
                     ' handle into window 100.
                     Assert.Contains(Host.Hwnd(button) & " 100", Host.Calls("SetParent"))
                     Assert.True(DirectCast(Forms().Splash_Screen, Form).Visible)

                     ' Closing the first run's forms means any splash still open after the next
                     ' start could only come from that start.
                     Host.CloseForms(GetType(Aero_Button))
                     Start(Sub(s) s.splash_tgl = False)
                     Assert.Empty(Application.OpenForms.OfType(Of Splash_Screen)())
                 End Sub)
    End Sub

    <Fact>
    Public Sub StartWithASideTaskbarSaysSoAndCloses()
        Host.Run(Sub()
                     Host.UseDesktop(Host.ExampleWith(SideTaskbar))
                     Dim button As Aero_Button = Nothing
                     ' Start runs inside AnswerMessageBox so the error box is answered; the form
                     ' is assigned before it closes, which lets the next line check it was
                     ' disposed.
                     Assert.Equal("Error", Host.AnswerMessageBox(Sub() button = Start()))
                     Assert.True(button.IsDisposed)
                 End Sub)
    End Sub

    <Fact>
    Public Sub PressWithMethodOneSendsWinD()
        Host.Run(Sub()
                     Dim button = Start()
                     ' Method one is the default, so an unchanged start sends WinD on the first
                     ' press.
                     Mouse(button.inside_box, "OnMouseDown")
                     Assert.Equal(WinD, Keys())
                 End Sub)
    End Sub

    <Fact>
    Public Sub PressWithMethodTwoSendsWinMAndTheNextPressOnlyFlipsTheToggle()
        Host.Run(Sub()
                     Dim button = Start(Sub(s) s.show_method = 2)
                     Mouse(button.left_box, "OnMouseDown")
                     Assert.Equal(WinM, Keys())
                     ' Off Windows XP, Vista and 7 the restore keys are not sent.
                     Mouse(button.left_box, "OnMouseDown")
                     ' The second press leaves the recorded calls unchanged, and only the third
                     ' adds WinM again.
                     Assert.Equal(WinM, Keys())
                     Mouse(button.left_box, "OnMouseDown")
                     Assert.Equal(WinM.Concat(WinM), Keys())
                 End Sub)
    End Sub

    <Fact>
    Public Sub HoverWithMethodThreeSendsWinMAfterTheDelayAndLeavingEarlyCancels()
        Host.Run(Sub()
                     Dim button = Start(Sub(s)
                                            s.show_method = 3
                                            s.ms_delay = 1.5D
                                        End Sub)
                     Mouse(button.inside_box, "OnMouseEnter")
                     ' After 0.8 s of a 1.5 s delay the mouse leaves; pumping a further second
                     ' reaches 1.8 s, so no keys here proves that leaving stopped the timer.
                     Host.Pump(0.8)
                     Mouse(button.inside_box, "OnMouseLeave")
                     Host.Pump(1)
                     Assert.Empty(Keys())

                     Mouse(button.inside_box, "OnMouseEnter")
                     Host.Pump(0.8)
                     Assert.Empty(Keys())
                     ' 0.8 + 1.2 = 2.0 s passes the 1.5 s delay, so WinM must have been sent
                     ' exactly once.
                     Host.Pump(1.2)
                     Assert.Equal(WinM, Keys())
                 End Sub)
    End Sub

    <Fact>
    Public Sub SkinsFollowTheMouseAndTheInvisibleModeClearsThem()
        Host.Run(Sub()
                     Dim button = Start()
                     Dim idle = Skins(button)
                     Mouse(button.top_box, "OnMouseEnter")
                     Dim hover = Skins(button)
                     Mouse(button.top_box, "OnMouseDown")
                     Dim pressed = Skins(button)
                     Mouse(button.top_box, "OnMouseUp")
                     ' Releasing the mouse returns every skin to the hover images, not the idle
                     ' ones, because the pointer is still over the button.
                     Assert.Equal(hover, Skins(button))
                     Mouse(button.top_box, "OnMouseLeave")
                     Assert.Equal(idle, Skins(button))
                     ' Each hover skin must be a different image object from its idle skin, and
                     ' each pressed skin from its hover skin, so every state change is visible on
                     ' all five boxes.
                     Assert.All(idle.Zip(hover, Function(a, b) a IsNot b).Concat(hover.Zip(pressed, Function(a, b) a IsNot b)), Sub(differ) Assert.True(differ))
                     Assert.All(idle.Concat(hover).Concat(pressed), Sub(skin) Assert.NotNull(skin))

                     Host.CloseForms(GetType(Aero_Button))
                     button = Start(Sub(s) s.chng_visibility = True)
                     ' In invisible mode every box must stay empty through the whole enter, down,
                     ' up and leave sequence, not only at rest.
                     For Each method In {"OnMouseEnter", "OnMouseDown", "OnMouseUp", "OnMouseLeave"}
                         Mouse(button.inside_box, method)
                         Assert.All(Skins(button), Sub(skin) Assert.Null(skin))
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub TrayMenuOpensOptionsAndAboutAndExitEnds()
        Host.Run(Sub()
                     Dim button = Start()
                     Assert.True(OpenOptions(button).Visible)
                     DirectCast(Forms().Options_form, Form).Close()
                     ' Double-clicking the tray icon must reopen the options that were just
                     ' closed.
                     Host.Raise(button.min_icon, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                     Assert.True(DirectCast(Forms().Options_form, Form).Visible)
                     button.AboutToolStripMenuItem.PerformClick()
                     Dim about As About_us = Forms().About_us
                     Assert.True(about.Visible And about.TopMost)
                     ' Exit must hide the tray icon as well as dispose the form.
                     button.ExitToolStripMenuItem.PerformClick()
                     Assert.False(button.min_icon.Visible)
                     Assert.True(button.IsDisposed)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RefreshPlacesTheButtonAgainOrSaysSoForASideTaskbar()
        Host.Run(Sub()
                     Dim button = Start()
                     Host.UseDesktop(Host.ExampleWith("100 0 Shell_TrayWnd 0 0 1024 30 0x10000000 0x80 -"))
                     button.RefreshToolStripMenuItem.PerformClick()
                     ' After refresh the button takes the new 30-pixel taskbar height and keeps x
                     ' = 1024 - 15.
                     Assert.Equal(New Rectangle(1009, 0, 15, 30), button.Bounds)
                     Assert.True(button.Visible)

                     Host.UseDesktop(Host.ExampleWith(SideTaskbar))
                     Assert.Equal("Error", Host.AnswerMessageBox(Sub() button.RefreshToolStripMenuItem.PerformClick()))
                     ' A rejected refresh leaves the button where the previous refresh put it and
                     ' still visible.
                     Assert.Equal(New Rectangle(1009, 0, 15, 30), button.Bounds)
                     Assert.True(button.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub OptionsShowTheSettingsAndApplySavesThemAndPlacesTheButtonAgain()
        Host.Run(Sub()
                     Dim button = Start(Sub(s) s.my_width = 20)
                     Dim options = OpenOptions(button)
                     Assert.Equal(20, options.WidthTracker.Value)
                     Assert.Equal("Width = 20 pixels", options.WidthLabel.Text)
                     Assert.True(options.On_click.Checked)
                     ' Apply starts disabled because nothing has been changed yet.
                     Assert.False(options.apply_button.Enabled)

                     options.WidthTracker.Value = 25
                     options.splash_on.Checked = False
                     options.min_click.Checked = True
                     Mouse(options.apply_button, "OnMouseDown")
                     Mouse(options.apply_button, "OnMouseUp")
                     ' The new width moves the button to x = 1024 - 25 = 999 and keeps the
                     ' 40-pixel height.
                     Assert.Equal(New Rectangle(999, 0, 25, 40), button.Bounds)
                     Assert.True(button.Visible)
                     ' Reloading reads the stored values back, so these checks prove apply saved
                     ' them instead of only changing them in memory.
                     Settings().Reload()
                     ' Ticking min_click is stored as show method 2, matching the mapping checked
                     ' in the option-loading test.
                     Assert.Equal({25, 2}, {Settings().my_width, Settings().show_method})
                     Assert.False(Settings().splash_tgl)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ApplySetsTheHoverDelayToOneMillisecondUnderHalfASecondElseSeconds()
        Host.Run(Sub()
                     Dim button = Start()
                     Dim options = OpenOptions(button)
                     options.On_msover.Checked = True
                     ' 0 s maps to 1 ms, while 0.5 s and 2.5 s map to 500 and 2500 ms; the stored
                     ' setting keeps the seconds value as entered.
                     For Each c In {(Delay:=0D, Interval:=1), (Delay:=0.5D, Interval:=500), (Delay:=2.5D, Interval:=2500)}
                         options.edit_delay.Value = c.Delay
                         ' A mouse-down alone must be enough for apply to update the timer and the
                         ' setting.
                         Mouse(options.apply_button, "OnMouseDown")
                         Assert.Equal(c.Interval, button.delay_timer.Interval)
                         Assert.Equal(c.Delay, Settings().ms_delay)
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub OptionsLoadEachMethodAndTheDelayControlsFollowTheChosenOption()
        Host.Run(Sub()
                     For Each method In {1, 2, 3}
                         Dim options = OpenOptions(Start(Sub(s) s.show_method = method))
                         ' Methods 1, 2 and 3 map to On_click, min_click and On_msover, and
                         ' exactly one of them is checked.
                         Assert.Equal({method = 1, method = 2, method = 3}, {options.On_click.Checked, options.min_click.Checked, options.On_msover.Checked})
                         Assert.Equal(method = 3, options.edit_delay.Enabled)
                         options.Close()
                         Host.CloseForms(GetType(Aero_Button))
                     Next

                     Dim shown = OpenOptions(Start())
                     ' Clicking the hover option must enable all three delay controls; choosing
                     ' either other option must disable them again.
                     Host.Raise(shown.On_msover, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0))
                     Assert.True(shown.edit_delay.Enabled And shown.delay_label.Enabled And shown.scnd_label.Enabled)
                     shown.min_click.PerformClick()
                     Assert.False(shown.edit_delay.Enabled Or shown.delay_label.Enabled Or shown.scnd_label.Enabled)
                     Host.Raise(shown.On_msover, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0))
                     shown.On_click.PerformClick()
                     Assert.False(shown.edit_delay.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub UntickingInvisibleUnticksAndDisablesTheMouseoverBox()
        Host.Run(Sub()
                     Dim options = OpenOptions(Start(Sub(s)
                                                         s.chng_visibility = True
                                                         s.ms_md_on_off = True
                                                     End Sub))
                     Assert.True(options.ms_md_visible.Enabled And options.ms_md_visible.Checked)
                     options.button_visible.Checked = False
                     ' The handler acts on mouse-up, so the box is changed first and then the
                     ' release is raised.
                     Mouse(options.button_visible, "OnMouseUp")
                     ' Unticking invisible both disables and unticks the mouseover box, so no
                     ' stale tick survives.
                     Assert.False(options.ms_md_visible.Enabled Or options.ms_md_visible.Checked)
                     options.button_visible.Checked = True
                     Mouse(options.button_visible, "OnMouseUp")
                     ' Ticking invisible again only re-enables the box; it is not ticked again
                     ' here.
                     Assert.True(options.ms_md_visible.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub OptionsCloseClosesAndExitProgramEnds()
        Host.Run(Sub()
                     Dim button = Start()
                     Dim options = OpenOptions(button)
                     options.close_button.PerformClick()
                     ' Close disposes the options form but leaves the button shown; exit_all must
                     ' end the whole program the way the tray menu's exit does.
                     Assert.True(options.IsDisposed)
                     Assert.True(button.Visible)
                     OpenOptions(button).exit_all.PerformClick()
                     Assert.False(button.min_icon.Visible)
                     Assert.True(button.IsDisposed)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SplashIsABlurredCaptureInTheMiddleOfTheScreenAndClosesAfterSevenSeconds()
        Host.Run(Sub()
                     Start()
                     Dim splash As Splash_Screen = Forms().Splash_Screen
                     Assert.Equal(New Size(350, 150), splash.Size)
                     ' Centred at the form's size before Load, which Mono's font scaling enlarges a little.
                     Assert.InRange(splash.Left, 300, 337)
                     Assert.InRange(splash.Top, 295, 309)
                     ' The blurred capture behind the splash is 399 by 198, larger than the 350 by
                     ' 150 form.
                     Assert.Equal(New Size(399, 198), splash.splash_back.BackgroundImage.Size)
                     ' The splash must still exist after 6.5 s and be gone by 7.5 s, bracketing
                     ' the seven-second close.
                     Host.Pump(6.5)
                     Assert.False(splash.IsDisposed)
                     Host.Pump(1)
                     Assert.True(splash.IsDisposed)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AdjustTakesTheTaskbarHeightWhetherAtTheTopOrTheBottom()
        Host.Run(Sub()
                     For Each line In {"100 0 Shell_TrayWnd 0 0 1024 30 0x10000000 0x80 -", "100 0 Shell_TrayWnd 0 718 1024 768 0x10000000 0x80 -"}
                         Host.UseDesktop(Host.ExampleWith(line))
                         Dim button = Start()
                         ' A taskbar from 0 to 30 gives 30; one from 718 to 768 gives 768 - 718 =
                         ' 50, so the height is taken the same way at either edge.
                         Assert.Equal(If(line.Contains(" 0 0 1024 30 "), 30, 50), button.Height)
                         Host.CloseForms(GetType(Aero_Button))
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub AdjustScalesTheTopAndBottomSkinsByTheWidthBand()
        Host.Run(Sub()
                     ' The 15-pixel top and bottom skins take (width - 4) / the band's divisor.
                     For Each c In {(Width:=10, Skin:=9), (Width:=15, Skin:=15), (Width:=18, Skin:=18), (Width:=21, Skin:=22), (Width:=27, Skin:=28), (Width:=33, Skin:=35)}
                         ' Each case starts a fresh form with a different width so that the
                         ' scaling runs at load.
                         Dim button = Start(Sub(s) s.my_width = c.Width)
                         Assert.Equal(c.Skin, button.top_box.Image.Width)
                         Assert.Equal(c.Skin, button.bottom_box.Image.Width)
                         Host.CloseForms(GetType(Aero_Button))
                     Next
                 End Sub)
    End Sub
End Class
