' Runs an off-screen host form that keeps a replacement show-desktop button on the taskbar and
' keeps the tray clear of it. On load it reads settings, caches taskbar handles through
' TaskbarManager, parents itself to the Start button, shows ShowDesktopButton and hides the stock
' button, then starts two timers. Each CheckTimer tick hides the button while another window fills
' the primary screen and raises it when the taskbar covers it. When no window is full screen, the
' tick also pushes changed taskbar and tray rectangles to the button and can shift the tray.
' MemoryReleaseTimer trims working sets, and CloseAll undoes the taskbar changes before exiting.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text
Imports System.Security.Permissions

Namespace show_desktop
Public Class StartForm
    ''' <summary>
    ''' Filled by GetWindowRect, so each holds a Win32 RECT: X and Y are the left and top edges,
    ''' while Width and Height hold the right and bottom edges in screen pixels, not sizes.
    ''' </summary>
    Dim ReBarRect, TrayClockRect As Rectangle
    Public ProgmanHwnd As IntPtr
    Public DesktopHwnd As IntPtr
    ''' <summary>
    ''' Set True only when ShowHideButton hides the button for a full-screen foreground window, and
    ''' back to False when it shows it again; while True, CheckTimer_Tick skips FixArea.
    ''' </summary>
    Public FullScreenON As Boolean = False

    'Window API declarations
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="FindWindow", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function FindWindowByClass(ByVal lpClassName As String, ByVal zero As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function FindWindowEx(ByVal parentHandle As IntPtr, ByVal childAfter As IntPtr, ByVal lclassName As String, ByVal windowTitle As String) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function ShowWindow(ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    ''' <summary>
    ''' The Rectangle receives the four RECT integers in order, which is why callers subtract X from
    ''' Width and Y from Height to get sizes.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetWindowRect(ByVal hwnd As Integer, ByRef lpRect As Rectangle) As Integer
    End Function

    'Reduce memory usage
    <DllImport("kernel32.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function SetProcessWorkingSetSize(ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer
    End Function
    'get foreground window
    <DllImport("user32.dll", SetLastError:=True)> _
Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    'get class name
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Private Shared Sub GetClassName(ByVal hWnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer)
    End Sub

    ''' <summary>
    ''' SetWindowPos flags, combined with Or in MoveSysTray and ReturnTray so taskbar parts are
    ''' resized or moved without taking focus.
    ''' </summary>
    Private Const SWP_NOACTIVATE As UInteger = &H10
    ''' <summary>
    ''' With this flag the X and Y arguments are ignored, so the rebar calls pass 0, 0 and only
    ''' change its size.
    ''' </summary>
    Private Const SWP_NOMOVE As UInteger = &H2
    Private Const SWP_NOSIZE As Integer = 1
    ''' <summary>
    ''' Gap in pixels between the tray clock's far edge and the button, computed in MoveSysTray; as
    ''' a field it keeps its previous value when TaskBarEdge is outside 0 to 3.
    ''' </summary>
    Private Difference As Integer
    <DllImport("user32.dll", SetLastError:=True)> _
    Private Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Int32, ByVal Y As Int32, ByVal cx As Int32, ByVal cy As Int32, ByVal uFlags As UInteger) As Boolean
    End Function


    'Start things up here
    Private Sub StartForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Load the settings
        Settings.Load()

        'Load the taskbar handles
        TaskbarManager.GetTaskbarHandles()

        'Parent this form to the Start Button so it gets a taskbar item
        SetParent(Me.Handle, TaskbarManager.StartButtonHandle)

        'Show/hide this form so it actually gets created on the taskbar.
        Me.Size = New Size(50, 50) : Me.Location = New Point(300, 12000)
        ' Settings and taskbar handles are loaded first because SetParent needs StartButtonHandle
        ' and later steps read Settings.ShowSplash; the form itself stays 50 by 50 pixels far
        ' below the screen.
        Me.Region = New Region()

        'Get some handles
        ProgmanHwnd = FindWindowByClass("Progman", 0)
        ' Progman and its SHELLDLL_DefView child are cached so ShowHideButton can recognise the
        ' desktop as the foreground window and keep the button shown.
        DesktopHwnd = FindWindowEx(ProgmanHwnd, 0, "SHELLDLL_DefView", Nothing)

        'Show the desktop button
        ShowDesktopButton.Show(Me)

        'Exclude it from Windows 7 peek and show desktop/taskbar thumbnails
        WindowsManager.ExcludeWindowFromWin7Peek(ShowDesktopButton.Handle)

        'Hide the original
        TaskbarManager.HideOriginalSDButton()

        'Show the splash if folks want it
        If Settings.ShowSplash Then SplashWindow.Show()

        'Enable the Timer to check the position of the button
        CheckTimer.Enabled = True : CheckTimer.Start()

        'Enable the Timer to flush memory
        MemoryReleaseTimer.Enabled = True : MemoryReleaseTimer.Start()
    End Sub

    'Should be called whenever the application actually exits.
    Public Sub CloseAll()
        'Save the settings
        Settings.Save()

        'Show the original Win7 SD button
        TaskbarManager.ShowOriginalSDButton()

        'Move the systray to original position
        If Settings.MoveClock Then ReturnTray()

        'Exit the app.
        Application.Exit()

    End Sub

    ''' <summary>
    ''' Demands unrestricted security permission before building the window parameters, so a caller
    ''' without it gets a SecurityException; ExStyle is then overwritten with &amp;H80000 rather
    ''' than combined, replacing whatever extended styles the base form supplied.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim CP As CreateParams
            Dim perm As SecurityPermission
            perm = New SecurityPermission(PermissionState.Unrestricted)
            perm.Demand()
            CP = MyBase.CreateParams    ' 1. Accede à la propriété CreateParams.
            CP.ExStyle = &H80000        ' 2. Définit CP.ExStyle selon sa valeur hexadécimale
            Return CP                   ' 3. Retourne CP  à l'appelant
        End Get
    End Property

    Private Sub MemoryReleaseTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemoryReleaseTimer.Tick
        FlushMemory()
    End Sub

    ''' <summary>
    ''' Forces a full garbage collection and waits for finalizers first, so freed managed memory is
    ''' released before trimming; on NT platforms it then passes -1 for both limits to
    ''' SetProcessWorkingSetSize, which asks Windows to page out as much as it can, for this process
    ''' and every process named deskbtn. Any exception is caught and dropped, so the timer tick does
    ''' not fail.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Using CurrentProc As Process = Process.GetCurrentProcess()
                    SetProcessWorkingSetSize(CurrentProc.Handle, New IntPtr(-1), New IntPtr(-1))
                End Using
                ' Each returned Process is disposed by the Using block after trimming; an empty
                ' array leaves the loop with nothing to do.
                Dim myProcs() As Process = Process.GetProcessesByName("deskbtn")
                For Each myProc As Process In myProcs
                    Using myProc
                        SetProcessWorkingSetSize(myProc.Handle, New IntPtr(-1), New IntPtr(-1))
                    End Using
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ShowHideButton runs first so FullScreenON is current before the tick decides whether FixArea
    ''' runs.
    ''' </summary>
    Private Sub CheckTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTimer.Tick

        ShowHideButton()

        'Check to see if button is topmost
        If ShowDesktopButton.Visible And WindowsManager.WindowAtPoint(ShowDesktopButton.Location) = TaskbarManager.TaskbarHandle Then
            ' When WindowAtPoint reports the taskbar at the button's Location, the button is
            ' beneath it, so it is raised again without taking focus.
            ShowDesktopButton.BringToFrontNoActivate()
        End If

        ' Skipped while a full-screen window is in front, so the tray and button are not
        ' rearranged under it.
        If FullScreenON = False Then
            FixArea()
        End If
    End Sub

    'Hide the button if the foreground window is full screen
    Private Sub ShowHideButton()
        ' Visibility is decided from the foreground window on each tick; every branch changes
        ' Visible and FullScreenON only when visibility actually flips, so repeated ticks in the
        ' same state change nothing.
        Dim hWnd As IntPtr = GetForegroundWindow()
        Dim className As New StringBuilder("", 256)
        ' The class name is read into a 256-character buffer and compared below to recognise
        ' WorkerW and LivePreview windows.
        GetClassName(hWnd, className, 256)

        ' The desktop (Progman or its SHELLDLL_DefView child), the taskbar, WorkerW and
        ' LivePreview windows keep the button shown even if they cover the whole screen, since
        ' they never reach the full-screen check.
        If hWnd = ProgmanHwnd Then
            If ShowDesktopButton.Visible = False Then
                ShowDesktopButton.Visible = True
                FullScreenON = False
            End If
        ElseIf hWnd = TaskbarManager.TaskbarHandle Then
            If ShowDesktopButton.Visible = False Then
                ShowDesktopButton.Visible = True
                FullScreenON = False
            End If
        ElseIf hWnd = DesktopHwnd Then

            If ShowDesktopButton.Visible = False Then
                ShowDesktopButton.Visible = True
                FullScreenON = False
            End If
        ElseIf className.ToString() = "WorkerW" Then
            If ShowDesktopButton.Visible = False Then
                ShowDesktopButton.Visible = True
                FullScreenON = False
            End If
            'class name for Aero Peek
        ElseIf className.ToString() = "LivePreview" Then
            If ShowDesktopButton.Visible = False Then
                ShowDesktopButton.Visible = True
                FullScreenON = False
            End If
        Else
            'Else if the foreground window is full-screen, hide. Otherwise, show.
            Dim windowRect, desktopRect As Rectangle
            GetWindowRect(hWnd, windowRect)
            ' Rebuilds a rectangle from the RECT edges for comparison; a window at 0,0 with right
            ' 1920 and bottom 1080 yields 0,0,1920,1080, which matches a 1920 by 1080 primary
            ' screen and so hides the button.
            desktopRect = New Rectangle(windowRect.X, windowRect.Y, windowRect.Width - windowRect.X, windowRect.Height - windowRect.X)
            If desktopRect = Screen.PrimaryScreen.Bounds Then
                If ShowDesktopButton.Visible = True Then
                    ShowDesktopButton.Visible = False
                    FullScreenON = True
                End If
            Else

                If ShowDesktopButton.Visible = False Then
                    ShowDesktopButton.Visible = True
                    FullScreenON = False
                End If
            End If
        End If
    End Sub

    'Check to see if the button is misplaced, and if so, fix it.
    Private Sub FixArea()
        Dim curSystray, curTaskbar As Rectangle
        ' Current taskbar and tray rectangles are read each tick in raw RECT form, the same form
        ' stored in TaskBarRECT and SysTrayRECT, so they compare directly.
        GetWindowRect(TaskbarManager.TaskbarHandle.ToInt32(), curTaskbar)
        GetWindowRect(TaskbarManager.SystemTrayHandle.ToInt32(), curSystray)
        GetWindowRect(TaskbarManager.TrayClockHandle.ToInt32(), Me.TrayClockRect)
        ' Only a change in either rectangle, such as the taskbar moving to another edge or the
        ' tray growing, stores the new values and calls UpdateButton; unchanged ticks skip it.
        If curTaskbar <> ShowDesktopButton.TaskBarRECT Or curSystray <> ShowDesktopButton.SysTrayRECT Then
            ShowDesktopButton.TaskBarRECT = curTaskbar
            ShowDesktopButton.SysTrayRECT = curSystray
            ShowDesktopButton.UpdateButton()
        End If
        ' Runs after the stored rectangles are brought up to date, because MoveSysTray positions
        ' the tray from SysTrayRECT and TaskBarRECT.
        If Settings.MoveClock Then MoveSysTray()
    End Sub

    'Shift the SysTray
    Public Sub MoveSysTray()
        GetWindowRect(TaskbarManager.TrayClockHandle.ToInt32(), Me.TrayClockRect)
        GetWindowRect(TaskbarManager.RebarHandle.ToInt32(), ReBarRect)

        ' Edges 0 and 2 are handled as a vertical taskbar and 1 and 3 as a horizontal one;
        ' Difference is the button's Y minus the clock's bottom edge, or its X minus the clock's
        ' right edge.
        If ShowDesktopButton.TaskBarEdge = 0 Or ShowDesktopButton.TaskBarEdge = 2 Then
            'Taskbar is left or right.
            Difference = ShowDesktopButton.Location.Y - TrayClockRect.Height
        ElseIf ShowDesktopButton.TaskBarEdge = 1 Or ShowDesktopButton.TaskBarEdge = 3 Then
            'Taskbar is top or bottom.
            Difference = ShowDesktopButton.Location.X - TrayClockRect.Width
        End If

        ' Under a 5-pixel gap, the rebar shrinks and the tray shifts toward the start by 10 -
        ' Difference; with the button at X 1800 and the clock's right edge at 1798, Difference is
        ' 2, both move by 8, and the gap becomes 10 if the button stays put.
        If Difference < 5 Then
            If ShowDesktopButton.TaskBarEdge = 0 Or ShowDesktopButton.TaskBarEdge = 2 Then
                'Taskbar is left or right
                SetWindowPos(TaskbarManager.RebarHandle, IntPtr.Zero, 0, 0, ReBarRect.Width - ReBarRect.X, ReBarRect.Height - ReBarRect.Y - (10 - Difference), SWP_NOACTIVATE Or SWP_NOMOVE)
                ' Tray coordinates are made relative to the taskbar by subtracting TaskBarRECT's
                ' left and top, and its size is rebuilt from the stored edges, so only its
                ' position changes.
                SetWindowPos(TaskbarManager.SystemTrayHandle, IntPtr.Zero, ShowDesktopButton.SysTrayRECT.X - ShowDesktopButton.TaskBarRECT.X, ShowDesktopButton.SysTrayRECT.Y - ShowDesktopButton.TaskBarRECT.Y - (10 - Difference), ShowDesktopButton.SysTrayRECT.Width - ShowDesktopButton.SysTrayRECT.X, ShowDesktopButton.SysTrayRECT.Height - ShowDesktopButton.SysTrayRECT.Y, SWP_NOACTIVATE)
            ElseIf ShowDesktopButton.TaskBarEdge = 1 Or ShowDesktopButton.TaskBarEdge = 3 Then
                'Taskbar is top or bottom
                SetWindowPos(TaskbarManager.RebarHandle, IntPtr.Zero, 0, 0, ReBarRect.Width - ReBarRect.X - (10 - Difference), ReBarRect.Height - ReBarRect.Y, SWP_NOACTIVATE Or SWP_NOMOVE)
                SetWindowPos(TaskbarManager.SystemTrayHandle, IntPtr.Zero, ShowDesktopButton.SysTrayRECT.X - ShowDesktopButton.TaskBarRECT.X - (10 - Difference), ShowDesktopButton.SysTrayRECT.Y - ShowDesktopButton.TaskBarRECT.Y, ShowDesktopButton.SysTrayRECT.Width - ShowDesktopButton.SysTrayRECT.X, ShowDesktopButton.SysTrayRECT.Height - ShowDesktopButton.SysTrayRECT.Y, SWP_NOACTIVATE)
            End If
        End If
    End Sub

    'Return the SysTray to its original position.
    Public Sub ReturnTray()
        ' Called from CloseAll when MoveClock is set; it grows the rebar by the space between the
        ' tray's far edge and the taskbar's far edge and puts the tray flush against that far
        ' edge, using the rectangles last stored on ShowDesktopButton.
        GetWindowRect(TaskbarManager.TrayClockHandle.ToInt32(), Me.TrayClockRect)
        GetWindowRect(TaskbarManager.RebarHandle.ToInt32(), ReBarRect)

        If ShowDesktopButton.TaskBarEdge = 0 Or ShowDesktopButton.TaskBarEdge = 2 Then
            'Taskbar is left or right
            SetWindowPos(TaskbarManager.RebarHandle, IntPtr.Zero, 0, 0, ReBarRect.Width - ReBarRect.X, ReBarRect.Height - ReBarRect.Y + (ShowDesktopButton.TaskBarRECT.Height - ShowDesktopButton.SysTrayRECT.Height), SWP_NOACTIVATE Or SWP_NOMOVE)
            ' The vertical case places the tray's top at the taskbar height minus the tray height,
            ' measured from the taskbar's top.
            SetWindowPos(TaskbarManager.SystemTrayHandle, IntPtr.Zero, ShowDesktopButton.SysTrayRECT.X - ShowDesktopButton.TaskBarRECT.X, ShowDesktopButton.TaskBarRECT.Height - ShowDesktopButton.TaskBarRECT.Y - (ShowDesktopButton.SysTrayRECT.Height - ShowDesktopButton.SysTrayRECT.Y), ShowDesktopButton.SysTrayRECT.Width - ShowDesktopButton.SysTrayRECT.X, ShowDesktopButton.SysTrayRECT.Height - ShowDesktopButton.SysTrayRECT.Y, SWP_NOACTIVATE)
        ElseIf ShowDesktopButton.TaskBarEdge = 1 Or ShowDesktopButton.TaskBarEdge = 3 Then
            'Taskbar is top or bottom
            SetWindowPos(TaskbarManager.RebarHandle, IntPtr.Zero, 0, 0, ReBarRect.Width - ReBarRect.X + (ShowDesktopButton.TaskBarRECT.Width - ShowDesktopButton.SysTrayRECT.Width), ReBarRect.Height - ReBarRect.Y, SWP_NOACTIVATE Or SWP_NOMOVE)
            ' For a taskbar spanning 0 to 1920 and a tray from 1700 to 1880, the tray's X becomes
            ' 1920 - 180 = 1740 and the rebar grows by 1920 - 1880 = 40.
            SetWindowPos(TaskbarManager.SystemTrayHandle, IntPtr.Zero, ShowDesktopButton.TaskBarRECT.Width - (ShowDesktopButton.TaskBarRECT.X) - (ShowDesktopButton.SysTrayRECT.Width - ShowDesktopButton.SysTrayRECT.X), ShowDesktopButton.SysTrayRECT.Y - ShowDesktopButton.TaskBarRECT.Y, ShowDesktopButton.SysTrayRECT.Width - ShowDesktopButton.SysTrayRECT.X, ShowDesktopButton.SysTrayRECT.Height - ShowDesktopButton.SysTrayRECT.Y, SWP_NOACTIVATE)
        End If

    End Sub

End Class
End Namespace
