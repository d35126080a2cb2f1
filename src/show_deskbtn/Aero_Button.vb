' A small Windows Forms button that lives inside the taskbar and shows the desktop by injecting
' Windows key combinations with keybd_event. Load checks where the taskbar is, makes this form a
' child of the taskbar window, then calls Adjust. Adjust sizes the form from the taskbar
' rectangle, captures the screen under it as background, and builds three skin sets (inactive,
' hover, pressed) from resources. Each skin set has five pieces, one for each picture box, and the
' mouse handlers swap whole sets across all five boxes. MouseDown runs show_desk, while hover mode
' goes through delay_timer and hover_minimized. State shared across handlers: the skin fields,
' min_res and os_name, plus FlushMemory, which most UI events and two timers call to trim the
' working set.
Imports System.Runtime.InteropServices
Namespace show_deskbtn
''' <summary>
''' The form is drawn as five picture boxes: a two-pixel frame of top, bottom, left and right strips
''' around inside_box. Every mouse handler below treats them as one control.
''' </summary>
Public Class Aero_Button

    'Used pictures at run time

    Private left_inactive As Bitmap
    ''' <summary>
    ''' Inactive set, shown while the pointer is away. Adjust fills it from the in_ resources, or
    ''' sets it to Nothing when chng_visibility is on, so the boxes then show only their captured
    ''' backgrounds.
    ''' </summary>
    Private right_inactive As Bitmap
    Private inside_inactive As Bitmap
    Private top_inactive As Bitmap
    Private bottom_inactive As Bitmap

    ''' <summary>
    ''' Hover set, built from the ms_ resources. The MouseEnter and MouseUp handlers put it on all
    ''' five boxes.
    ''' </summary>
    Private left_mouseover As Bitmap
    Private right_mouseover As Bitmap
    Private inside_mouseover As Bitmap
    Private top_mouseover As Bitmap
    Private bottom_mouseover As Bitmap

    ''' <summary>
    ''' Pressed set, built from the prsd_ resources. The MouseDown handlers show it just before
    ''' show_desk runs.
    ''' </summary>
    Private left_pressed As Bitmap
    Private right_pressed As Bitmap
    Private inside_pressed As Bitmap
    Private top_pressed As Bitmap
    Private bottom_pressed As Bitmap

    ''' <summary>
    ''' True from the moment delay_timer minimizes windows until the pointer leaves inside_box and
    ''' they are restored.
    ''' </summary>
    Private hover_minimized As Boolean

    ''' <summary>
    ''' Which half of the show_method 2 toggle comes next. False sends Win+M to minimize and True
    ''' sends the restore combination. show_desk flips it on each click, and Load and Adjust reset
    ''' it to False.
    ''' </summary>
    Private min_res As Boolean

    ''' <summary>
    ''' Set once in Load to "Windows XP" or "Vista/7" from the OS name, and left Nothing for any
    ''' other name. The restore paths send keys only for these two values.
    ''' </summary>
    Private os_name As String

    Const VK_STARTKEY As Integer = 91 '[Windows Logo Key]
    Const VK_D As Integer = 68 '[D Key]
    ''' <summary>
    ''' Passed as the flags argument to keybd_event to send a key release; 0 sends a press.
    ''' </summary>
    Const KEYEVENTF_KEYUP As Integer = &H2
    Const VK_LWIN As Integer = &H5B
    Const VK_M As Integer = &H4D   'M key
    Const VK_SHIFT As Integer = &H10 'SHIFT key

    'Minimize and show windows
    Private Declare Auto Function FindWindow Lib "user32.dll" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpWindowName As String) As IntPtr
    ''' <summary>
    ''' Load uses this to make the form a child of the taskbar window that FindWindow returns. From
    ''' then on the form's Location is relative to that window.
    ''' </summary>
    Public Declare Auto Function SetParent Lib "user32.dll" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    ''' <summary>
    ''' Injects one key press or release into the input stream. Every sequence in this class
    ''' releases keys in the reverse order of pressing them, so no key is left held down.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="keybd_event", ExactSpelling:=True, CharSet:=CharSet.Auto)> _
    Public Shared Sub Keybd_event(ByVal vk As Byte, ByVal scan As Byte, ByVal flags As Integer, ByVal extrainfo As Integer)
    End Sub


    'Reposition
    Private Declare Auto Function GetWindowRect Lib "user32.dll" (ByVal hwnd As Integer, ByRef lpRect As Rectangle) As Integer

    'Minimize Memory Usage
    Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer


    'Adjust the size and position of the show_desk button according to the options
    Public Sub Adjust()

        ' Hide the button first, or the screen copies below would capture the button itself
        ' instead of the taskbar behind it. Adjust never shows the form again; Load and the
        ' Refresh item set Visible afterwards.
        While Me.Visible = True
            Me.Visible = False
        End While

        Dim rect As New Rectangle
        ' Reads the taskbar window's rectangle by its class name. Load and the Refresh handler
        ' repeat the same lookup for their orientation check.
        Dim hwnd As Long = FindWindow("Shell_TrayWnd", Nothing)
        GetWindowRect(hwnd, rect)

        Dim tb_height = rect.Height
        Dim bot_gap = Screen.PrimaryScreen.Bounds.Height - rect.Y
        Dim my_height As Integer

        ' The button's height is the smaller of rect.Height and the gap from rect.Y to the bottom
        ' of the primary screen. For example, tb_height 30 and bot_gap 40 give a 30-pixel button.
        ' When the two are equal the form is closed instead, which is the same condition Load and
        ' Refresh reject.
        If tb_height < bot_gap Then
            my_height = tb_height
        ElseIf bot_gap < tb_height Then
            my_height = bot_gap
        Else : Me.Close()
        End If

     
        'Adjust the size and position of the show_desk button according to the options
        With Me
            ' x is the primary screen width minus my_width and y is 0. After SetParent these
            ' coordinates are measured inside the taskbar window.
            Me.Location = New Point(Screen.PrimaryScreen.Bounds.Width - My.Settings.my_width, 0)
            Me.Size = New Point(My.Settings.my_width, my_height)

            ' Layout is a two-pixel frame. Top and bottom span the full width, left and right are
            ' 2 wide and Height - 4 tall, and inside fills the rest. With my_width 15 and Height
            ' 30, inside is 11 by 26 at (2, 2), right_box sits at x 13 and bottom_box at y 28.
            Me.left_box.Size = New Point(2, Me.Height - 4)
            Me.inside_box.Size = New Point(My.Settings.my_width - 4, Me.Height - 4)
            Me.right_box.Size = New Point(2, Me.Height - 4)
            Me.top_box.Size = New Point(My.Settings.my_width, 2)
            Me.bottom_box.Size = New Point(My.Settings.my_width, 2)

            Me.bottom_box.Location = New Point(0, Me.Height - 2)
            Me.top_box.Location = New Point(0, 0)
            Me.left_box.Location = New Point(0, 2)
            Me.right_box.Location = New Point(My.Settings.my_width - 2, 2)
            Me.inside_box.Location = New Point(2, 2)

            ' The skins and backgrounds of the last Adjust, released at the end once the new ones
            ' are in place.
            Dim old_images() As Image = {left_inactive, right_inactive, inside_inactive, top_inactive, bottom_inactive, left_mouseover, right_mouseover, inside_mouseover, top_mouseover, bottom_mouseover, left_pressed, right_pressed, inside_pressed, top_pressed, bottom_pressed, top_box.BackgroundImage, left_box.BackgroundImage, right_box.BackgroundImage, bottom_box.BackgroundImage, inside_box.BackgroundImage}

            'Set backgroudn image to screen capture so that show_box blends with the taskbar
            Dim rect_top As Rectangle = Me.Bounds
            ' Each box gets its own copy of the whole area under the form. The destination offset
            ' is minus the box's location, so what lands at the box's origin is exactly the part
            ' of the taskbar that box covers. top_box sits at (0, 0) and needs no shift.
            Dim bit_top As New Bitmap(rect_top.Width, rect_top.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g_top As Graphics = Graphics.FromImage(bit_top)
            g_top.CopyFromScreen(rect_top.X, rect_top.Y, 0, 0, rect_top.Size, CopyPixelOperation.SourceCopy)
            Me.top_box.BackgroundImage = bit_top

            Dim bit_left As New Bitmap(rect_top.Width, rect_top.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g_left As Graphics = Graphics.FromImage(bit_left)
            ' left_box sits at (0, 2), so its copy is shifted up by 2.
            g_left.CopyFromScreen(rect_top.X, rect_top.Y, 0, -2, rect_top.Size, CopyPixelOperation.SourceCopy)
            Me.left_box.BackgroundImage = bit_left

            Dim bit_right As New Bitmap(rect_top.Width, rect_top.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g_right As Graphics = Graphics.FromImage(bit_right)
            ' right_box sits at x my_width - 2, so its copy is shifted left by that amount and up
            ' by 2. With my_width 15 that is a shift of (-13, -2).
            g_right.CopyFromScreen(rect_top.X, rect_top.Y, 0 - Me.right_box.Location.X, -2, rect_top.Size, CopyPixelOperation.SourceCopy)
            Me.right_box.BackgroundImage = bit_right

            Dim bit_bottom As New Bitmap(rect_top.Width, rect_top.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g_bottom As Graphics = Graphics.FromImage(bit_bottom)
            ' bottom_box sits at y Height - 2, so with Height 30 the copy is shifted up by 28.
            g_bottom.CopyFromScreen(rect_top.X, rect_top.Y, 0, 0 - Me.bottom_box.Location.Y, rect_top.Size, CopyPixelOperation.SourceCopy)
            Me.bottom_box.BackgroundImage = bit_bottom

            Dim bit_in As New Bitmap(rect_top.Width, rect_top.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g_in As Graphics = Graphics.FromImage(bit_in)
            g_in.CopyFromScreen(rect_top.X, rect_top.Y, -2, -2, rect_top.Size, CopyPixelOperation.SourceCopy)
            Me.inside_box.BackgroundImage = bit_in

            '---------------Scales---------------
            'Set height and width scale parameters
            Dim size_top As Integer = Me.Height - 3
            ' Vertical scale for the left, right and inside pieces of all three sets. With Height
            ' 30, size_top is 27 and the scale is 27 / 26, about 1.04.
            Dim height_scale As Single = size_top / 26 '26=height of top.png

            Dim size_width As Integer = My.Settings.my_width - 3
            ' Horizontal scale for the inside piece only. With my_width 15 this is 12 / 11, about
            ' 1.09, so an 11-pixel source becomes CInt(12.0) = 12 pixels wide.
            Dim inside_width_scale As Single = size_width / 11 '11=width of inside.png

            Dim edge_width_scale As Single

            ' Chooses a divisor per width, giving the horizontal scale of the top and bottom
            ' strips. With my_width 15, the 15-to-16 branch gives (15 - 4) / 11 = 1.0, and 17
            ' gives 13 / 11.5, about 1.13. Any width below 10 matches no branch and leaves
            ' edge_width_scale at 0.
            If My.Settings.my_width = 10 Then 'width of the program
                edge_width_scale = (My.Settings.my_width - 4) / 9.5 '(size_height)/9.5 =Height/(9.5 x Scale of inside.png)
            ElseIf My.Settings.my_width = 11 Then
                edge_width_scale = (My.Settings.my_width - 4) / 10.5
            ElseIf My.Settings.my_width = 12 Then
                edge_width_scale = (My.Settings.my_width - 4) / 10.4
            ElseIf My.Settings.my_width = 13 Then
                edge_width_scale = (My.Settings.my_width - 4) / 10.5
            ElseIf My.Settings.my_width = 14 Then
                edge_width_scale = (My.Settings.my_width - 4) / 10.5
            ElseIf My.Settings.my_width >= 15 And My.Settings.my_width < 17 Then
                edge_width_scale = (My.Settings.my_width - 4) / 11
            ElseIf My.Settings.my_width = 17 Then 'width of the program
                edge_width_scale = (My.Settings.my_width - 4) / 11.5 '(size_height)/9.5 =Height/(9.5 x Scale of inside.png)
            ElseIf My.Settings.my_width = 18 Then
                edge_width_scale = (My.Settings.my_width - 4) / 12
            ElseIf My.Settings.my_width = 19 Then
                edge_width_scale = (My.Settings.my_width - 4) / 12
            ElseIf My.Settings.my_width >= 20 And My.Settings.my_width < 23 Then
                edge_width_scale = (My.Settings.my_width - 4) / 11.5
            ElseIf My.Settings.my_width >= 23 And My.Settings.my_width < 26 Then
                edge_width_scale = (My.Settings.my_width - 4) / 12
            ElseIf My.Settings.my_width >= 26 And My.Settings.my_width < 29 Then
                edge_width_scale = (My.Settings.my_width - 4) / 12.4 'the smaller this number the higher the button
            ElseIf My.Settings.my_width >= 29 Then 'width of the program
                edge_width_scale = (My.Settings.my_width - 4) / 12.5
            End If

            'Repeat for every image

            'left_box Repeat for every image
            Dim L_Default As New Bitmap(My.Resources.in_left)
            ' Left and right keep their width and stretch in height by height_scale. Inside
            ' stretches both ways, and top and bottom stretch only in width. The same pattern
            ' repeats for the hover and pressed sets below.
            Dim scaled_left As Bitmap = New Bitmap(L_Default.Width * 1, CInt(L_Default.Height * height_scale))
            Dim left_g1 As Graphics = Graphics.FromImage(scaled_left)
            ' DrawImage stretches the whole source into the new bitmap's size. The CInt above has
            ' already rounded that size to whole pixels.
            left_g1.DrawImage(L_Default, 0, 0, scaled_left.Width + 0, scaled_left.Height + 0)

            'inside_box 'Repeat for every image
            Dim i_Default As New Bitmap(My.Resources.in_inside)
            ' Inside is the only piece scaled in both directions, by inside_width_scale and
            ' height_scale.
            Dim scaled_inside As Bitmap = New Bitmap(CInt(i_Default.Width * inside_width_scale), CInt(i_Default.Height * height_scale))
            Dim inside_g As Graphics = Graphics.FromImage(scaled_inside)
            inside_g.DrawImage(i_Default, 0, 0, scaled_inside.Width + 0, scaled_inside.Height + 0)

            'right_box
            Dim r_Default As New Bitmap(My.Resources.in_right)
            Dim scaled_right As Bitmap = New Bitmap(r_Default.Width * 1, CInt(r_Default.Height * height_scale))
            Dim right_g As Graphics = Graphics.FromImage(scaled_right)
            right_g.DrawImage(r_Default, 0, 0, scaled_right.Width + 0, scaled_right.Height + 0)

            'top_box
            Dim t_Default As New Bitmap(My.Resources.in_top)
            ' Top keeps its source height and takes edge_width_scale for its width. Bottom is
            ' built the same way.
            Dim scaled_top As Bitmap = New Bitmap(CInt(t_Default.Width * edge_width_scale), t_Default.Height * 1)
            Dim top_g As Graphics = Graphics.FromImage(scaled_top)
            top_g.DrawImage(t_Default, 0, 0, scaled_top.Width + 0, scaled_top.Height + 0)

            'bottom_box
            Dim b_Default As New Bitmap(My.Resources.in_bottom)
            Dim scaled_bottom As Bitmap = New Bitmap(CInt(b_Default.Width * edge_width_scale), b_Default.Height * 1)
            Dim bottom_g As Graphics = Graphics.FromImage(scaled_bottom)
            bottom_g.DrawImage(b_Default, 0, 0, scaled_bottom.Width + 0, scaled_bottom.Height + 0)


            '------------Mouse_over and pressed-----------


            'left_box Repeat for every image
            Dim ms_left As New Bitmap(My.Resources.ms_left)
            ' The hover pieces use the same three scale factors as the inactive ones, so the sets
            ' line up when swapped.
            Dim ms_scaled_left As Bitmap = New Bitmap(ms_left.Width * 1, CInt(ms_left.Height * height_scale))
            Dim ms_left_g1 As Graphics = Graphics.FromImage(ms_scaled_left)
            ms_left_g1.DrawImage(ms_left, 0, 0, ms_scaled_left.Width + 0, ms_scaled_left.Height + 0)

            'inside_box 'Repeat for every image
            Dim ms_inside As New Bitmap(My.Resources.ms_inside)
            Dim ms_scaled_inside As Bitmap = New Bitmap(CInt(ms_inside.Width * inside_width_scale), CInt(ms_inside.Height * height_scale))
            Dim ms_inside_g As Graphics = Graphics.FromImage(ms_scaled_inside)
            ms_inside_g.DrawImage(ms_inside, 0, 0, ms_scaled_inside.Width + 0, ms_scaled_inside.Height + 0)

            'right_box
            Dim ms_right As New Bitmap(My.Resources.ms_right)
            Dim ms_scaled_right As Bitmap = New Bitmap(ms_right.Width * 1, CInt(ms_right.Height * height_scale))
            Dim ms_right_g As Graphics = Graphics.FromImage(ms_scaled_right)
            ms_right_g.DrawImage(ms_right, 0, 0, ms_scaled_right.Width + 0, ms_scaled_right.Height + 0)

            'top_box
            Dim ms_top As New Bitmap(My.Resources.ms_top)
            Dim ms_scaled_top As Bitmap = New Bitmap(CInt(ms_top.Width * edge_width_scale), ms_top.Height * 1)
            Dim ms_top_g As Graphics = Graphics.FromImage(ms_scaled_top)
            ms_top_g.DrawImage(ms_top, 0, 0, ms_scaled_top.Width + 0, ms_scaled_top.Height + 0)

            'bottom_box
            Dim ms_bottom As New Bitmap(My.Resources.ms_bottom)
            Dim ms_scaled_bottom As Bitmap = New Bitmap(CInt(ms_bottom.Width * edge_width_scale), ms_bottom.Height * 1)
            Dim ms_bottom_g As Graphics = Graphics.FromImage(ms_scaled_bottom)
            ms_bottom_g.DrawImage(ms_bottom, 0, 0, ms_scaled_bottom.Width + 0, ms_scaled_bottom.Height + 0)

            '--------------prsd------------------

            'left_box Repeat for every image
            Dim prsd_left As New Bitmap(My.Resources.prsd_left)
            ' The pressed pieces repeat the same scaling again.
            Dim prsd_scaled_left As Bitmap = New Bitmap(prsd_left.Width * 1, CInt(prsd_left.Height * height_scale))
            Dim prsd_left_g1 As Graphics = Graphics.FromImage(prsd_scaled_left)
            prsd_left_g1.DrawImage(prsd_left, 0, 0, prsd_scaled_left.Width + 0, prsd_scaled_left.Height + 0)

            'inside_box 'Repeat for every image
            Dim prsd_inside As New Bitmap(My.Resources.prsd_inside)
            Dim prsd_scaled_inside As Bitmap = New Bitmap(CInt(prsd_inside.Width * inside_width_scale), CInt(prsd_inside.Height * height_scale))
            Dim prsd_inside_g As Graphics = Graphics.FromImage(prsd_scaled_inside)
            prsd_inside_g.DrawImage(prsd_inside, 0, 0, prsd_scaled_inside.Width + 0, prsd_scaled_inside.Height + 0)

            'right_box
            Dim prsd_right As New Bitmap(My.Resources.prsd_right)
            Dim prsd_scaled_right As Bitmap = New Bitmap(prsd_right.Width * 1, CInt(prsd_right.Height * height_scale))
            Dim prsd_right_g As Graphics = Graphics.FromImage(prsd_scaled_right)
            prsd_right_g.DrawImage(prsd_right, 0, 0, prsd_scaled_right.Width + 0, prsd_scaled_right.Height + 0)

            'top_box
            Dim prsd_top As New Bitmap(My.Resources.prsd_top)
            Dim prsd_scaled_top As Bitmap = New Bitmap(CInt(prsd_top.Width * edge_width_scale), prsd_top.Height * 1)
            Dim prsd_top_g As Graphics = Graphics.FromImage(prsd_scaled_top)
            prsd_top_g.DrawImage(prsd_top, 0, 0, prsd_scaled_top.Width + 0, prsd_scaled_top.Height + 0)

            'bottom_box
            Dim prsd_bottom As New Bitmap(My.Resources.prsd_bottom)
            Dim prsd_scaled_bottom As Bitmap = New Bitmap(CInt(prsd_bottom.Width * edge_width_scale), prsd_bottom.Height * 1)
            Dim prsd_bottom_g As Graphics = Graphics.FromImage(prsd_scaled_bottom)
            prsd_bottom_g.DrawImage(prsd_bottom, 0, 0, prsd_scaled_bottom.Width + 0, prsd_scaled_bottom.Height + 0)

            '-------------------End------------------

            If My.Settings.chng_visibility = False Then
                'Set images
                Me.left_box.Image = scaled_left 'set to right after computing size
                Me.inside_box.Image = scaled_inside
                Me.right_box.Image = scaled_right
                Me.top_box.Image = scaled_top
                Me.bottom_box.Image = scaled_bottom

                ' The sets are kept in fields so the mouse handlers can swap them without
                ' rebuilding. These bitmaps stay in use until the next Adjust disposes them
                ' through old_images.
                left_inactive = scaled_left
                right_inactive = scaled_right
                inside_inactive = scaled_inside
                top_inactive = scaled_top
                bottom_inactive = scaled_bottom

                left_mouseover = ms_scaled_left
                right_mouseover = ms_scaled_right
                inside_mouseover = ms_scaled_inside
                top_mouseover = ms_scaled_top
                bottom_mouseover = ms_scaled_bottom

                left_pressed = prsd_scaled_left
                right_pressed = prsd_scaled_right
                inside_pressed = prsd_scaled_inside
                top_pressed = prsd_scaled_top
                bottom_pressed = prsd_scaled_bottom

            ElseIf My.Settings.chng_visibility = True Then
                ' With chng_visibility on, the idle button shows only its captured backgrounds, so
                ' it blends into the taskbar.
                Me.left_box.Image = Nothing 'set to right after computing size
                Me.inside_box.Image = Nothing
                Me.right_box.Image = Nothing
                Me.top_box.Image = Nothing
                Me.bottom_box.Image = Nothing

                left_inactive = Nothing
                right_inactive = Nothing
                inside_inactive = Nothing
                top_inactive = Nothing
                bottom_inactive = Nothing

                ' ms_md_on_off decides whether hover and press still show skins. With it off,
                ' every set is Nothing and the button keeps the background look in every state
                ' until the next Adjust.
                Select Case My.Settings.ms_md_on_off
                    Case False
                        left_mouseover = Nothing
                        right_mouseover = Nothing
                        inside_mouseover = Nothing
                        top_mouseover = Nothing
                        bottom_mouseover = Nothing

                        left_pressed = Nothing
                        right_pressed = Nothing
                        inside_pressed = Nothing
                        top_pressed = Nothing
                        bottom_pressed = Nothing

                    Case True

                        left_mouseover = ms_scaled_left
                        right_mouseover = ms_scaled_right
                        inside_mouseover = ms_scaled_inside
                        top_mouseover = ms_scaled_top
                        bottom_mouseover = ms_scaled_bottom

                        left_pressed = prsd_scaled_left
                        right_pressed = prsd_scaled_right
                        inside_pressed = prsd_scaled_inside
                        top_pressed = prsd_scaled_top
                        bottom_pressed = prsd_scaled_bottom

                End Select

            End If

            ' The Graphics, the source copies and the replaced images are no longer used.
            For Each used As IDisposable In New IDisposable() {g_top, g_left, g_right, g_bottom, g_in, left_g1, inside_g, right_g, top_g, bottom_g, ms_left_g1, ms_inside_g, ms_right_g, ms_top_g, ms_bottom_g, prsd_left_g1, prsd_inside_g, prsd_right_g, prsd_top_g, prsd_bottom_g,
                                                               L_Default, i_Default, r_Default, t_Default, b_Default, ms_left, ms_inside, ms_right, ms_top, ms_bottom, prsd_left, prsd_inside, prsd_right, prsd_top, prsd_bottom}
                ' The scaled bitmaps are kept. Only their Graphics objects and the resource copies
                ' they were drawn from are released.
                used.Dispose()
            Next
            ' Old skins are disposed only now, after the boxes point at the new images, so no box
            ' is left showing a disposed image. Nothing entries come from a first run or an
            ' earlier chng_visibility pass.
            For Each old_image As Image In old_images
                If old_image IsNot Nothing Then old_image.Dispose()
            Next

            min_res = False 'Minimize resistant bit 'Change this only when file > minim_all > show_desk

        End With

    End Sub

    ''' <summary>
    ''' Startup order: the taskbar check, then SetParent, then Adjust, then showing the form.
    ''' Because Adjust hides the form, Visible is set only after it returns.
    ''' </summary>
    Private Sub Aero_Button_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim rect As New Rectangle
        Dim hwnd As Long = FindWindow("Shell_TrayWnd", Nothing)
        GetWindowRect(hwnd, rect)

        ' Rejects a taskbar whose rect.Height equals the gap from rect.Y to the screen bottom, the
        ' same equality that makes Adjust close the form.
        If rect.Height = Screen.PrimaryScreen.Bounds.Height - rect.Y Then
            MsgBox("Please move the taskbar to the top or bottom of the screen for this program to work properly     ", MsgBoxStyle.Critical, "Error")
            Me.Close()
        Else
            hwnd = FindWindow("Shell_TrayWnd", Nothing)
            ' Parents the form to the taskbar before Adjust, so Adjust positions and captures
            ' relative to that window.
            SetParent(Me.Handle, hwnd)
            Me.Adjust()
            Me.Visible = True

            ' The splash screen is optional and controlled by splash_tgl.
            If My.Settings.splash_tgl = True Then 'Show Splash screen
                Splash_Screen.Show()
            End If

        End If

        ' Picks the restore key order that show_desk and inside_box_MouseLeave use later. Any
        ' other OS name leaves os_name Nothing.
        If My.Computer.Info.OSFullName.Contains("Windows XP") Then
            os_name = "Windows XP"
        ElseIf My.Computer.Info.OSFullName.Contains("Windows Vista") Or My.Computer.Info.OSFullName.Contains("Windows 7") Then
            os_name = "Vista/7"
        End If

        min_res = False

        ' give_mem is a one-shot: its Tick handler flushes memory and stops it, and many handlers
        ' below restart it.
        give_mem.Enabled = True
        give_mem.Start()


        ' give_mem2 is never stopped in this class, so it keeps flushing on every tick.
        give_mem2.Enabled = True
        give_mem2.Start()

        FlushMemory()


    End Sub

    'Setting images to mouse_over on mouse enter
    Private Sub right_box_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles right_box.MouseEnter
        ' All five boxes take the same set, so the button changes look as a whole whichever piece
        ' the pointer is over. Every Enter, Leave, Up and Down handler follows this pattern.
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover

    End Sub
    Private Sub bottom_box_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bottom_box.MouseEnter
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover
    End Sub
    Private Sub top_box_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles top_box.MouseEnter
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover
    End Sub
    Private Sub left_box_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles left_box.MouseEnter
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover
    End Sub
    Private Sub inside_box_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inside_box.MouseEnter
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover

        ' Hover mode, where minimizing waits for delay_timer so that a brief pass over the button
        ' does nothing. ms_delay is in seconds: 1.5 gives 1500 ms, and anything below 0.5 gives 1
        ' ms.
        If My.Settings.show_method = 3 Then

            delay_timer.Enabled = True
            delay_timer.Start()


            If My.Settings.ms_delay < 0.5 Then
                delay_timer.Interval = 1
            Else
                delay_timer.Interval = My.Settings.ms_delay * 1000
            End If

        End If

    End Sub

    'Set all images to inactive images on mouse leave
    Private Sub right_box_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles right_box.MouseLeave
        Me.top_box.Image = top_inactive
        Me.bottom_box.Image = bottom_inactive
        Me.left_box.Image = left_inactive
        Me.right_box.Image = right_inactive
        Me.inside_box.Image = inside_inactive

        ' Restarts the one-shot give_mem for a later trim and also trims right away.
        give_mem.Start()
        FlushMemory()

    End Sub
    Private Sub bottom_box_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bottom_box.MouseLeave
        Me.top_box.Image = top_inactive
        Me.bottom_box.Image = bottom_inactive
        Me.left_box.Image = left_inactive
        Me.right_box.Image = right_inactive
        Me.inside_box.Image = inside_inactive

        give_mem.Start()
        FlushMemory()

    End Sub
    Private Sub top_box_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles top_box.MouseLeave
        Me.top_box.Image = top_inactive
        Me.bottom_box.Image = bottom_inactive
        Me.left_box.Image = left_inactive
        Me.right_box.Image = right_inactive
        Me.inside_box.Image = inside_inactive

        give_mem.Start()
        FlushMemory()

    End Sub
    Private Sub left_box_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles left_box.MouseLeave
        Me.top_box.Image = top_inactive
        Me.bottom_box.Image = bottom_inactive
        Me.left_box.Image = left_inactive
        Me.right_box.Image = right_inactive
        Me.inside_box.Image = inside_inactive

        give_mem.Start()
        FlushMemory()

    End Sub
    Private Sub inside_box_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inside_box.MouseLeave
        Me.top_box.Image = top_inactive
        Me.bottom_box.Image = bottom_inactive
        Me.left_box.Image = left_inactive
        Me.right_box.Image = right_inactive
        Me.inside_box.Image = inside_inactive

        ' In hover mode, leaving inside_box either undoes a minimize that already happened or
        ' cancels one still pending. Moving from inside_box onto a frame strip counts as leaving.
        If My.Settings.show_method = 3 Then
            If hover_minimized = True Then
                ' Win+Shift+M restores the windows that Win+M minimized, and the key order differs
                ' between the two OS values. If os_name matches neither, no keys are sent and
                ' hover_minimized stays True.
                If os_name = "Windows XP" Then
                    Keybd_event(VK_LWIN, 0, 0, 0)
                    Keybd_event(VK_SHIFT, 0, 0, 0)
                    Keybd_event(VK_M, 0, 0, 0)
                    Keybd_event(VK_M, 0, KEYEVENTF_KEYUP, 0)
                    Keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, 0)
                    Keybd_event(VK_LWIN, 0, KEYEVENTF_KEYUP, 0)
                    hover_minimized = False
                ElseIf os_name = "Vista/7" Then
                    Keybd_event(VK_SHIFT, 0, 0, 0)
                    Keybd_event(VK_LWIN, 0, 0, 0)
                    Keybd_event(VK_M, 0, 0, 0)
                    Keybd_event(VK_M, 0, KEYEVENTF_KEYUP, 0)
                    Keybd_event(VK_LWIN, 0, KEYEVENTF_KEYUP, 0)
                    Keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, 0)
                    hover_minimized = False
                End If

            Else
                ' Leaving before delay_timer fires cancels the pending minimize.
                delay_timer.Stop()
                delay_timer.Enabled = False
            End If
        End If

        give_mem.Start()
        FlushMemory()

    End Sub

    'Set images to mouse_over on mouse up
    Private Sub right_box_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles right_box.MouseUp
        ' After a release the pointer is still over the button, so the hover set comes back rather
        ' than the inactive one.
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover
    End Sub
    Private Sub bottom_box_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles bottom_box.MouseUp
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover
    End Sub
    Private Sub top_box_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles top_box.MouseUp
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover
    End Sub
    Private Sub left_box_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles left_box.MouseUp
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover
    End Sub
    Private Sub inside_box_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles inside_box.MouseUp
        Me.top_box.Image = top_mouseover
        Me.bottom_box.Image = bottom_mouseover
        Me.left_box.Image = left_mouseover
        Me.right_box.Image = right_mouseover
        Me.inside_box.Image = inside_mouseover
    End Sub

    'Click code
    Public Sub show_desk()

        ' show_method 1 sends Win+D, and 2 alternates minimize and restore using min_res. Method 3
        ' does nothing on click because it works by hovering over inside_box, and any other value
        ' also does nothing.
        If My.Settings.show_method = 1 Then
            Keybd_event(VK_LWIN, 0, 0, 0)
            Keybd_event(VK_D, 0, 0, 0)
            Keybd_event(VK_D, 0, KEYEVENTF_KEYUP, 0)
            Keybd_event(VK_LWIN, 0, KEYEVENTF_KEYUP, 0)

        ElseIf My.Settings.show_method = 2 Then

            Select Case min_res

                ' First click: Win+M minimizes all windows and arms the restore for the next
                ' click.
                Case False

                    Keybd_event(VK_LWIN, 0, 0, 0)
                    Keybd_event(VK_M, 0, 0, 0)
                    Keybd_event(VK_M, 0, KEYEVENTF_KEYUP, 0)
                    Keybd_event(VK_LWIN, 0, KEYEVENTF_KEYUP, 0)
                    min_res = True

                Case True

                    ' Second click: Win+Shift+M restores the windows. min_res is cleared even when
                    ' os_name matches neither branch, so the next click minimizes again.
                    If os_name = "Windows XP" Then
                        Keybd_event(VK_LWIN, 0, 0, 0)
                        Keybd_event(VK_SHIFT, 0, 0, 0)
                        Keybd_event(VK_M, 0, 0, 0)
                        Keybd_event(VK_M, 0, KEYEVENTF_KEYUP, 0)
                        Keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, 0)
                        Keybd_event(VK_LWIN, 0, KEYEVENTF_KEYUP, 0)
                    ElseIf os_name = "Vista/7" Then
                        Keybd_event(VK_SHIFT, 0, 0, 0)
                        Keybd_event(VK_LWIN, 0, 0, 0)
                        Keybd_event(VK_M, 0, 0, 0)
                        Keybd_event(VK_M, 0, KEYEVENTF_KEYUP, 0)
                        Keybd_event(VK_LWIN, 0, KEYEVENTF_KEYUP, 0)
                        Keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, 0)
                    End If

                    min_res = False

            End Select

        End If


    End Sub

    'Set all images to mouse down
    Private Sub right_box_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles right_box.MouseDown
        ' The action runs on press, not on release. The MouseUp handlers then bring back the hover
        ' set.
        Me.top_box.Image = top_pressed
        Me.bottom_box.Image = bottom_pressed
        Me.left_box.Image = left_pressed
        Me.right_box.Image = right_pressed
        Me.inside_box.Image = inside_pressed
        show_desk() 'execute click code
    End Sub
    Private Sub bottom_box_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles bottom_box.MouseDown
        Me.top_box.Image = top_pressed
        Me.bottom_box.Image = bottom_pressed
        Me.left_box.Image = left_pressed
        Me.right_box.Image = right_pressed
        Me.inside_box.Image = inside_pressed
        show_desk() 'execute click code

    End Sub
    Private Sub top_box_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles top_box.MouseDown
        Me.top_box.Image = top_pressed
        Me.bottom_box.Image = bottom_pressed
        Me.left_box.Image = left_pressed
        Me.right_box.Image = right_pressed
        Me.inside_box.Image = inside_pressed
        show_desk() 'execute click code

    End Sub
    Private Sub left_box_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles left_box.MouseDown
        Me.top_box.Image = top_pressed
        Me.bottom_box.Image = bottom_pressed
        Me.left_box.Image = left_pressed
        Me.right_box.Image = right_pressed
        Me.inside_box.Image = inside_pressed
        show_desk() 'execute click code


    End Sub

    Private Sub inside_box_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles inside_box.MouseDown
        Me.top_box.Image = top_pressed
        Me.bottom_box.Image = bottom_pressed
        Me.left_box.Image = left_pressed
        Me.right_box.Image = right_pressed
        Me.inside_box.Image = inside_pressed
        show_desk() 'execute click code
    End Sub

    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        'Open options form or bring to top

        Options_form.Show()
        ' Opening the options also schedules a memory trim, as most UI actions here do.
        give_mem.Start()
        FlushMemory()

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Hide the tray icon first so it is not left in the notification area once the form
        ' closes.
        min_icon.Visible = False
        Me.Close()
    End Sub

    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click

        Dim rect As New Rectangle
        Dim hwnd As Long = FindWindow("Shell_TrayWnd", Nothing)
        GetWindowRect(hwnd, rect)


        ' Same orientation check as Load, but here a failed check only shows the message. The form
        ' stays open and is not resized.
        If rect.Height = Screen.PrimaryScreen.Bounds.Height - rect.Y Then
            MsgBox("Please move the taskbar to the top or bottom of the screen      ", MsgBoxStyle.Critical, "Error")

        Else
            Me.Adjust()

        End If

        ' Adjust leaves the form hidden, so it is shown again here. This also happens when the
        ' check failed.
        If Me.Visible <> True Then
            Me.Visible = True
        End If

        give_mem.Start()
        FlushMemory()

    End Sub

    Private Sub ShowDesktopXPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowDesktopXPToolStripMenuItem.Click
        ' Opens a web address through the shell's default handler.
        System.Diagnostics.Process.Start("http://desktop-button.example/art/Show-Desktop-XP")

        give_mem.Start()
        FlushMemory()

    End Sub

    Private Sub min_icon_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles min_icon.MouseDoubleClick
        Options_form.Show()

        give_mem.Start()
        FlushMemory()


    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        About_us.Show()
        ' TopMost keeps the About window above other windows.
        About_us.TopMost = True
        give_mem.Start()
        FlushMemory()
    End Sub

    Private Sub Systray_menu_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles Systray_menu.Closing
        ' Trims memory whenever the tray menu closes or opens.
        give_mem.Start()
        FlushMemory()
    End Sub

    Private Sub Systray_menu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Systray_menu.Opening
        give_mem.Start()
        FlushMemory()
    End Sub

    '--------------------------------------------------------------------
    'Make memory utilization more efficient
    Public Sub FlushMemory()

        ' Any failure inside is reported in a message box rather than passed to the caller.
        Try

            ' Collecting and then waiting for finalizers frees released objects before the working
            ' set is trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ' The working-set call is made only on the NT platform family.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then

                Using current_process As Process = Process.GetCurrentProcess
                    ' Passing -1 for both sizes asks Windows to trim the process's working set.
                    SetProcessWorkingSetSize(current_process.Handle, New IntPtr(-1), New IntPtr(-1))
                End Using
                ' Repeats the trim for every process named show_deskbtn, which includes this
                ' process again and any other running instance. Using releases each Process
                ' object.
                Dim Processes() As Process = Process.GetProcessesByName("show_deskbtn")
                Dim aProcess As Process

                For Each aProcess In Processes

                    Using aProcess
                        SetProcessWorkingSetSize(aProcess.Handle, New IntPtr(-1), New IntPtr(-1))
                    End Using

                Next

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OkOnly)

        End Try

    End Sub

    'Periodically make memory utilization more efficient
    Private Sub give_mem_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles give_mem.Tick

        ' Stopping after one tick makes give_mem a delayed, one-time flush each time a handler
        ' restarts it.
        FlushMemory()
        give_mem.Stop()


    End Sub

    'Periodically make memory utilization more efficient
    Private Sub give_mem2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles give_mem2.Tick
        ' Nothing in this class stops give_mem2, so this flush repeats for the life of the form.
        FlushMemory()
    End Sub

    'Close taskbar like manner (without showing showing desktop)
    Private Sub delay_timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles delay_timer.Tick
        ' Fires once per hover. It minimizes all windows with Win+M, marks hover_minimized so
        ' leaving restores them, then stops.
        Keybd_event(VK_LWIN, 0, 0, 0)
        Keybd_event(VK_M, 0, 0, 0)
        Keybd_event(VK_M, 0, KEYEVENTF_KEYUP, 0)
        Keybd_event(VK_LWIN, 0, KEYEVENTF_KEYUP, 0)

        hover_minimized = True
        ' Stopping and disabling together prevents a second Win+M while the pointer stays on the
        ' button.
        delay_timer.Stop()
        delay_timer.Enabled = False


    End Sub


End Class
End Namespace
