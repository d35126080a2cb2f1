' Shows a borderless splash image centred on the primary screen and closes it when CloseTimer
' ticks. The constructor loads the Splash resource. Load then sizes and positions the form from
' that bitmap and pushes its pixels with UpdateLayeredWindow, so the image, not the form's own
' painting, is what appears.
Namespace show_desktop
Public Class SplashWindow
    <System.Runtime.InteropServices.DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function UpdateLayeredWindow(ByVal hwnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, ByVal hdcSrc As IntPtr, ByRef pprSrc As Point, ByVal crKey As Int32, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Int32) As Boolean
    End Function
    <System.Runtime.InteropServices.DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Int32
    End Function
    <System.Runtime.InteropServices.DllImport("gdi32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function CreateCompatibleDC(ByVal hDC As IntPtr) As IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("gdi32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function DeleteDC(ByVal hDC As IntPtr) As Boolean
    End Function
    <System.Runtime.InteropServices.DllImport("gdi32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("gdi32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function
#Region "private declarations"
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000
    Private Const WS_EX_TOOLWINDOW As Long = &H80&
    Private Const WS_EX_LAYERED As Integer = &H80000
    ''' <summary>
    ''' Read once in the constructor; setSplashImage throws ApplicationException unless it is 32bpp
    ''' ARGB.
    ''' </summary>
    Private SplashImage As Bitmap
    Private Const ULW_COLORKEY As Integer = &H1
    Private Const ULW_ALPHA As Integer = &H2
    Private Const ULW_OPAQUE As Integer = &H4
    Private Const AC_SRC_OVER As Byte = &H0
    Private Const AC_SRC_ALPHA As Byte = &H1
    Private Structure ARGB
        Public Blue As Byte
        Public Green As Byte
        Public Red As Byte
        Public Alpha As Byte
    End Structure
    ''' <summary>
    ''' Same four bytes, in the same order, as the Win32 BLENDFUNCTION passed by reference to
    ''' UpdateLayeredWindow.
    ''' </summary>
    Private Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure
#End Region
#Region "prop overrides"
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, _
    ControlAppDomain:=True)> _
        Get
            Dim cp As CreateParams
            Dim param As System.Security.Permissions.SecurityPermission = _
            New System.Security.Permissions.SecurityPermission _
            (System.Security.Permissions.PermissionState.Unrestricted)

            param.Demand()
            cp = MyBase.CreateParams
            ' Replaces the base extended style: a tool window with no taskbar button, never
            ' activated, and layered so setSplashImage can supply the pixels.
            cp.ExStyle = WS_EX_TOOLWINDOW Or WS_EX_NOACTIVATE Or WS_EX_LAYERED
            Return cp
        End Get
    End Property
#End Region
#Region "sub setSplashImage"
    ''' <summary>
    ''' Copies SplashImage into a memory DC and hands it to UpdateLayeredWindow at the form's
    ''' current Left/Top. A SourceConstantAlpha of 255 leaves the bitmap's per-pixel alpha as the
    ''' only transparency.
    ''' </summary>
    Private Sub setSplashImage()
        ' Make sure the bitmap is 32bpp with alpha-channel.
        If SplashImage.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then _
            Throw New ApplicationException("The bitmap must be 32ppp with alpha-channel.")

        ' The bitmap must be 32bpp ARGB.
        Dim screenDc As IntPtr = GetDC(IntPtr.Zero)
        Dim memDc As IntPtr = CreateCompatibleDC(screenDc)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim hOldBitmap As IntPtr = IntPtr.Zero

        Try
            hBitmap = SplashImage.GetHbitmap(Color.FromArgb(0)) ' Grab a GDI handle from this GDI+ bitmap
            hOldBitmap = SelectObject(memDc, hBitmap)

            Dim size As New Size(SplashImage.Width, SplashImage.Height)
            Dim pointSource As New Point(0, 0)
            Dim topPos As New Point(Me.Left, Me.Top)
            Dim blend As New BLENDFUNCTION()
            blend.BlendOp = AC_SRC_OVER
            blend.BlendFlags = 0
            blend.SourceConstantAlpha = 255
            blend.AlphaFormat = AC_SRC_ALPHA

            UpdateLayeredWindow(Me.Handle, screenDc, topPos, size, memDc, pointSource, 0, blend, ULW_ALPHA)
        Finally
            ReleaseDC(IntPtr.Zero, screenDc)
            ' Reselects the original bitmap before deleting the GDI copy, since a bitmap still
            ' selected into a DC is not freed; this is skipped if GetHbitmap never returned a
            ' handle.
            If hBitmap <> IntPtr.Zero Then
                SelectObject(memDc, hOldBitmap)
                DeleteObject(hBitmap)
            End If
            DeleteDC(memDc)
        End Try
    End Sub

#End Region
#Region "Constructors"
    Public Sub New()
        ' Loaded before InitializeComponent; each read of a resource property returns a new
        ' bitmap, so this instance is the one every later step uses.
        SplashImage = My.Resources.Splash
        InitializeComponent()

    End Sub
#End Region
#Region "Form Events"
    Private Sub SplashWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = SplashImage.Width
        Me.Height = SplashImage.Height
        ' Centres on the full primary-screen bounds, not the working area. Example: a 400x300
        ' image on a 1920x1080 screen lands at (760,390).
        Me.Location = New Point((Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2), (Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2))
        Me.Show()


        ' Runs after the size and location are set, because setSplashImage places the layered
        ' content at the form's Left/Top.
        setSplashImage()

        CloseTimer.Enabled = True
        CloseTimer.Start()
    End Sub

    ''' <summary>
    ''' Close followed by Dispose releases the form once the timer interval has elapsed after Load.
    ''' </summary>
    Private Sub CloseTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseTimer.Tick
        Close()
        Dispose()
    End Sub
#End Region
End Class
End Namespace
