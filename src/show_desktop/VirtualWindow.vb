Imports System.Runtime.InteropServices

Namespace show_desktop
''' <summary>
''' A snapshot of one top-level window, taken when it is created. Rect and Style keep the values of
''' that moment, so a peek can move or fade the window and later put it back as it was.
''' </summary>
Public Class VirtualWindow

    <DllImport("user32.dll", CharSet:=CharSet.Auto, EntryPoint:="GetClassName")> Private Shared Sub GetClassName(
 ByVal hWnd As IntPtr, ByVal lpClassName As System.Text.StringBuilder, ByVal nMaxCount As Integer)
    End Sub

    Private Declare Auto Function GetWindowRect Lib "user32" (ByVal hwnd As IntPtr, ByRef lpRect As Rectangle) As Integer
    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal cch As Integer) As Integer
    Private Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hwnd As IntPtr) As Integer
    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer

    <DllImport("user32.dll", CharSet:=CharSet.Auto, ExactSpelling:=True)> Private Shared Function IsZoomed(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", SetLastError:=True)> Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    Private Const GWL_EXSTYLE As Integer = -20
    Private Const WS_EX_TOOLWINDOW As Integer = &H80
    Private Const WS_EX_LAYERED As Integer = &H80000

    Public ReadOnly Handle As IntPtr
    ''' <summary>The window's title.</summary>
    Public ReadOnly Name As String
    Public ReadOnly ClassName As String
    ''' <summary>Position and real size (GetWindowRect's right and bottom turned into width and height).</summary>
    Public ReadOnly Rect As Rectangle
    ''' <summary>The extended window style.</summary>
    Public ReadOnly Style As Integer
    Public ReadOnly IsMaximized As Boolean
    Public ReadOnly IsForeGroundWindow As Boolean

    Public Sub New(ByVal hwnd As IntPtr)
        Handle = hwnd

        Dim title As New System.Text.StringBuilder(GetWindowTextLength(hwnd) + 1)
        GetWindowText(hwnd, title, title.Capacity)
        Name = title.ToString()

        Dim sb As New System.Text.StringBuilder("", 256)
        GetClassName(hwnd, sb, 256)
        ClassName = sb.ToString()

        Dim edges As Rectangle
        GetWindowRect(hwnd, edges)
        Rect = New Rectangle(edges.X, edges.Y, edges.Width - edges.X, edges.Height - edges.Y)

        Style = GetWindowLong(hwnd, GWL_EXSTYLE)
        IsMaximized = IsZoomed(hwnd)
        IsForeGroundWindow = (GetForegroundWindow() = hwnd)
    End Sub

    Public ReadOnly Property IsLayeredWindow() As Boolean
        Get
            Return (Style And WS_EX_LAYERED) = WS_EX_LAYERED
        End Get
    End Property

    Public ReadOnly Property IsToolWindow() As Boolean
        Get
            Return (Style And WS_EX_TOOLWINDOW) = WS_EX_TOOLWINDOW
        End Get
    End Property
End Class
End Namespace
