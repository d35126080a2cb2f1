' Acts as a borderless layered button pinned to the far end of the taskbar that shows the desktop.
' On load it reads the taskbar and tray rectangles. UpdateButton sizes and places the window from
' them, renders three state bitmaps with DrawButton, and pushes the idle one to the screen through
' SetButtonImage with per-pixel alpha. Mouse handlers swap among those bitmaps and start or cancel
' PeekTimer. A release inside the bounds runs an action chosen by mouse button and
' Settings.MinimizeMethod. Context menu items toggle peeking, open other windows, or lock, log
' off, restart, shut down, hibernate or sleep the machine.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports show_desktop.ShowDesktopButton

Namespace show_desktop
Public Class ShowDesktopButton
    ''' <summary>
    ''' Fields run Blue, Green, Red, Alpha, which is the in-memory byte order of a 32bpp ARGB pixel
    ''' on little-endian Windows.
    ''' </summary>
    Structure ARGB
        Dim Blue As Byte
        Dim Green As Byte
        Dim Red As Byte
        Dim Alpha As Byte
    End Structure

    ''' <summary>
    ''' Declaration order must match the native four-byte BLENDFUNCTION, because this structure is
    ''' marshalled by reference into UpdateLayeredWindow.
    ''' </summary>
    Structure BLENDFUNCTION
        Dim BlendOp As Byte
        Dim BlendFlags As Byte
        Dim SourceConstantAlpha As Byte
        Dim AlphaFormat As Byte
    End Structure
    ''' <summary>
    ''' SetButtonImage passes ULW_ALPHA, so the window is composed from the bitmap's per-pixel alpha
    ''' scaled by SourceConstantAlpha, with no colour key.
    ''' </summary>
    Public Const ULW_COLORKEY As Integer = &H1
    Public Const ULW_ALPHA As Integer = &H2
    Public Const ULW_OPAQUE As Integer = &H4

    Public Const AC_SRC_OVER As Byte = &H0
    ''' <summary>
    ''' Tells the blend that the source bitmap carries its own alpha channel rather than being
    ''' opaque.
    ''' </summary>
    Public Const AC_SRC_ALPHA As Byte = &H1
    ''' <summary>
    ''' Point and Size are passed ByRef so they marshal as pointers to native POINT and SIZE, two
    ''' Integers each.
    ''' </summary>
    <DllImport("user32", _
        EntryPoint:="UpdateLayeredWindow", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UpdateLayeredWindow(ByVal hwnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, ByVal hdcSrc As IntPtr, ByRef pprSrc As Point, ByVal crKey As Integer, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Integer) As Boolean

    End Function

    <DllImport("user32", _
    EntryPoint:="GetDC", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr

    End Function

    <DllImport("user32", _
    EntryPoint:="ReleaseDC", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    <DllImport("gdi32.dll", _
    EntryPoint:="CreateCompatibleDC", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function CreateCompatibleDC(ByVal hDC As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", _
    EntryPoint:="DeleteDC", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function DeleteDC(ByVal hDC As IntPtr) As Boolean
    End Function

    <DllImport("gdi32.dll", _
    EntryPoint:="SelectObject", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", _
    EntryPoint:="DeleteObject", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Pre-rendered bitmaps for the three button states, rebuilt by UpdateButton whenever the size
    ''' changes, so mouse handlers only choose one.
    ''' </summary>
    Dim InactiveImage As Bitmap
    Dim MouseoverImage As Bitmap
    Dim PressedImage As Bitmap

    ''' <summary>
    ''' Filled from TaskbarManager.GetTaskBarPos; UpdateButton treats 0 and 2 as one layout and
    ''' every other value as the other.
    ''' </summary>
    Public TaskBarEdge As Integer
    Public TaskBarRECT As Rectangle
    Public SysTrayRECT As Rectangle
    Dim MySize As Size
    Dim MyLocation As Point

    Public Const VK_L = &H4C

    ''' <summary>
    ''' The native RECT (left, top, right, bottom) lands in a Rectangle's four Integers, so after
    ''' this call Width and Height hold right and bottom coordinates, not sizes.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetWindowRect", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetWindowRect( _
        ByVal hwnd As Integer, _
        ByRef lpRect As Rectangle) _
        As Integer
    End Function

    ''' <summary>
    ''' ExitWindowsEx flags; the log-off handler passes EWX_LOGOFF by itself.
    ''' </summary>
    Const EWX_FORCE As Integer = 4
    Const EWX_SHUTDOWN As Integer = 1
    Const EWX_REBOOT As Integer = 2
    Const EWX_LOGOFF As Integer = 0

    <DllImport("user32", EntryPoint:="ExitWindowsEx", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function ExitWindowsEx(ByVal dwOptions As Int32, ByVal dwReserved As Int32) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="LockWorkStation", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function LockWorkStation() As Long
    End Function


    ''"SetWindowPos" API to bring window to top
    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SetWindowPos", SetLastError:=True)> _
    Private Shared Function SetWindowPos _
            (ByVal hWnd As System.IntPtr, ByVal hWndInsertAfter As System.IntPtr, _
            ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, _
            ByVal uFlags As UInt32) As Boolean
    End Function


    ''' <summary>
    ''' Extended styles 0x80000 (WS_EX_LAYERED) and 0x80 (WS_EX_TOOLWINDOW) replace the base ExStyle
    ''' rather than adding to it; the layered style is what lets UpdateLayeredWindow draw this
    ''' window.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' The getter demands unrestricted permission first, so window creation throws under
            ' partial trust.
            Dim perm As New Security.Permissions.SecurityPermission(Security.Permissions.PermissionState.Unrestricted)
            perm.Demand()
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ExStyle = &H80000 Or &H80
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Precondition: only Format32bppArgb bitmaps are accepted, since the blend reads per-pixel
    ''' alpha from the source.
    ''' </summary>
    Public Sub SetButtonImage(ByVal bitmap As Bitmap, ByVal opacity As Byte)
        If (Not bitmap.PixelFormat = Imaging.PixelFormat.Format32bppArgb) Then
            Throw New ApplicationException("The bitmap must be 32ppp with alpha-channel.")
        End If
        ' The ideia of this is very simple,
        ' 1. Create a compatible DC with screen;
        ' 2. Select the bitmap with 32bpp with alpha-channel in the compatible DC;
        ' 3. Call the UpdateLayeredWindow.

        Dim screenDC As IntPtr = GetDC(IntPtr.Zero)

        ' The memory DC serves as the source surface for UpdateLayeredWindow, and the bitmap is
        ' selected into it.
        Dim memDc As IntPtr = CreateCompatibleDC(screenDC)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim hOldBitmap As IntPtr = IntPtr.Zero

        Try

            ' GetHbitmap creates a new GDI bitmap owned by this method, which frees it in Finally;
            ' transparent black fills any background.
            hBitmap = bitmap.GetHbitmap(Color.FromArgb(0))
            ' The previous bitmap is kept so it can be selected back before hBitmap is deleted,
            ' because a GDI bitmap still selected into a DC should not be deleted.
            hOldBitmap = SelectObject(memDc, hBitmap)

            Dim size As New Size(bitmap.Width, bitmap.Height)
            Dim pointSource As New Point(0, 0)
            ' The window's current Left and Top are reused, so the image never moves it;
            ' UpdateButton sets Location before calling here.
            Dim topPos As New Point(Left, Top)

            Dim blend As New BLENDFUNCTION()
            blend.BlendOp = AC_SRC_OVER
            blend.BlendFlags = 0
            ' The constant alpha multiplies each pixel's own alpha; 255 draws the image unchanged,
            ' and 128 draws every pixel at about half its alpha.
            blend.SourceConstantAlpha = opacity
            blend.AlphaFormat = AC_SRC_ALPHA

            UpdateLayeredWindow(Handle, screenDC, topPos, size, memDc, pointSource, 0, blend, ULW_ALPHA)

        Finally
            ' Runs on every path, including when GetHbitmap throws, so the screen DC and memory DC
            ' are never leaked.
            ReleaseDC(IntPtr.Zero, screenDC)
            ' hBitmap is still zero if GetHbitmap failed, and then there is nothing to restore or
            ' delete.
            If hBitmap <> IntPtr.Zero Then
                SelectObject(memDc, hOldBitmap)
                DeleteObject(hBitmap)
            End If
            DeleteDC(memDc)
        End Try

    End Sub

    ''' <summary>
    ''' Both rectangles are read before UpdateButton because it positions the window from
    ''' TaskBarRECT.
    ''' </summary>
    Private Sub SDButton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ContextMenu = RightClickMenu
        GetWindowRect(TaskbarManager.TaskbarHandle, TaskBarRECT)
        GetWindowRect(TaskbarManager.SystemTrayHandle, SysTrayRECT)
        UpdateButton()
        If Settings.MoveClock Then
            StartForm.MoveSysTray()
        End If
        ' The menu check mark starts in step with the saved peek setting.
        peekDesk.Checked = Settings.EnablePeek
    End Sub

    'Size and place the button at the far end of the taskbar, then draw its three states
    Public Sub UpdateButton()
        TaskBarEdge = TaskbarManager.GetTaskBarPos()
        ' TaskBarRECT holds the RECT edges: X is left, Y top, Width right and Height bottom.
        If TaskBarEdge = 0 Or TaskBarEdge = 2 Then
            ' Example: left 0, right 60, bottom 1080 with ButtonWidth 40 gives a 60x40 button at
            ' (0, 1040), a full-width strip at the taskbar's bottom.
            MySize = New Size(TaskBarRECT.Width - TaskBarRECT.X, Settings.ButtonWidth)
            MyLocation = New Point(TaskBarRECT.X, TaskBarRECT.Height - Settings.ButtonWidth)
        Else
            MySize = New Size(Settings.ButtonWidth, TaskBarRECT.Height - TaskBarRECT.Y)
            ' Example: right 1920, top 1040, bottom 1080 with ButtonWidth 40 gives a 40x40 button
            ' at (1880, 1040), a full-height strip at the right end.
            MyLocation = New Point(TaskBarRECT.Width - Settings.ButtonWidth, TaskBarRECT.Y)
        End If
        Me.Size = MySize
        Me.Location = MyLocation
        ' Modes 0, 15 and 30 shift the source X in the sprite sheet, whose states sit side by side
        ' in 15-pixel-wide columns.
        InactiveImage = DrawButton(MySize.Width, MySize.Height, 0)
        MouseoverImage = DrawButton(MySize.Width, MySize.Height, 15)
        PressedImage = DrawButton(MySize.Width, MySize.Height, 30)
        SetButtonImage(InactiveImage, Settings.ButtonOpacity)
    End Sub

    'Draw button
    Public Function DrawButton(ByVal wdth As Integer, ByVal hght As Integer, ByVal mode As Integer) As Bitmap
        ' Nine-slice drawing: 3-pixel corners are copied unscaled, while the 9-pixel edges and the
        ' 9x49 centre are stretched, so corners stay sharp at any size of at least 6x6.
        Dim Bmp As Bitmap
        Dim G As Graphics
        ' A new Bitmap defaults to Format32bppArgb, so the result passes SetButtonImage's
        ' pixel-format check.
        Bmp = New Bitmap(wdth, hght)
        G = Graphics.FromImage(Bmp)

        'TopLeft
        Dim tttv As New Rectangle(0 + mode, 0, 3, 3)
        Dim TTTL As New Rectangle(0, 0, 3, 3)
        G.DrawImage(My.Resources.ButtonStates, TTTL, tttv, GraphicsUnit.Pixel)

        'Top
        Dim tctv As New Rectangle(3 + mode, 0, 9, 3)
        ' Example: a 40-pixel-wide button stretches the 9 source pixels of the top edge across 34
        ' destination pixels, from x 3 to 36.
        Dim TCTL As New Rectangle(3, 0, wdth - 6, 3)
        G.DrawImage(My.Resources.ButtonStates, TCTL, tctv, GraphicsUnit.Pixel)

        'TopRight
        Dim ttrv As New Rectangle(12 + mode, 0, 3, 3)
        Dim TTRL As New Rectangle(wdth - 3, 0, 3, 3)
        G.DrawImage(My.Resources.ButtonStates, TTRL, ttrv, GraphicsUnit.Pixel)

        'MiddleLeft
        Dim mlv As New Rectangle(0 + mode, 3, 3, 49)
        Dim MLL As New Rectangle(0, 3, 3, hght - 6)
        G.DrawImage(My.Resources.ButtonStates, MLL, mlv, GraphicsUnit.Pixel)

        'Middle
        Dim mcv As New Rectangle(3 + mode, 3, 9, 49)
        Dim MCL As New Rectangle(3, 3, wdth - 6, hght - 6)
        G.DrawImage(My.Resources.ButtonStates, MCL, mcv, GraphicsUnit.Pixel)

        'MiddleRight
        Dim mrv As New Rectangle(12 + mode, 3, 3, 49)
        Dim MRL As New Rectangle(wdth - 3, 3, 3, hght - 6)
        G.DrawImage(My.Resources.ButtonStates, MRL, mrv, GraphicsUnit.Pixel)

        'BottomLeft
        Dim tblv As New Rectangle(0 + mode, 52, 3, 3)
        Dim TBLL As New Rectangle(0, hght - 3, 3, 3)
        G.DrawImage(My.Resources.ButtonStates, TBLL, tblv, GraphicsUnit.Pixel)

        'Bottom
        Dim tbcv As New Rectangle(3 + mode, 52, 9, 3)
        Dim TBCL As New Rectangle(3, hght - 3, wdth - 6, 3)
        G.DrawImage(My.Resources.ButtonStates, TBCL, tbcv, GraphicsUnit.Pixel)

        'BottomRight
        Dim tbrv As New Rectangle(12 + mode, 52, 3, 3)
        Dim TBRL As New Rectangle(wdth - 3, hght - 3, 3, 3)
        G.DrawImage(My.Resources.ButtonStates, TBRL, tbrv, GraphicsUnit.Pixel)

        ' Only the Graphics is disposed here; the caller owns the returned bitmap.
        G.Dispose()
        Return (Bmp)
    End Function

    Private Sub SDButton_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Any running peek is ended, and the pending timer is cancelled, so peeking cannot start
        ' while the button is held.
        PeekManager.StopPeek(False)
        SetButtonImage(PressedImage, Settings.ButtonOpacity)
        PeekTimer.Stop()
        PeekTimer.Enabled = False
    End Sub

    Private Sub SDButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        SetButtonImage(MouseoverImage, Settings.ButtonOpacity)
        If Settings.EnablePeek Then
            PeekTimer.Enabled = True
            ' PeekDelay is in seconds; for example, 2 gives a 2000 ms interval.
            PeekTimer.Interval = Settings.PeekDelay * 1000
            PeekTimer.Start()
        End If
    End Sub

    Private Sub SDButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        SetButtonImage(InactiveImage, Settings.ButtonOpacity)
        PeekManager.StopPeek(False)
        If PeekTimer.Enabled Then
            PeekTimer.Stop()
            PeekTimer.Enabled = False
        End If
    End Sub

    Private Sub SDButton_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' Cursor and bounds are both in screen coordinates with inclusive edges, so releasing
        ' after dragging off the button cancels the click and only resets the image.
        If Cursor.Position.X >= Me.Left And Cursor.Position.X <= Me.Right And Cursor.Position.Y >= Me.Top And Cursor.Position.Y <= Me.Bottom Then
            SetButtonImage(MouseoverImage, Settings.ButtonOpacity)
            ButtonClicked(e)
        Else
            SetButtonImage(InactiveImage, Settings.ButtonOpacity)
        End If
    End Sub

    ''' <summary>
    ''' MinimizeMethod 1 maps left to ToggleDesktop and middle to ToggleMinimizeRestore, and 2 swaps
    ''' them; other values and other buttons do nothing here.
    ''' </summary>
    Private Sub ButtonClicked(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Settings.MinimizeMethod = 1 Then
                WindowsManager.ToggleDesktop()
                ' Raises the button back to the top of the z-order after the desktop toggle
                ' without taking focus.
                BringToFrontNoActivate()
            ElseIf Settings.MinimizeMethod = 2 Then
                WindowsManager.ToggleMinimizeRestore()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            If Settings.MinimizeMethod = 2 Then
                WindowsManager.ToggleDesktop()
                BringToFrontNoActivate()
            ElseIf Settings.MinimizeMethod = 1 Then
                WindowsManager.ToggleMinimizeRestore()
            End If
        End If
    End Sub

    Private Sub PeekTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeekTimer.Tick
        PeekManager.PreparePeek()
        PeekManager.StartPeek()
        ' The timer is disabled after its first tick, so each hover starts at most one peek.
        PeekTimer.Enabled = False
        PeekTimer.Stop()
    End Sub

    Private Sub RightClickMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Cancels a pending peek so it cannot start while the menu is open.
        If PeekTimer.Enabled Then
            PeekTimer.Stop()
            PeekTimer.Enabled = False
        End If
    End Sub

    Private Sub ShowDesk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowDesk.Click
        WindowsManager.ToggleDesktop()
    End Sub

    Private Sub peekDesk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles peekDesk.Click
        ' Flips the check mark and the setting together and saves each change immediately.
        If peekDesk.Checked Then
            peekDesk.Checked = False
            Settings.EnablePeek = False
            Settings.Save()
        ElseIf Not peekDesk.Checked Then
            peekDesk.Checked = True
            Settings.EnablePeek = True
            Settings.Save()
        End If
    End Sub

    Private Sub openAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openAbout.Click
        show_desk.About_us.Show()
    End Sub

    Private Sub exitMe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitMe.Click
        StartForm.CloseAll()
    End Sub

    Private Sub openSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openSettings.Click
        OptionsWindow.Show()
    End Sub

    Private Sub SwitchUserButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwitchUserButton.Click
        LockWorkStation()
    End Sub


    Private Sub LogOffButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogOffButton.Click
        ' Without EWX_FORCE.
        ExitWindowsEx(EWX_LOGOFF, 0)
    End Sub


    Private Sub LockButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LockButton.Click
        LockWorkStation()
    End Sub


    Private Sub RestartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestartButton.Click
        ' Runs the system shutdown command with restart and zero delay.
        System.Diagnostics.Process.Start("shutdown", "-r -t 00")
    End Sub


    Private Sub HibernateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HibernateButton.Click
        ' Both True arguments force the suspend and disable wake events.
        Application.SetSuspendState(PowerState.Hibernate, True, True)
    End Sub


    Private Sub ShutdownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShutdownButton.Click
        System.Diagnostics.Process.Start("shutdown", "-s -t 00")
    End Sub


    Private Sub SleepButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SleepButton.Click
        Application.SetSuspendState(PowerState.Suspend, True, True)
    End Sub

    Private Sub ShowDesktopButton_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        ' Dragging anything over the button toggles the desktop, and the None effect means the
        ' button itself accepts no drop.
        e.Effect = DragDropEffects.None
        WindowsManager.ToggleDesktop()
        BringToFrontNoActivate()
    End Sub

    Public Sub BringToFrontNoActivate()
        ' A zero hWndInsertAfter means HWND_TOP; flags 0x1, 0x2 and 0x10 (SWP_NOSIZE, SWP_NOMOVE,
        ' SWP_NOACTIVATE) are distinct bits, so adding them equals OR-ing them, and only the
        ' z-order changes.
        SetWindowPos(Me.Handle, New IntPtr(0), 0, 0, 0, 0, &H1 + &H2 + &H10)
    End Sub
End Class
End Namespace
