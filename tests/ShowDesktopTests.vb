Imports show_desktop

Public Class ShowDesktopTests
    Private Declare Function IsIconic Lib "user32" (ByVal hwnd As IntPtr) As Boolean
    ''' <summary>
    ''' GetWindowRect fills X, Y, Width and Height with the left, top, right and bottom edges. Rect
    ''' below therefore returns edges, not sizes: (870, 728, 1014, 768) means a right edge of 1014.
    ''' </summary>
    Private Declare Function GetWindowRect Lib "user32" (ByVal hwnd As IntPtr, ByRef lpRect As Rectangle) As Integer

    ''' <summary>
    ''' The key under HKEY_CURRENT_USER where Settings keeps its array, shared with the settings
    ''' tests in the other part of this partial class.
    ''' </summary>
    Private Const SettingsKey As String = "Software\Show Desktop Settings"

    ''' <summary>Stores the default settings, changed by change, as a run of the program would have.</summary>
    Private Shared Sub Store(Optional ByVal change As Action = Nothing)
        ' Deleting the key first (False means no error if it is absent) makes Load fall back to
        ' the defaults. Each test then starts from the defaults plus only its own changes.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(SettingsKey, False)
        Settings.Load()
        If change IsNot Nothing Then change()
        Settings.Save()
        ' The list is emptied after saving, so a later Load starts from an empty list.
        Settings.ExclusionList.Clear()
    End Sub

    ''' <summary>Starts the program as My.Application does, with the stored settings.</summary>
    Private Shared Function Start(Optional ByVal change As Action = Nothing) As StartForm
        Store(change)
        ' Disposing the default instances makes Forms.StartForm build a new form, so its startup
        ' runs again with the settings just stored.
        Host.CloseForms(GetType(StartForm))
        Dim form As StartForm = Forms.StartForm
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Returned as Object and used late-bound, which Option Strict Off permits. Members such as
    ''' ShowDesktopButton and OptionsWindow resolve at run time.
    ''' </summary>
    Private Shared Function Forms() As Object
        Return Host.Forms(GetType(StartForm))
    End Function

    Private Shared Function Button() As ShowDesktopButton
        Return Forms().ShowDesktopButton
    End Function

    ''' <summary>A press and release of the mouse button with the pointer at the given point.</summary>
    Private Shared Sub Click(ByVal at As Point, Optional ByVal which As MouseButtons = MouseButtons.Left)
        ' Both events carry the same point (5, 5), so only the cursor position decides whether the
        ' release counts. The outside-release test relies on this.
        Cursor.Position = at
        Host.Raise(Button(), "OnMouseDown", New MouseEventArgs(which, 1, 5, 5, 0))
        Host.Raise(Button(), "OnMouseUp", New MouseEventArgs(which, 1, 5, 5, 0))
    End Sub

    Private Shared Function OnButton() As Point
        ' The middle of the default 15-by-40 button: with the button at (1009, 728), this is
        ' (1016, 748).
        Return New Point(Button().Left + 7, Button().Top + 20)
    End Function

    Private Shared Function Rect(ByVal handle As Integer) As Rectangle
        Dim edges As Rectangle
        GetWindowRect(New IntPtr(handle), edges)
        Return edges
    End Function

    <Fact>
    Public Sub StartShowsTheButtonAtTheFarEndOfTheTaskbarAndHidesTheOriginal()
        Host.Run(Sub()
                     ' By default the 15-pixel button sits at x 1024 - 15 = 1009 on the 40-pixel
                     ' taskbar starting at y 728. Window 105 is hidden with ShowWindow command 0,
                     ' and the image is 15 by 40 at opacity 255.
                     Start()
                     Assert.Equal(New Rectangle(1009, 728, 15, 40), Button().Bounds)
                     Assert.True(Button().Visible)
                     Assert.Contains("105 0", Host.Calls("ShowWindow"))
                     Assert.Contains(Host.Hwnd(Button()) & " 15 40 255", Host.Calls("UpdateLayeredWindow"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ClickWithMethodOneTogglesTheDesktop()
        Host.Run(Sub()
                     Start(Sub() Settings.MinimizeMethod = 1)
                     Click(OnButton())
                     ' Method 1 calls ToggleDesktop exactly once and makes no minimizing
                     ' ShowWindow call (command 7).
                     Assert.Equal(1, Host.Calls("ToggleDesktop").Length)
                     Assert.Empty(Host.Calls("ShowWindow").Where(Function(c) c.EndsWith(" 7")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ClickWithMethodTwoMinimizesTheOpenWindowsAndTheNextClickRestoresThem()
        Host.Run(Sub()
                     Start(Sub() Settings.MinimizeMethod = 2)
                     Click(OnButton())
                     ' The tool window 302, the minimized 303 and the excluded ROCKETDOCK 304 stay.
                     Assert.Equal({"301 7", "300 7"}, Host.Calls("ShowWindow").Where(Function(c) c.EndsWith(" 7")))
                     ' IsIconic confirms that the modelled desktop recorded both windows as
                     ' minimized, not just the log lines.
                     Assert.True(IsIconic(New IntPtr(300)) And IsIconic(New IntPtr(301)))
                     Click(OnButton())
                     ' The second click restores the same two windows with command 4, in the same
                     ' order.
                     Assert.Equal({"301 4", "300 4"}, Host.Calls("ShowWindow").Where(Function(c) c.EndsWith(" 4")))
                     Assert.False(IsIconic(New IntPtr(300)) Or IsIconic(New IntPtr(301)))
                 End Sub)
    End Sub

    <Fact>
    Public Sub MouseButtonsFollowTheMinimizeMethodTable()
        Host.Run(Sub()
                     ' A middle click runs the other method: it minimizes under method 1 and
                     ' toggles under method 2. A right click, or a left click under method 3, does
                     ' neither.
                     Dim cases = {(Method:=1, Which:=MouseButtons.Middle, Toggles:=False, Minimizes:=True),
                                  (Method:=2, Which:=MouseButtons.Middle, Toggles:=True, Minimizes:=False),
                                  (Method:=1, Which:=MouseButtons.Right, Toggles:=False, Minimizes:=False),
                                  (Method:=3, Which:=MouseButtons.Left, Toggles:=False, Minimizes:=False)}
                     For Each c In cases
                         Start(Sub() Settings.MinimizeMethod = c.Method)
                         ' Clearing the log after Start leaves only this click's lines.
                         File.WriteAllText(Host.LogPath, "")
                         Click(OnButton(), c.Which)
                         Assert.Equal(c.Toggles, Host.Calls("ToggleDesktop").Any())
                         Assert.Equal(c.Minimizes, Host.Calls("ShowWindow").Contains("300 7"))
                         ' The next click restores what this one minimized.
                         If c.Minimizes Then Click(OnButton(), c.Which)
                         ' A fresh copy of the example desktop undoes this case's changes before
                         ' the next Start.
                         Host.UseDesktop(Nothing)
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub ReleaseOutsideTheButtonCancelsTheClick()
        Host.Run(Sub()
                     Start(Sub() Settings.MinimizeMethod = 2)
                     ' Point (500, 400) is off the button, so the release cancels the click even
                     ' though the press went to the button.
                     Click(New Point(500, 400))
                     Assert.Empty(Host.Calls("ShowWindow").Where(Function(c) c.EndsWith(" 7")))
                     Assert.Empty(Host.Calls("ToggleDesktop"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub DraggingOverTheButtonTogglesTheDesktop()
        Host.Run(Sub()
                     Start()
                     ' Dragging data onto the button toggles the desktop once, even under the
                     ' default method 2, where a click would minimize instead.
                     Host.Raise(Button(), "OnDragEnter", New DragEventArgs(New DataObject("text"), 0, 1015, 750, DragDropEffects.All, DragDropEffects.Copy))
                     Assert.Equal(1, Host.Calls("ToggleDesktop").Length)
                 End Sub)
    End Sub

    <Fact>
    Public Sub HoverPeeksBehindGlassAndLeavingOrPressingPutsTheWindowsBack()
        Host.Run(Sub()
                     Start(Sub()
                               ' With a delay of 0.5 s, nothing has moved after 0.3 s. After 1.0 s
                               ' in all, windows 300 and 301 are parked at (32000, 32000).
                               Settings.PeekDelay = 0.5
                               Settings.PeekOpacity = 200
                           End Sub)
                     Dim notepad = Rect(300)
                     For Each ending In {"OnMouseLeave", "OnMouseDown"}
                         File.WriteAllText(Host.LogPath, "")
                         Host.Raise(Button(), "OnMouseEnter", EventArgs.Empty)
                         Host.Pump(0.3)
                         Assert.DoesNotContain("300 0 32000 32000 0 0 17", Host.Calls("SetWindowPos"))
                         Host.Pump(0.7)
                         Assert.Contains("300 0 32000 32000 0 0 17", Host.Calls("SetWindowPos"))
                         Assert.Contains("301 0 32000 32000 0 0 17", Host.Calls("SetWindowPos"))
                         ' Glass with a 25-pixel margin for the normal window, none for the maximized one.
                         Dim glass = Host.Calls("UpdateLayeredWindow").Select(Function(c) c.Substring(c.IndexOf(" ") + 1)).ToArray()
                         ' Window 300 is 600 by 400, so its glass is 600 + 2 x 25 by 400 + 2 x 25,
                         ' which is 650 by 450. The maximized 301 gets 1024 by 728, the screen
                         ' above the taskbar. Both use the peek opacity of 200.
                         Assert.Contains("650 450 200", glass)
                         Assert.Contains("1024 728 200", glass)
                         If ending = "OnMouseLeave" Then
                             Host.Raise(Button(), ending, EventArgs.Empty)
                         Else
                             Host.Raise(Button(), ending, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                         End If
                         ' Either ending puts 300 back at (100, 100) and resets its extended style
                         ' (index -20) to the saved 0. Its edges are left as they were before the
                         ' peek.
                         Assert.Contains("300 0 100 100 0 0 17", Host.Calls("SetWindowPos"))
                         Assert.Contains("300 -20 0", Host.Calls("SetWindowLong"))
                         Assert.Equal(notepad, Rect(300))
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub FadingPeekStepsTheWindowsAlphaDownAndBackUp()
        Host.Run(Sub()
                     Start(Sub() Settings.FadePeek = True)
                     Host.Raise(Button(), "OnMouseEnter", EventArgs.Empty)
                     Host.Pump(1.2)
                     ' Fading steps window 300's alpha down by 85 each time, from 255 to 0, after
                     ' adding the layered bit &H80000 to its extended style.
                     Assert.Equal({"300 0 255 2", "300 0 170 2", "300 0 85 2", "300 0 0 2"}, Host.Calls("SetLayeredWindowAttributes").Where(Function(c) c.StartsWith("300 ")))
                     Assert.Contains("300 -20 " & &H80000, Host.Calls("SetWindowLong"))
                     Assert.Contains("300 0 32000 32000 0 0 17", Host.Calls("SetWindowPos"))
                     File.WriteAllText(Host.LogPath, "")
                     Host.Raise(Button(), "OnMouseLeave", EventArgs.Empty)
                     Host.Pump(0.5)
                     ' Leaving fades alpha back up through 85, 170 and 255, and sets the style
                     ' back to 0 exactly once.
                     Assert.Equal({"300 0 85 2", "300 0 170 2", "300 0 255 2"}, Host.Calls("SetLayeredWindowAttributes").Where(Function(c) c.StartsWith("300 ")))
                     Assert.Equal({"300 -20 0"}, Host.Calls("SetWindowLong").Where(Function(c) c.StartsWith("300 ")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub PeekAtDesktopFlipsTheSettingAndSavesIt()
        Host.Run(Sub()
                     Start()
                     ' Clicking the item unchecks it and saves at once, so a fresh Load reads
                     ' EnablePeek as False. The second click turns it back on.
                     Button().peekDesk.PerformClick()
                     Assert.False(Button().peekDesk.Checked)
                     Settings.ExclusionList.Clear()
                     Settings.Load()
                     Assert.False(Settings.EnablePeek)
                     Button().peekDesk.PerformClick()
                     Settings.ExclusionList.Clear()
                     Settings.Load()
                     Assert.True(Settings.EnablePeek)
                 End Sub)
    End Sub

    <Fact>
    Public Sub MenuOpensTheSettingsWindowAndTheAboutBox()
        Host.Run(Sub()
                     Start()
                     Button().openSettings.PerformClick()
                     Assert.True(DirectCast(Forms().OptionsWindow, Form).Visible)
                     Button().openAbout.PerformClick()
                     ' About_us belongs to the show_desk namespace, not show_desktop.
                     Assert.True(DirectCast(Forms().About_us, show_desk.About_us).Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ShowDesktopMenuItemTogglesTheDesktop()
        Host.Run(Sub()
                     Start()
                     Button().ShowDesk.PerformClick()
                     Assert.Equal(1, Host.Calls("ToggleDesktop").Length)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ShutdownOptionsLockLogOffRestartAndShutDown()
        Host.Run(Sub()
                     Start()
                     ' Switch user and Lock both call LockWorkStation, and Log off calls
                     ' ExitWindowsEx with 0 0. Restart and Shut down run shutdown with -r or -s
                     ' and a zero delay.
                     Button().SwitchUserButton.PerformClick()
                     Button().LockButton.PerformClick()
                     Button().LogOffButton.PerformClick()
                     Button().RestartButton.PerformClick()
                     Button().ShutdownButton.PerformClick()
                     ' The shutdown lines can appear after the clicks return and in either order.
                     ' The test therefore polls up to 50 times at 0.1 s and sorts them.
                     Dim waited = 0
                     While Host.Calls("shutdown").Length < 2 And waited < 50
                         Host.Pump(0.1) : waited += 1
                     End While
                     Assert.Equal(2, Host.Calls("LockWorkStation").Length)
                     Assert.Equal({"0 0"}, Host.Calls("ExitWindowsEx"))
                     Assert.Equal({"-r -t 00", "-s -t 00"}, Host.Calls("shutdown").OrderBy(Function(c) c))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ExitSavesTheSettingsShowsTheOriginalButtonAndEnds()
        Host.Run(Sub()
                     Dim form = Start()
                     ' Width is changed only in memory after start. Exit must save it for the Load
                     ' below to read 20.
                     Settings.ButtonWidth = 20
                     Button().exitMe.PerformClick()
                     Host.Pump(0.2)
                     ' Exit shows window 105 again with command 8 and hides both the button and
                     ' the start form.
                     Assert.Contains("105 8", Host.Calls("ShowWindow"))
                     Assert.False(Button().Visible)
                     Assert.False(form.Visible)
                     Settings.ButtonWidth = 0
                     Settings.ExclusionList.Clear()
                     Settings.Load()
                     Assert.Equal(20, Settings.ButtonWidth)
                 End Sub)
    End Sub

    <Fact>
    Public Sub SplashShowsAtStartAndClosesAfterFiveSecondsUnlessTurnedOff()
        Host.Run(Sub()
                     Start()
                     Dim splash As SplashWindow = Forms().SplashWindow
                     Assert.True(splash.Visible)
                     ' The splash is drawn as a 400 by 300 layered image at full opacity.
                     Assert.Contains(Host.Hwnd(splash) & " 400 300 255", Host.Calls("UpdateLayeredWindow"))
                     ' The splash is still open at 4.5 s and disposed by 5.5 s, which brackets the
                     ' five-second close.
                     Host.Pump(4.5)
                     Assert.False(splash.IsDisposed)
                     Host.Pump(1)
                     Assert.True(splash.IsDisposed)

                     ' Closing the forms disposes this splash too, so the second Start could only
                     ' show a new one.
                     Host.CloseForms(GetType(StartForm))
                     File.WriteAllText(Host.LogPath, "")
                     Start(Sub() Settings.ShowSplash = False)
                     Assert.DoesNotContain(Host.Calls("UpdateLayeredWindow"), Function(c) c.EndsWith(" 400 300 255"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub BackgroundCheckHidesTheButtonBehindAFullScreenWindowAndShowsItAfter()
        Host.Run(Sub()
                     Start()
                     ' Window 400 fills the whole 1024 by 768 screen and is in the foreground.
                     ' Within 0.8 s the check hides the button.
                     Host.UseDesktop(Host.ExampleWith("foreground 400", "400 0 Game 0 0 1024 768 0x10000000 0 Game"))
                     Host.Pump(0.8)
                     Assert.False(Button().Visible)
                     Host.UseDesktop(Nothing)
                     Host.Pump(0.8)
                     Assert.True(Button().Visible)
                     ' The check asks for the top-level window under the button; under no window it gets none.
                     Assert.Equal(New IntPtr(100), WindowsManager.WindowAtPoint(New Point(1010, 740)))
                     Assert.Equal(IntPtr.Zero, WindowsManager.WindowAtPoint(New Point(1024, 768)))
                 End Sub)
    End Sub

    <Fact>
    Public Sub FullScreenTestSparesTheDesktopTaskbarWorkerAndPeekWindows()
        Host.Run(Sub()
                     Start()
                     ' A full-screen foreground window of class Shell_TrayWnd, WorkerW or
                     ' LivePreview keeps the button shown, as do the example's windows 200 and
                     ' 301. A Game window hides it. Game cases sit between the spared ones, so
                     ' each spared case must bring the button back.
                     Dim cases = {(Front:="200", Line:="", Shown:=True),
                                  (Front:="100", Line:="100 0 Shell_TrayWnd 0 0 1024 768 0x10000000 0x80 -", Shown:=True),
                                  (Front:="400", Line:="400 0 Game 0 0 1024 768 0x10000000 0 Game", Shown:=False),
                                  (Front:="401", Line:="401 0 WorkerW 0 0 1024 768 0x10000000 0 -", Shown:=True),
                                  (Front:="400", Line:="400 0 Game 0 0 1024 768 0x10000000 0 Game", Shown:=False),
                                  (Front:="402", Line:="402 0 LivePreview 0 0 1024 768 0x10000000 0 -", Shown:=True),
                                  (Front:="400", Line:="400 0 Game 0 0 1024 768 0x10000000 0 Game", Shown:=False),
                                  (Front:="301", Line:="", Shown:=True)}
                     For Each c In cases
                         Host.UseDesktop(Host.ExampleWith("foreground " & c.Front, c.Line))
                         Host.Pump(0.8)
                         Assert.Equal(c.Shown, Button().Visible)
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub BackgroundCheckPlacesTheButtonAgainWhenTheTaskbarMoves()
        Host.Run(Sub()
                     Start()
                     ' With a 40-high taskbar across the top, the button stays 15 by 40 at x 1009,
                     ' y 0.
                     Host.UseDesktop(Host.ExampleWith("100 0 Shell_TrayWnd 0 0 1024 40 0x10000000 0x80 -", "103 100 TrayNotifyWnd 880 0 1024 40 0x50000000 0 -"))
                     Host.Pump(0.8)
                     Assert.Equal(New Rectangle(1009, 0, 15, 40), Button().Bounds)
                     ' With a 60-wide taskbar on the left, the button turns 60 by 15 and sits at
                     ' the bottom, at y 768 - 15 = 753.
                     Host.UseDesktop(Host.ExampleWith("100 0 Shell_TrayWnd 0 0 60 768 0x10000000 0x80 -", "103 100 TrayNotifyWnd 0 600 60 768 0x50000000 0 -"))
                     Host.Pump(0.8)
                     Assert.Equal(New Rectangle(0, 753, 60, 15), Button().Bounds)
                 End Sub)
    End Sub

    <Fact>
    Public Sub MoveClockKeepsTheTrayClearOfTheButtonAndExitPutsItBack()
        Host.Run(Sub()
                     Start(Sub() Settings.MoveClock = True)
                     ' The clock ends where the button starts: the rebar shrinks and the tray moves by 10.
                     Assert.Equal({"102 0 0 0 822 40 18", "103 0 870 0 144 40 16"}, Host.Calls("SetWindowPos").Where(Function(c) c.StartsWith("102 ") Or c.StartsWith("103 ")))
                     ' Pumping 1.2 s adds no further moves, so the two SetWindowPos calls are made
                     ' only once.
                     Host.Pump(1.2)
                     Assert.Equal(2, Host.Calls("SetWindowPos").Count(Function(c) c.StartsWith("102 ") Or c.StartsWith("103 ")))
                     ' Rect gives edges: the tray now spans x 870 to 1014, 10 pixels left of its
                     ' old 880 to 1024.
                     Assert.Equal(New Rectangle(870, 728, 1014, 768), Rect(103))
                     Button().exitMe.PerformClick()
                     ' Exit widens the rebar back to 832 and returns the tray to 880 through 1024.
                     Assert.Contains("102 0 0 0 832 40 18", Host.Calls("SetWindowPos"))
                     Assert.Equal(New Rectangle(880, 728, 1024, 768), Rect(103))
                 End Sub)
    End Sub

    <Fact>
    Public Sub MoveSysTrayShiftsOnlyWhenTheClockIsWithinFivePixelsOfTheButton()
        Host.Run(Sub()
                     ' A clock ending at 1004 leaves the tray alone. A clock ending at 1006 shifts
                     ' both windows by 7: the rebar from 832 to 825 and the tray from 880 to 873.
                     Dim cases = {(ClockEnd:=1004, Moves:=New String() {}),
                                  (ClockEnd:=1006, Moves:={"102 0 0 0 825 40 18", "103 0 873 0 144 40 16"})}
                     For Each c In cases
                         ' The desktop is set before Start so that the program reads this case's
                         ' clock, and the log is cleared so that each case sees only its own
                         ' moves.
                         Host.UseDesktop(Host.ExampleWith("104 103 TrayClockWClass 950 728 " & c.ClockEnd & " 768 0x50000000 0 -"))
                         Start(Sub() Settings.MoveClock = True)
                         Assert.Equal(c.Moves, Host.Calls("SetWindowPos").Where(Function(s) s.StartsWith("102 ") Or s.StartsWith("103 ")))
                         File.WriteAllText(Host.LogPath, "")
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub OpenWindowsLeaveOutExcludedHiddenMinimizedChildAndEmptyWindows()
        Host.Run(Sub()
                     ' These are three windows the list must skip: one without the visible bit,
                     ' one with the child bit, and one of zero size.
                     Host.UseDesktop(Host.ExampleWith("400 0 Hidden 10 10 50 50 0x00000000 0 Hidden",
                                                      "401 0 Styled 10 10 50 50 0x50000000 0 Child",
                                                      "402 0 Empty 10 10 10 10 0x10000000 0 Empty"))
                     Start()
                     Dim open = WindowsManager.ReturnOpenWindows()
                     ' Bottom-most first, the reverse of the Z order.
                     Assert.Equal({"Tools", "Documents", "Notes - Notepad"}, open.Select(Function(w) w.Name))
                     ' Notepad's snapshot turns its edges into position (100, 100) and size 600 by
                     ' 400.
                     Assert.Equal(New Rectangle(100, 100, 600, 400), open(2).Rect)
                     ' Notepad is in the foreground, Documents is maximized, and Tools is a tool
                     ' window.
                     Assert.True(open(2).IsForeGroundWindow And open(1).IsMaximized And open(0).IsToolWindow)
                 End Sub)
    End Sub
End Class
