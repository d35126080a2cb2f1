' Finds and caches the Windows taskbar's window handles and exposes them through read-only shared
' properties. GetTaskbarHandles must run before any property is read, since every handle stays
' zero until then; StartForm calls it during load. It also reports which screen edge the taskbar
' sits on through SHAppBarMessage, and hides or reshows the stock show-desktop button found in the
' tray.
Imports System.Runtime.InteropServices

Namespace show_desktop
Public Class TaskbarManager
    'Constant for getting the taskbar position
    Const ABM_GETTASKBARPOS As Integer = &H5

    'DLL Declarations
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

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetWindowRect(ByVal hwnd As Integer, ByRef lpRect As Rectangle) As Integer
    End Function

    <DllImport("Shell32", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function SHAppBarMessage(ByVal dwMessage As Integer, ByRef pData As APPBARDATA) As Integer
    End Function

    ''' <summary>
    ''' Mirrors the Win32 RECT as four sequential integers so it marshals inside APPBARDATA.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure Rect
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Passed by reference to SHAppBarMessage; cbSize and hWnd are filled in before the call and
    ''' uEdge is read back after it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure APPBARDATA
        Public cbSize As Integer
        Public hWnd As IntPtr
        Public uCallBackMessage As Integer
        Public uEdge As Integer
        Public rc As Rect
        Public lParam As Integer
    End Structure

    'Taskbar handle's
    Private Shared myTaskbarHandle As IntPtr
    ''' <summary>
    ''' These properties return values cached by GetTaskbarHandles; the tray, rebar and Start button
    ''' are searched under the taskbar and the clock and stock button under the tray, so a zero
    ''' parent makes FindWindowEx search from the desktop window instead.
    ''' </summary>
    Public Shared ReadOnly Property TaskbarHandle() As IntPtr
        Get
            Return TaskbarManager.myTaskbarHandle
        End Get
    End Property

    'Systray handle
    Private Shared mySystemTrayHandle As IntPtr
    Public Shared ReadOnly Property SystemTrayHandle() As IntPtr
        Get
            Return TaskbarManager.mySystemTrayHandle
        End Get
    End Property

    'Rebar handle (so the systray doesn't jump to the center when we close the program)
    Private Shared myRebarHandle As IntPtr
    Public Shared ReadOnly Property RebarHandle() As IntPtr
        Get
            Return TaskbarManager.myRebarHandle
        End Get
    End Property

    'StartButton handle
    Private Shared myStartButtonHandle As IntPtr
    Public Shared ReadOnly Property StartButtonHandle() As IntPtr
        Get
            Return TaskbarManager.myStartButtonHandle
        End Get
    End Property

    'Win7 Show Desktop Button (this is the original)
    Private Shared myWin7ShowDesktopButtonHandle As IntPtr
    Public Shared ReadOnly Property Win7ShowDesktopButtonHandle() As IntPtr
        Get
            Return TaskbarManager.myWin7ShowDesktopButtonHandle
        End Get
    End Property

    'TrayClock handle
    Private Shared myTrayClockHandle As IntPtr
    Public Shared ReadOnly Property TrayClockHandle() As IntPtr
        Get
            Return TaskbarManager.myTrayClockHandle
        End Get
    End Property

    'Main subroutine to get the taskbar handles.
    Public Shared Sub GetTaskbarHandles()

        'Taskbar
        myTaskbarHandle = FindWindowByClass("Shell_TrayWnd", 0)
        'SystemTray
        mySystemTrayHandle = FindWindowEx(TaskbarHandle, 0, "TrayNotifyWnd", Nothing)
        'Rebar32
        myRebarHandle = FindWindowEx(TaskbarHandle, 0, "ReBarWindow32", Nothing)
        'Systray clock
        myTrayClockHandle = FindWindowEx(mySystemTrayHandle, 0, "TrayClockWClass", Nothing)
        'Start Button
        myStartButtonHandle = FindWindowEx(myTaskbarHandle, 0, "Button", Nothing)
        ' If the taskbar has no child of class Button, the first top-level window of that class is
        ' used instead; the result may still be zero.
        If myStartButtonHandle = IntPtr.Zero Then myStartButtonHandle = FindWindowByClass("Button", 0)
        'Win7 Show Desktop Button (this is the original)
        myWin7ShowDesktopButtonHandle = FindWindowEx(mySystemTrayHandle, 0, "TrayShowDesktopButtonWClass", Nothing)

    End Sub

    'Get the position of the taskbar, so we know which edge to park our button on
    Public Shared Function GetTaskBarPos() As Integer
        Dim msgData As New APPBARDATA()
        msgData.hWnd = TaskbarHandle
        ' cbSize must hold the marshalled size of the structure before the call.
        msgData.cbSize = Marshal.SizeOf(msgData)

        SHAppBarMessage(ABM_GETTASKBARPOS, msgData)
        ' The return value of SHAppBarMessage is not checked, so the caller gets whatever uEdge
        ' holds after the call.
        Return msgData.uEdge
    End Function

    'Hide the original SD button
    Public Shared Sub HideOriginalSDButton()
        ' A zero handle, when the tray has no TrayShowDesktopButtonWClass child, skips the call; 0
        ' is the ShowWindow hide command.
        If Win7ShowDesktopButtonHandle <> IntPtr.Zero Then
            ShowWindow(Win7ShowDesktopButtonHandle, 0)
        End If
    End Sub

    'Show the Win7 Desktop button if it exists
    Public Shared Sub ShowOriginalSDButton()
        If Win7ShowDesktopButtonHandle <> IntPtr.Zero Then
            ' Command 8 shows the window again without activating it.
            ShowWindow(Win7ShowDesktopButtonHandle, 8)
        End If
    End Sub

End Class
End Namespace
