' Lists the visible, sized, non-minimized top-level windows through EnumWindows and a filtering
' callback, then uses that list to minimize or restore those windows as a group. It also finds the
' top-level window under a screen point, opts a window out of peek, and reads a window's icon.
' ReturnOpenWindows and its callback share the returnArray buffer, which ReturnOpenWindows resets
' before each enumeration. ToggleMinimizeRestore keeps minimizedWindowsList between calls, so a
' restoring call can only bring back windows that earlier calls minimized.
Imports System.Runtime.InteropServices

Namespace show_desktop
Public Class WindowsManager

    <DllImport("user32.dll", CharSet:=CharSet.Auto, EntryPoint:="GetClassName")> Private Shared Sub GetClassName(
 ByVal hWnd As IntPtr, ByVal lpClassName As System.Text.StringBuilder, ByVal nMaxCount As Integer)
    End Sub

    Private Declare Function EnumWindows Lib "user32" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As Integer) As Integer
    Private Declare Auto Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As Rectangle) As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As IntPtr, ByVal lpString As String, ByVal cch As Integer) As Integer
    Private Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hwnd As IntPtr) As Integer
    Private Declare Function IsWindowVisible Lib "user32" Alias "IsWindowVisible" (ByVal hwnd As IntPtr) As Boolean

    <DllImport("user32.dll", CharSet:=CharSet.Auto, ExactSpelling:=True)> Private Shared Function IsZoomed(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", SetLastError:=True)> Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    Private Declare Function GetParent Lib "user32" (ByVal intptr As IntPtr) As IntPtr
    Private Declare Auto Function IsIconic Lib "user32" (ByVal hwnd As IntPtr) As Boolean
    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer
    Private Declare Auto Function ShowWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

    <DllImport("user32.dll")> Private Shared Function WindowFromPoint(ByVal loc As System.Drawing.Point) As IntPtr
    End Function

    ''' <summary>
    ''' These ShowWindow commands minimize or restore without activating the window, so toggling
    ''' does not move focus.
    ''' </summary>
    Private Const MinimizeNoActivate As Int32 = 7
    Private Const ShowNormalNoActivate As Int32 = 4

    <DllImport("dwmapi.dll")> Private Shared Function DwmSetWindowAttribute(hwnd As IntPtr, attr As Integer, ByRef attrValue As Integer, attrSize As Integer) As Integer
    End Function
    ''' <summary>
    ''' Members count up from 1, so DWMWA_EXCLUDED_FROM_PEEK has the value 12 when it is passed to
    ''' DwmSetWindowAttribute; the order must stay as it is.
    ''' </summary>
    Private Enum DWMWINDOWATTRIBUTE
        DWMWA_NCRENDERING_ENABLED = 1     ' [get] Is non-client rendering enabled/disabled
        DWMWA_NCRENDERING_POLICY          ' [set] Non-client rendering policy
        DWMWA_TRANSITIONS_FORCEDISABLED   ' [set] Potentially enable/forcibly disable transitions
        DWMWA_ALLOW_NCPAINT               ' [set] Allow contents rendered in the non-client area to be visible on the DWM-drawn frame.
        DWMWA_CAPTION_BUTTON_BOUNDS       ' [get] Bounds of the caption button area in window-relative space.
        DWMWA_NONCLIENT_RTL_LAYOUT        ' [set] Is non-client content RTL mirrored
        DWMWA_FORCE_ICONIC_REPRESENTATION ' [set] Force this window to display iconic thumbnails.
        DWMWA_FLIP3D_POLICY               ' [set] Designates how Flip3D will treat the window.
        DWMWA_EXTENDED_FRAME_BOUNDS       ' [get] Gets the extended frame bounds rectangle in screen space
        DWMWA_HAS_ICONIC_BITMAP           ' [set] Indicates an available bitmap when there is no better thumbnail representation.
        DWMWA_DISALLOW_PEEK               ' [set] Don't invoke Peek on the window.
        DWMWA_EXCLUDED_FROM_PEEK          ' [set] LivePreview exclusion information
        DWMWA_LAST

    End Enum
    <Flags>
    Private Enum DWMNCRenderingPolicy
        UseWindowStyle = 0
        Disabled = 1
        Enabled = 2
        Last = 3
    End Enum

    ''' <summary>
    ''' returnArray is the buffer that EnumWinProc fills during one enumeration.
    ''' minimizedWindowsList lives across ToggleMinimizeRestore calls and records what to restore.
    ''' The other two lists are scratch space for a single call.
    ''' </summary>
    Private Shared returnArray As VirtualWindow() = New VirtualWindow() {}
    Private Shared initialWindowList As VirtualWindow() = New VirtualWindow() {}
    Private Shared minimizingList As VirtualWindow() = New VirtualWindow() {}
    Private Shared minimizedWindowsList As VirtualWindow() = New VirtualWindow() {}

    ''' <summary>
    ''' Its shape must match the native callback; returning False would stop EnumWindows early.
    ''' </summary>
    Private Delegate Function EnumWindowsProc(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Boolean

    ''' <summary>
    ''' The buffer is reset first because EnumWinProc only appends, so without the reset an earlier
    ''' call's results would carry over. The collected array is then reversed from the order
    ''' EnumWindows delivered.
    ''' </summary>
    Public Shared Function ReturnOpenWindows() As VirtualWindow()
        returnArray = New VirtualWindow() {}
        EnumWindows(AddressOf EnumWinProc, -1)
        Array.Reverse(returnArray)
        Return returnArray
    End Function
    ''' <summary>
    ''' A window is kept only if it is visible and not one of the handles held by StartForm,
    ''' ShowDesktopButton or TaskbarManager. Its class must also be off the exclusion list, its
    ''' rectangle nonzero, it must not be minimized, and it must lack the child style. VB's And does
    ''' not short-circuit, so every test and native call runs for every window. Each kept window
    ''' grows the array by one slot. The callback always returns True, so enumeration covers all
    ''' top-level windows.
    ''' </summary>
    Private Shared Function EnumWinProc(ByVal hwnd As IntPtr, ByVal lParam As Integer) As Boolean
        If ((IsWindowVisible(hwnd) = True) And hwnd <> StartForm.ProgmanHwnd And hwnd <> StartForm.Handle And hwnd <> ShowDesktopButton.Handle And hwnd <> TaskbarManager.StartButtonHandle) And Not (isExcluded(hwnd)) And hasSize(hwnd) And IsIconic(hwnd) = False And isChildWindow(hwnd) = False Then 'exclude the progman window
            ReDim Preserve returnArray(returnArray.Length)
            returnArray(returnArray.Length - 1) = New VirtualWindow(hwnd)
        End If
        Return True
    End Function
    Private Shared Function isExcluded(ByVal hwnd As IntPtr) As Boolean
        ' The 256-character buffer caps the class name, so a longer name is compared truncated.
        ' The name must equal element 1 of an exclusion entry exactly, case included.
        Dim sb As New System.Text.StringBuilder("", 256)
        GetClassName(hwnd, sb, 256)
        For Each item In Settings.ExclusionList
            If sb.ToString = item(1) Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Shared Function hasSize(ByVal hwnd As IntPtr) As Boolean
        ' GetWindowRect writes left, top, right and bottom into the Rectangle's four fields, so
        ' Width holds the right edge and Height the bottom edge; subtracting X and Y gives the
        ' real size. Example: left 100, right 100, top 50, bottom 50 gives 0 and 0, so the window
        ' is sizeless. A window zero wide but 20 tall still counts as sized, because both
        ' differences must be zero.
        Dim rct As Rectangle
        GetWindowRect(hwnd, rct)
        If rct.Width - rct.Location.X = 0 And rct.Height - rct.Location.Y = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    Private Shared Function isChildWindow(ByVal hwnd As IntPtr) As Boolean
        ' Index -16 reads the window style, and bit &H40000000 is the child-window style.
        Return (GetWindowLong(hwnd, -16) And &H40000000L) = &H40000000L
    End Function
    Public Shared Sub ToggleDesktop()
        ' The ProgID names the shell's CLSID 13709620-C279-11CE-A49E-444553540000. The shell
        ' object is late-bound, so ToggleDesktop is resolved at run time.
        Dim shellApp As Object = CreateObject("Shell.Application")
        shellApp.ToggleDesktop()
    End Sub
    ''' <summary>
    ''' First it keeps the windows that are not tool windows. If any remain, each is appended to
    ''' minimizedWindowsList and minimized. If none remain, every remembered window is restored and
    ''' the memory is cleared. Example: with two open windows, the first call minimizes both and the
    ''' second call finds none, so it restores both. The list is only cleared on restore, so windows
    ''' minimized by several calls in a row all come back together.
    ''' </summary>
    Public Shared Sub ToggleMinimizeRestore()
        initialWindowList = ReturnOpenWindows()
        minimizingList = New VirtualWindow() {}
        For i = 0 To initialWindowList.Count - 1
            If initialWindowList(i).IsToolWindow = True Then
            Else
                ReDim Preserve minimizingList(minimizingList.Length) 'resize the array
                minimizingList(minimizingList.Count - 1) = initialWindowList(i)
            End If
        Next
        initialWindowList = New VirtualWindow() {}
        If minimizingList.Count > 0 Then
            For I = 0 To minimizingList.Count - 1
                ReDim Preserve minimizedWindowsList(minimizedWindowsList.Length) 'resize the array
                minimizedWindowsList(minimizedWindowsList.Count - 1) = minimizingList(I)
                ShowWindow(minimizingList(I).Handle, MinimizeNoActivate)
            Next
            minimizingList = New VirtualWindow() {}
        Else
            For i = 0 To minimizedWindowsList.Count - 1
                ShowWindow(minimizedWindowsList(i).Handle, ShowNormalNoActivate)
            Next
            minimizedWindowsList = New VirtualWindow() {}
        End If
    End Sub
    Public Shared Function WindowAtPoint(ByVal position As System.Drawing.Point) As IntPtr
        Return getAncestor(WindowFromPoint(position))
    End Function
    ''' <summary>
    ''' Climbs the GetParent chain until it reaches a window with no parent, so WindowAtPoint
    ''' returns the top-level window, not the control under the point. Where no window is under the
    ''' point, it returns zero.
    ''' </summary>
    Private Shared Function getAncestor(ByVal childWindow As IntPtr) As IntPtr
        If childWindow = IntPtr.Zero Or GetParent(childWindow) = IntPtr.Zero Then
            Return childWindow
        Else
            Return getAncestor(GetParent(childWindow))
        End If
    End Function

    Public Shared Sub ExcludeWindowFromWin7Peek(ByVal handle As IntPtr)
        Try
            ' The value passed is nonzero, which this attribute reads as true, and its size is
            ' that of a 32-bit integer. The returned result is ignored, and exceptions such as a
            ' missing dwmapi.dll are swallowed, which turns the call into a no-op.
            DwmSetWindowAttribute(handle, DWMWINDOWATTRIBUTE.DWMWA_EXCLUDED_FROM_PEEK, 2, Marshal.SizeOf(GetType(Int32)))
        Catch ex As Exception
            'do nothing.
        End Try

    End Sub

    ''' <summary>
    ''' These are the icon kinds sent as the wParam of WM_GETICON, plus the GetClassLongPtr indexes
    ''' for the class's big and small icons.
    ''' </summary>
    Private Const WM_GETICON As UInt32 = 127
    Private Const ICON_SMALL As Integer = 0
    Private Const ICON_BIG As Integer = 1
    Private Const ICON_SMALL2 As Integer = 2
    Private Const GCLP_HICON As Integer = -14
    Private Const GCLP_HICONSM As Integer = -34

    <DllImport("user32.dll", EntryPoint:="SendMessageW")>
    Private Shared Function SendMessage(<[In]()> hWnd As IntPtr, Msg As UInt32, wParam As UInt32, lParam As Int32) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="GetClassLong")>
    Private Shared Function GetClassLongPtr32(hWnd As IntPtr, nIndex As Int32) As UInt32
    End Function

    <DllImport("user32.dll", EntryPoint:="GetClassLongPtr")>
    Private Shared Function GetClassLongPtr64(hWnd As IntPtr, nIndex As Int32) As IntPtr
    End Function

    ''' <summary>
    ''' 32-bit user32 exports only GetClassLong, so the pointer size picks the entry point, and the
    ''' 32-bit result is widened into an IntPtr.
    ''' </summary>
    Private Shared Function GetClassLongPtr(hWnd As IntPtr, nIndex As Int32) As IntPtr
        If IntPtr.Size > 4 Then
            Return GetClassLongPtr64(hWnd, nIndex)
        End If
        Return New IntPtr(GetClassLongPtr32(hWnd, nIndex))
    End Function

    Public Shared Function GetWindowIcon(hwnd As IntPtr) As Icon
        ' Icon sources are tried in order: the window's small icon, the system-made small icon,
        ' the big icon, then the class's big and small icons. Each SendMessage waits for the
        ' target window's thread to reply. If all five sources give zero, the window has no icon
        ' and the function returns Nothing.
        Dim IconHandle As IntPtr = SendMessage(hwnd, WM_GETICON, ICON_SMALL, 0)

        If (IconHandle = IntPtr.Zero) Then
            IconHandle = SendMessage(hwnd, WM_GETICON, ICON_SMALL2, 0)

        End If

        If (IconHandle = IntPtr.Zero) Then
            IconHandle = SendMessage(hwnd, WM_GETICON, ICON_BIG, 0)

        End If

        If (IconHandle = IntPtr.Zero) Then
            IconHandle = GetClassLongPtr(hwnd, GCLP_HICON)

        End If

        If (IconHandle = IntPtr.Zero) Then
            IconHandle = GetClassLongPtr(hwnd, GCLP_HICONSM)

        End If

        If (IconHandle = IntPtr.Zero) Then
            Return Nothing

        End If

        Return Icon.FromHandle(IconHandle)

    End Function

End Class
End Namespace
