Imports Microsoft.Win32
Imports show_desktop

Partial Public Class ShowDesktopTests
    ''' <summary>
    ''' The per-user Run key that Apply writes the "Show Desktop" value into or deletes from. The
    ''' Apply test unchecks the box and applies again before it ends, so that value is removed.
    ''' </summary>
    Private Const RunKey As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"

    Private Shared Function Stored() As String()
        ' Reads the raw string array that Settings.Save wrote under SettingsKey. The Object from
        ' Registry.GetValue narrows to String() implicitly, which needs Option Strict Off. After
        ' Apply, slot 0 holds the minimize method, slot 2 the button width and slot 3 the button
        ' opacity.
        Return Registry.GetValue("HKEY_CURRENT_USER\" & SettingsKey, "Settings", Nothing)
    End Function

    Private Shared Function OpenOptions() As OptionsWindow
        ' The menu item shows the program's default OptionsWindow instance, so the form returned
        ' is the one just opened.
        Button().openSettings.PerformClick()
        Return Forms().OptionsWindow
    End Function

    <Fact>
    Public Sub SettingsWindowShowsTheStoredValuesAndApplySavesThemAndRedrawsTheButton()
        Host.Run(Sub()
                     Start(Sub()
                               ' These values are saved before the form starts. The options window
                               ' must show them rather than the defaults: a width of 25, and the
                               ' toggle box checked for method 1.
                               Settings.ButtonWidth = 25
                               Settings.MinimizeMethod = 1
                           End Sub)
                     Dim options = OpenOptions()
                     Assert.Equal(25, options.WidthBar.Value)
                     Assert.Equal("25 Pixels", options.WidthLabel.Text)
                     Assert.True(options.ToggleBox.Checked)

                     ' Assigning Value raises no TrackBar.Scroll event, so the labels are not
                     ' checked here. Apply has to read the new values straight from the controls.
                     options.WidthBar.Value = 30
                     options.BtnOpacityBar.Value = 128
                     options.MinimizeWinBox.Checked = True
                     options.RunAtStartupBox.Checked = True
                     options.ApplyButton.PerformClick()
                     ' Apply redraws the button at once. Its layered image becomes 30 by 40 at
                     ' opacity 128, and it moves to x 1024 - 30 = 994, so its right edge stays at
                     ' 1024.
                     Assert.Contains(Host.Hwnd(Button()) & " 30 40 128", Host.Calls("UpdateLayeredWindow"))
                     Assert.Equal(New Rectangle(994, 728, 30, 40), Button().Bounds)
                     ' Checking MinimizeWinBox stores method 2 in slot 0, replacing the 1 stored
                     ' at start.
                     Assert.Equal({"2", "30", "128"}, {Stored()(0), Stored()(2), Stored()(3)})
                     Assert.Equal(Application.ExecutablePath, Registry.GetValue(RunKey, "Show Desktop", Nothing))

                     ' Width is zeroed and the exclusions cleared before Load, so the 30 can only
                     ' come from what Apply saved. Every Load in these tests follows a clear, so
                     ' list counts reflect only what Load reads.
                     Settings.ButtonWidth = 0
                     Settings.ExclusionList.Clear()
                     Settings.Load()
                     Assert.Equal(30, Settings.ButtonWidth)

                     ' Applying with the box unchecked deletes the Run value, so no startup entry
                     ' is left behind.
                     options.RunAtStartupBox.Checked = False
                     options.ApplyButton.PerformClick()
                     Assert.Null(Registry.GetValue(RunKey, "Show Desktop", Nothing))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SettingsWindowRestoresDefaultsItsLabelsFollowTheSlidersAndItClosesOrExits()
        Host.Run(Sub()
                     Start(Sub()
                               Settings.ButtonWidth = 40
                               Settings.PeekOpacity = 128
                               Settings.MinimizeMethod = 1
                           End Sub)
                     Dim options = OpenOptions()
                     ' Setting Value does not raise Scroll, so the test raises OnScroll itself,
                     ' and the labels follow that event. A value of 102 of 255 is 40 percent.
                     options.PeekOpacityBar.Value = 102
                     Host.Raise(options.PeekOpacityBar, "OnScroll", EventArgs.Empty)
                     Assert.Equal("40%", options.PeekOpacityLabel.Text)
                     options.WidthBar.Value = 20
                     Host.Raise(options.WidthBar, "OnScroll", EventArgs.Empty)
                     Assert.Equal("20 Pixels", options.WidthLabel.Text)

                     ' Defaults give width 15, both opacities 255 and method 2. Method 2 checks
                     ' MinimizeWinBox and clears ToggleBox, and 255 of 255 reads 100%.
                     options.DefaultButton.PerformClick()
                     Assert.Equal({15, 255, 255}, {options.WidthBar.Value, options.BtnOpacityBar.Value, options.PeekOpacityBar.Value})
                     Assert.True(options.MinimizeWinBox.Checked And Not options.ToggleBox.Checked)
                     Assert.Equal({"15 Pixels", "100%"}, {options.WidthLabel.Text, options.PeekOpacityLabel.Text})

                     ' Close disposes the window without applying anything. ButtonWidth keeps the
                     ' stored 40 even though the bars show the defaults.
                     options.CloseButton.PerformClick()
                     Assert.True(options.IsDisposed)
                     Assert.Equal(40, Settings.ButtonWidth)

                     ' OpenOptions gets a new default instance because the old one was disposed.
                     ' Exit shows window 105 again with ShowWindow command 8 and hides the button.
                     OpenOptions().ExitButton.PerformClick()
                     Assert.Contains("105 8", Host.Calls("ShowWindow"))
                     Assert.False(Button().Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ExclusionManagerShowsTheSelectedExclusionAndRemovesIt()
        Host.Run(Sub()
                     Start()
                     OpenOptions().ExclusionBtn.PerformClick()
                     Dim manager As ExclusionManager = Forms().ExclusionManager
                     ' The default settings hold seven exclusions, listed in stored order, so item
                     ' 0 is Rocket Dock with class ROCKETDOCK.
                     Assert.Equal(7, manager.ExcludedWindowsViewer.Items.Count)
                     manager.ExcludedWindowsViewer.Items(0).Selected = True
                     Assert.Equal({"Rocket Dock", "ROCKETDOCK"}, {manager.ExcludedNameBox.Text, manager.ExcludedClassNameBox.Text})
                     ' Remove drops the selected pair from both the list view and
                     ' Settings.ExclusionList.
                     manager.RemoveButton.PerformClick()
                     Assert.Equal(6, manager.ExcludedWindowsViewer.Items.Count)
                     Assert.DoesNotContain(Settings.ExclusionList, Function(e) e(1) = "ROCKETDOCK")
                 End Sub)
    End Sub

    <Fact>
    Public Sub ExclusionManagerBlacklistsAnOpenWindowByNameAndRefusesAPlaceholder()
        Host.Run(Sub()
                     ' Method 2 makes the later click minimize windows, which shows whether the
                     ' new exclusion is honoured.
                     Start(Sub() Settings.MinimizeMethod = 2)
                     OpenOptions().ExclusionBtn.PerformClick()
                     Dim manager As ExclusionManager = Forms().ExclusionManager
                     ' The height before Add expands the form, kept for the final check.
                     Dim compact = manager.Height
                     manager.AddButton.PerformClick()
                     ' Add fills the open-window list, bottom-most first. Selecting an item copies
                     ' its title and class into the two boxes.
                     Assert.Equal({"Tools", "Documents", "Notes - Notepad"}, manager.OpenWindowsViewer.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                     manager.OpenWindowsViewer.Items(2).Selected = True
                     Assert.Equal({"Notes - Notepad", "Notepad"}, {manager.WindowTitleBox.Text, manager.WindowClassnameBox.Text})

                     ' Both the placeholder text and an empty name are refused. The click opens a
                     ' message box titled Enter Name!, and the list stays at its seven defaults.
                     For Each name In {"***Enter Name Here***", ""}
                         manager.AssignNameBox.Text = name
                         Assert.Equal("Enter Name!", Host.AnswerMessageBox(Sub() manager.BlackListButton.PerformClick()))
                         Assert.Equal(7, Settings.ExclusionList.Count)
                     Next

                     ' A real name is stored together with the selected window's class and
                     ' appended last, so the excluded view grows to 8.
                     manager.AssignNameBox.Text = "My notes"
                     manager.BlackListButton.PerformClick()
                     Assert.Equal({"My notes", "Notepad"}, Settings.ExclusionList.Last())
                     Assert.Equal(8, manager.ExcludedWindowsViewer.Items.Count)
                     ' Refresh rebuilds the open list without the newly excluded Notepad window.
                     manager.RefreshButton.PerformClick()
                     Assert.Equal({"Tools", "Documents"}, manager.OpenWindowsViewer.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                     manager.DoneButton.PerformClick()

                     ' With window 300 excluded, the minimize click touches only 301. The second
                     ' click restores it, so the desktop is back to normal before the height
                     ' check.
                     Click(OnButton())
                     Assert.Equal({"301 7"}, Host.Calls("ShowWindow").Where(Function(c) c.EndsWith(" 7")))
                     Click(OnButton())

                     ' Done while the form is still growing brings it back to the compact height.
                     Host.Pump(0.6)
                     ' The first pump gives the earlier Done time to settle before Add starts a
                     ' new growth. The second pump lets the interrupted form reach its final
                     ' height before it is read.
                     manager.AddButton.PerformClick()
                     manager.DoneButton.PerformClick()
                     Host.Pump(0.6)
                     Assert.Equal(compact, manager.Height)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SettingsLoadFallsBackToTheDefaultsOnAMissingOrBrokenValue()
        Host.Run(Sub()
                     ' Three broken stores: no value at all, a peek flag of "maybe", and a method
                     ' of "x". The second and third also carry a valid width of 30 and opacities
                     ' of 200, yet every setting comes back at its default. One bad field
                     ' therefore makes Load drop the whole stored array.
                     Dim broken = {Nothing,
                                   New String() {"1", "maybe", "30", "200", "200", "False", "1", "False", "False", "False", "0"},
                                   New String() {"x", "True", "30", "200", "200", "False", "1", "False", "False", "False", "1", "A", "ClassA"}}
                     For Each values In broken
                         ' False lets the delete pass when the key is already gone. The value is
                         ' written back only for the two arrays that exist.
                         Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
                         If values IsNot Nothing Then Registry.SetValue("HKEY_CURRENT_USER\" & SettingsKey, "Settings", values)
                         Settings.ExclusionList.Clear()
                         Settings.Load()
                         Assert.Equal({2, 15, 255, 255}, {Settings.MinimizeMethod, Settings.ButtonWidth, Settings.ButtonOpacity, Settings.PeekOpacity})
                         Assert.Equal(0.5, Settings.PeekDelay)
                         Assert.True(Settings.EnablePeek And Settings.ShowSplash And Not Settings.MoveClock And Not Settings.FadePeek)
                         ' The default seven exclusions return even for the third array, which
                         ' stores one pair of its own.
                         Assert.Equal(7, Settings.ExclusionList.Count)
                         Assert.Equal({"Rocket Dock", "ROCKETDOCK"}, Settings.ExclusionList(0))
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub SettingsSaveAndLoadKeepEveryValueAndTheExclusions()
        Host.Run(Sub()
                     ' Store loads the defaults, applies these changes, saves, and then empties
                     ' the exclusion list. The Load below therefore rebuilds everything from the
                     ' registry alone.
                     Store(Sub()
                               Settings.MinimizeMethod = 1
                               Settings.EnablePeek = False
                               Settings.ButtonWidth = 33
                               Settings.ButtonOpacity = 111
                               Settings.PeekOpacity = 99
                               Settings.ShowSplash = False
                               Settings.PeekDelay = 2.5
                               Settings.MoveClock = True
                               Settings.FadePeek = True
                               Settings.ExclusionList.Clear()
                               Settings.ExclusionList.Add({"A", "ClassA"})
                               Settings.ExclusionList.Add({"B", "ClassB"})
                           End Sub)
                     Settings.Load()
                     ' Every value survives the round trip, including the fractional delay 2.5 and
                     ' the exclusion pairs in their saved order.
                     Assert.Equal({1, 33, 111, 99}, {Settings.MinimizeMethod, Settings.ButtonWidth, Settings.ButtonOpacity, Settings.PeekOpacity})
                     Assert.Equal(2.5, Settings.PeekDelay)
                     Assert.True(Not Settings.EnablePeek And Not Settings.ShowSplash And Settings.MoveClock And Settings.FadePeek)
                     Assert.Equal({New String() {"A", "ClassA"}, New String() {"B", "ClassB"}}, Settings.ExclusionList)
                 End Sub)
    End Sub
End Class
