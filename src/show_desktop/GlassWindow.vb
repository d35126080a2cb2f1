' Shows a layered, non-activating overlay over a linked window while that window is moved
' off-screen, then puts the window back. The constructor renders glassImage once. It is a slice of
' the Stripes resource matching the window's place on the virtual screen, plus, for non-maximized
' windows, a frame drawn from a box resource in a 25-pixel margin. PeekThroughWindow shows the
' overlay and moves the linked window away, either at once or after fading it out with
' FadeOutTimer; UnpeekThroughWindow reverses this. fadeEnabled records which path the peek took,
' both fade timers share formAlphaValue, and each unpeek path ends by closing this form.
Imports System.Runtime.InteropServices

Namespace show_desktop
Public Class GlassWindow
    ''' <summary>
    ''' Pushes a bitmap held in a memory DC to a layered window with the position, size and blending
    ''' given; System.Drawing Point and Size are each two Int32s, so passing them ByRef matches the
    ''' POINT and SIZE pointers the function expects.
    ''' </summary>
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
    ''' <summary>
    ''' With SWP_NOSIZE the cx and cy arguments are ignored; since SWP_NOZORDER is not passed, a
    ''' zero hWndInsertAfter (HWND_TOP) also raises the window to the top of the Z-order.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", SetLastError:=True)> _
    Private Shared Function SetWindowPos(ByVal hWnd As IntPtr, _
                                     ByVal hWndInsertAfter As IntPtr, _
                                     ByVal X As Int32, _
                                     ByVal Y As Int32, _
                                     ByVal cx As Int32, _
                                     ByVal cy As Int32, _
                                     ByVal uFlags As UInt32) _
                                      As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As Integer
    End Function
    <System.Runtime.InteropServices.DllImport("user32.dll", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Public Shared Function SetLayeredWindowAttributes(ByVal hWnd As IntPtr, ByVal crKey As Integer, ByVal Alpha As Byte, ByVal dwFlags As Integer) As Boolean
    End Function

#Region "Constants"
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000
    Private Const WS_EX_TOOLWINDOW As Long = &H80&
    Private Const WS_EX_LAYERED As Integer = &H80000
    Private Const ULW_COLORKEY As Integer = &H1
    Private Const ULW_ALPHA As Integer = &H2
    Private Const ULW_OPAQUE As Integer = &H4
    ''' <summary>
    ''' AC_SRC_ALPHA makes UpdateLayeredWindow use the bitmap's own alpha channel in addition to
    ''' SourceConstantAlpha.
    ''' </summary>
    Private Const AC_SRC_OVER As Byte = &H0
    Private Const AC_SRC_ALPHA As Byte = &H1
    Private Const SWP_NOSIZE As UInt32 = &H1
    Private Const SWP_NOACTIVATE As UInt32 = &H10
#End Region
#Region "Private Variables"
    ''' <summary>
    ''' Supplies the position, size, handle and saved extended style; it is only assigned in the
    ''' constructor.
    ''' </summary>
    Private linkedWindow As VirtualWindow
    ''' <summary>
    ''' Built once by the constructor through createNormalImage or createMaximizedImage;
    ''' setGlassImage requires 32bpp ARGB, which New Bitmap(width, height) gives by default.
    ''' </summary>
    Private glassImage As Bitmap
    ''' <summary>
    ''' Set by PeekThroughWindow so UnpeekThroughWindow can fade back in only after a faded peek.
    ''' </summary>
    Private fadeEnabled As Boolean = False
#End Region
#Region "Properties"
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, _
                ControlAppDomain:=True)> _
        Get
            Dim cp As CreateParams
            Dim param As System.Security.Permissions.SecurityPermission = _
               New System.Security.Permissions.SecurityPermission _
               (System.Security.Permissions.PermissionState.Unrestricted)

            ' Demand throws a SecurityException if the caller lacks unrestricted permission,
            ' before any window style is built.
            param.Demand()
            cp = MyBase.CreateParams
            ' ExStyle is replaced rather than OR-ed with the base value: a tool window with no
            ' taskbar button, never activated, and layered, which UpdateLayeredWindow needs.
            cp.ExStyle = WS_EX_TOOLWINDOW Or WS_EX_NOACTIVATE Or WS_EX_LAYERED
            Return cp
        End Get
    End Property
#End Region
#Region "Subs"

    <StructLayout(LayoutKind.Sequential)> Private Structure ARGB
        Public Blue As Byte
        Public Green As Byte
        Public Red As Byte
        Public Alpha As Byte
    End Structure

    ''' <summary>
    ''' Field order and byte size match the Win32 BLENDFUNCTION passed by reference to
    ''' UpdateLayeredWindow.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure
    ''' <summary>
    ''' Uploads glassImage to this layered window at its current Left/Top. opacity is the constant
    ''' alpha applied on top of the per-pixel alpha: 255 shows the image as drawn, and 0 makes the
    ''' overlay fully transparent.
    ''' </summary>
    Private Sub setGlassImage(ByVal opacity As Byte)
        ' Make sure the bitmap is 32bpp with alpha-channel.
        If glassImage.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then _
            Throw New ApplicationException("The bitmap must be 32ppp with alpha-channel.")

        ' The bitmap must be 32bpp ARGB.
        Dim screenDc As IntPtr = GetDC(IntPtr.Zero)
        Dim memDc As IntPtr = CreateCompatibleDC(screenDc)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim hOldBitmap As IntPtr = IntPtr.Zero

        Try
            hBitmap = glassImage.GetHbitmap(Color.FromArgb(0)) ' Grab a GDI handle from this GDI+ bitmap
            ' The bitmap must be selected into the memory DC for UpdateLayeredWindow to read it;
            ' the previous object is kept so it can be reselected.
            hOldBitmap = SelectObject(memDc, hBitmap)

            Dim size As New Size(glassImage.Width, glassImage.Height)
            Dim pointSource As New Point(0, 0)
            Dim topPos As New Point(Me.Left, Me.Top)
            Dim blend As New BLENDFUNCTION()
            blend.BlendOp = AC_SRC_OVER
            blend.BlendFlags = 0
            blend.SourceConstantAlpha = opacity
            blend.AlphaFormat = AC_SRC_ALPHA

            UpdateLayeredWindow(Me.Handle, screenDc, topPos, size, memDc, pointSource, 0, blend, ULW_ALPHA)
        Finally
            ReleaseDC(IntPtr.Zero, screenDc)
            ' The original bitmap is reselected before DeleteObject because a bitmap still
            ' selected into a DC is not freed; the guard skips this when GetHbitmap threw before a
            ' handle existed.
            If hBitmap <> IntPtr.Zero Then
                SelectObject(memDc, hOldBitmap)
                DeleteObject(hBitmap)
            End If
            DeleteDC(memDc)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the image and bounds from linkedWindow. Example: a normal window at (100,80) sized
    ''' 800x600 gets a form at (75,55) sized 850x650, leaving a 25-pixel frame margin on each side,
    ''' while a maximized window gets exactly its own rectangle with no frame. StartPosition Manual
    ''' keeps Location from being overridden when the form is shown.
    ''' </summary>
    Public Sub New(ByVal window As VirtualWindow)
        InitializeComponent()

        linkedWindow = window

        If linkedWindow.IsMaximized Then
            createMaximizedImage()
            Me.Location = New Point(linkedWindow.Rect.X, linkedWindow.Rect.Y)
            Me.Size = New Size(linkedWindow.Rect.Width, linkedWindow.Rect.Height)
            Me.StartPosition = FormStartPosition.Manual
        Else
            createNormalImage()
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(linkedWindow.Rect.X - 25, linkedWindow.Rect.Y - 25)
            Me.Size = New Size(linkedWindow.Rect.Width + 50, linkedWindow.Rect.Height + 50)
        End If
    End Sub
    ''' <summary>
    ''' Windows that already report IsLayeredWindow always take the immediate path, so fadePeek
    ''' never replaces their existing layered style or alpha.
    ''' </summary>
    Public Sub PeekThroughWindow(ByVal fade As Boolean)
        If fade = False Or linkedWindow.IsLayeredWindow = True Then
            fadeEnabled = False
            immediatelyPeek()
        Else
            fadeEnabled = True
            fadePeek()
        End If
    End Sub
    ''' <summary>
    ''' FadeOverride forces the immediate path even after a faded peek; either path ends in
    ''' Me.Close, at once or on the last FadeInTimer tick.
    ''' </summary>
    Public Sub UnpeekThroughWindow(ByVal FadeOverride As Boolean)
        If fadeEnabled = False Or FadeOverride = True Then
            immediatelyUnPeek()
        Else
            fadeUnPeek()
        End If
    End Sub
    ''' <summary>
    ''' Index of the extended window style for SetWindowLong; LWA_ALPHA makes
    ''' SetLayeredWindowAttributes apply its Alpha argument.
    ''' </summary>
    Public Const GWL_EXSTYLE As Integer = -20
    Public Const LWA_ALPHA As Long = &H2
    ''' <summary>
    ''' Draws the stripes slice into the inner area of an image 50 pixels larger than the window,
    ''' then frames it as a nine-slice box. The 27x27 corners are copied from the box resource at
    ''' offsets 0 and 37, and 1-pixel strips at offset 27 are stretched along each edge, so the
    ''' resource needs to be at least 64x64.
    ''' </summary>
    Private Sub createNormalImage()
        Dim screenWidthRatio As Double = 0
        Dim screenHeightRatio As Double = 0
        ' Starts at (0,0,0,0), so the origin is always inside the bounds. Example: monitors at
        ' (-1920,0) and (0,0), each 1920x1080, give X = -1920 and Width = max(1920, 3840) = 3840.
        Dim VirtualScreen As Rectangle = New Rectangle(0, 0, 0, 0)

        For Each currentScreen As Screen In Screen.AllScreens
            VirtualScreen.X = Math.Min(VirtualScreen.X, currentScreen.Bounds.X)
            VirtualScreen.Y = Math.Min(VirtualScreen.Y, currentScreen.Bounds.Y)
        Next

        For Each currentScreen As Screen In Screen.AllScreens
            VirtualScreen.Width = Math.Max(VirtualScreen.Width, (currentScreen.Bounds.Width + currentScreen.Bounds.X) - VirtualScreen.X)
            VirtualScreen.Height = Math.Max(VirtualScreen.Height, (currentScreen.Bounds.Height + currentScreen.Bounds.Y) - VirtualScreen.Y)
        Next
        ' Virtual-screen pixels per Stripes pixel. Example: two 1920x1080 monitors side by side
        ' span 3840x1080. With a 1920x540 Stripes both ratios are 2, so a window at (1000,200)
        ' sized 800x600 reads source (500,100,400,300).
        ' Each read of a resource property makes a new bitmap, so Stripes is read once and
        ' disposed after drawing.
        Dim stripes As Bitmap = My.Resources.Stripes
        screenWidthRatio = VirtualScreen.Width / stripes.Width
        screenHeightRatio = VirtualScreen.Height / stripes.Height

        glassImage = New Bitmap(linkedWindow.Rect.Width + 50, linkedWindow.Rect.Height + 50)

        Dim g As Graphics = Graphics.FromImage(glassImage)
        g.InterpolationMode = Drawing2D.InterpolationMode.Low
        Dim windowImage As Bitmap

        ' The active or inactive frame follows whether the linked window was in the foreground
        ' when this overlay was constructed.
        If linkedWindow.IsForeGroundWindow Then
            windowImage = My.Resources.ActiveBox
        Else
            windowImage = My.Resources.InactiveBox
        End If

        ' Divides the window's offset from the virtual-screen origin, and its size, by the ratios;
        ' the Double results are rounded to Integer by the implicit conversion.
        Dim source As Rectangle = New Rectangle((linkedWindow.Rect.Location.X - VirtualScreen.X) / screenWidthRatio, (linkedWindow.Rect.Location.Y - VirtualScreen.Y) / screenHeightRatio, linkedWindow.Rect.Width / screenWidthRatio, linkedWindow.Rect.Height / screenHeightRatio)
        ' Inset 25 pixels on every side, which is exactly the linked window's size.
        Dim destination As Rectangle = New Rectangle(25, 25, glassImage.Width - 50, glassImage.Height - 50)

        g.DrawImage(stripes, destination, source, GraphicsUnit.Pixel)

        ' Top-left corner copied one to one; each 27-pixel corner overlaps the striped area by 2
        ' pixels.
        Dim sourceRect As Rectangle = New Rectangle(0, 0, 27, 27)
        Dim destRect As Rectangle = New Rectangle(0, 0, 27, 27)

        g.DrawImage(windowImage, destRect, sourceRect, GraphicsUnit.Pixel)

        Dim srcLeft As Rectangle = New Rectangle(0, 27, 27, 1)
        ' The one-pixel row at y=27 is stretched between the corners. Example: for an 850x650
        ' image this strip runs from y=27 to y=623, where the bottom-left corner starts.
        Dim destLeft As Rectangle = New Rectangle(0, 27, 27, glassImage.Height - 54)
        g.DrawImage(windowImage, destLeft, srcLeft, GraphicsUnit.Pixel)

        Dim sourceBottomLeft As Rectangle = New Rectangle(0, 37, 27, 27)
        Dim destBottomLeft As Rectangle = New Rectangle(0, glassImage.Height - 27, 27, 27)

        g.DrawImage(windowImage, destBottomLeft, sourceBottomLeft, GraphicsUnit.Pixel)

        Dim sourceBottom As Rectangle = New Rectangle(27, 37, 1, 27)
        Dim destBottom As Rectangle = New Rectangle(27, glassImage.Height - 27, glassImage.Width - 54, 27)

        g.DrawImage(windowImage, destBottom, sourceBottom, GraphicsUnit.Pixel)

        Dim sourceBottomRight As Rectangle = New Rectangle(37, 37, 27, 27)
        Dim destBottomRight As Rectangle = New Rectangle(glassImage.Width - 27, glassImage.Height - 27, 27, 27)

        g.DrawImage(windowImage, destBottomRight, sourceBottomRight, GraphicsUnit.Pixel)

        Dim sourceRight As Rectangle = New Rectangle(37, 27, 27, 1)
        Dim destRight As Rectangle = New Rectangle(glassImage.Width - 27, 27, 27, glassImage.Height - 54)

        g.DrawImage(windowImage, destRight, sourceRight, GraphicsUnit.Pixel)

        Dim sourceTopRight As Rectangle = New Rectangle(37, 0, 27, 27)
        Dim destTopRight As Rectangle = New Rectangle(glassImage.Width - 27, 0, 27, 27)

        g.DrawImage(windowImage, destTopRight, sourceTopRight, GraphicsUnit.Pixel)

        Dim sourceTop As Rectangle = New Rectangle(27, 0, 1, 27)
        Dim destTop As Rectangle = New Rectangle(27, 0, glassImage.Width - 54, 27)

        g.DrawImage(windowImage, destTop, sourceTop, GraphicsUnit.Pixel)
        ' The Graphics and both resource bitmaps are disposed; glassImage stays alive for
        ' setGlassImage.
        g.Dispose()
        windowImage.Dispose()
        stripes.Dispose()
    End Sub
    ''' <summary>
    ''' Uses the same stripes mapping as createNormalImage but adds no frame or margin: the image is
    ''' exactly the window's size and the slice fills it from (0,0).
    ''' </summary>
    Private Sub createMaximizedImage()
        Dim screenWidthRatio As Double = 0
        Dim screenHeightRatio As Double = 0
        Dim VirtualScreen As Rectangle = New Rectangle(0, 0, 0, 0)

        For Each currentScreen As Screen In Screen.AllScreens
            VirtualScreen.X = Math.Min(VirtualScreen.X, currentScreen.Bounds.X)
            VirtualScreen.Y = Math.Min(VirtualScreen.Y, currentScreen.Bounds.Y)
        Next

        For Each currentScreen As Screen In Screen.AllScreens
            VirtualScreen.Width = Math.Max(VirtualScreen.Width, (currentScreen.Bounds.Width + currentScreen.Bounds.X) - VirtualScreen.X)
            VirtualScreen.Height = Math.Max(VirtualScreen.Height, (currentScreen.Bounds.Height + currentScreen.Bounds.Y) - VirtualScreen.Y)
        Next
        Dim stripes As Bitmap = My.Resources.Stripes
        screenWidthRatio = VirtualScreen.Width / stripes.Width
        screenHeightRatio = VirtualScreen.Height / stripes.Height

        glassImage = New Bitmap(linkedWindow.Rect.Width, linkedWindow.Rect.Height)
        Dim g As Graphics = Graphics.FromImage(glassImage)

        g.InterpolationMode = Drawing2D.InterpolationMode.Low
        Dim source As Rectangle = New Rectangle((linkedWindow.Rect.Location.X - VirtualScreen.X) / screenWidthRatio, (linkedWindow.Rect.Location.Y - VirtualScreen.Y) / screenHeightRatio, linkedWindow.Rect.Width / screenWidthRatio, linkedWindow.Rect.Height / screenHeightRatio)

        Dim destination As Rectangle = New Rectangle(0, 0, linkedWindow.Rect.Width, linkedWindow.Rect.Height)
        g.DrawImage(stripes, destination, source, GraphicsUnit.Pixel)
        g.Dispose()
        stripes.Dispose()

    End Sub
    ''' <summary>
    ''' Shows the overlay before moving the window, so the area is covered as the window leaves; the
    ''' overlay's constant alpha comes from Settings.PeekOpacity.
    ''' </summary>
    Private Sub immediatelyPeek()
        Me.Show()

        SetWindowPos(linkedWindow.Handle, New IntPtr(0), 32000, 32000, 0, 0, SWP_NOSIZE Or SWP_NOACTIVATE) 'Move window out of the way
        setGlassImage(Settings.PeekOpacity)
    End Sub
    Private Sub immediatelyUnPeek()
        ' Restores the saved position and then the saved extended style, which removes any
        ' WS_EX_LAYERED that fadePeek added, before closing the overlay.
        SetWindowPos(linkedWindow.Handle, New IntPtr(0), linkedWindow.Rect.X, linkedWindow.Rect.Y, 0, 0, SWP_NOSIZE Or SWP_NOACTIVATE) 'Return window to original position
        SetWindowLong(linkedWindow.Handle, GWL_EXSTYLE, New IntPtr(linkedWindow.Style))
        Me.Close()
    End Sub
    Private Sub fadePeek()
        Me.Show()

        ' The window is made layered at alpha 255 first, so it looks unchanged until FadeOutTimer
        ' starts lowering the alpha.
        SetWindowLong(linkedWindow.Handle, GWL_EXSTYLE, New IntPtr(linkedWindow.Style Or WS_EX_LAYERED))
        SetLayeredWindowAttributes(linkedWindow.Handle, 0, 255, LWA_ALPHA)
        setGlassImage(Settings.PeekOpacity)

        FadeOutTimer.Enabled = True
        FadeOutTimer.Start()

    End Sub
    Private Sub fadeUnPeek()
        ' The window returns to its place at once but still at the alpha the fade-out left. The
        ' overlay is set to opacity 0 so only the window's fade-in is seen.
        SetWindowPos(linkedWindow.Handle, New IntPtr(0), linkedWindow.Rect.X, linkedWindow.Rect.Y, 0, 0, SWP_NOSIZE Or SWP_NOACTIVATE) 'Return window to original position

        FadeOutTimer.Stop()
        FadeOutTimer.Enabled = False
        setGlassImage(0)
        FadeInTimer.Enabled = True
        FadeInTimer.Start()
    End Sub
#End Region
#Region "FadeControls"
    ''' <summary>
    ''' Alpha of the linked window, shared by both timers, so a fade-in resumes from wherever a
    ''' fade-out stopped. Steps of 85 divide 255 exactly, keeping every value in 0..255 for the Byte
    ''' argument: 255, 170, 85, 0 and back.
    ''' </summary>
    Private formAlphaValue As Integer = 255

    ''' <summary>
    ''' From 255, three ticks lower alpha to 0; the fourth moves the window off-screen and stops the
    ''' timer.
    ''' </summary>
    Private Sub FadeOutTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FadeOutTimer.Tick
        If formAlphaValue > 0 Then
            formAlphaValue -= 85
            SetLayeredWindowAttributes(linkedWindow.Handle, 0, formAlphaValue, LWA_ALPHA)
        Else
            SetWindowPos(linkedWindow.Handle, New IntPtr(0), 32000, 32000, 0, 0, SWP_NOSIZE Or SWP_NOACTIVATE) 'Move window out of the way
            FadeOutTimer.Stop()
            FadeOutTimer.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' From 0, three ticks raise alpha to 255; the next restores the saved extended style and
    ''' closes the overlay. After a one-tick fade-out left at 170, a single raise reaches 255.
    ''' </summary>
    Private Sub FadeInTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FadeInTimer.Tick
        If formAlphaValue < 255 Then
            formAlphaValue += 85
            SetLayeredWindowAttributes(linkedWindow.Handle, 0, formAlphaValue, LWA_ALPHA)
        Else
            SetWindowLong(linkedWindow.Handle, GWL_EXSTYLE, New IntPtr(linkedWindow.Style))
            FadeInTimer.Stop()
            FadeInTimer.Enabled = False
            Me.Close()
        End If
    End Sub
#End Region

End Class
End Namespace
