' Shows a splash form whose background is a blurred copy of the screen area it covers, then closes
' itself on a timer. Load captures and blurs that area and starts load_exit, and the tick closes
' the form and hands off to Aero_Button's give_mem timer and FlushMemory.
Namespace show_deskbtn
Public Class Splash_Screen


    Private Sub Splash_Screen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Location = New Point((My.Computer.Screen.Bounds.Width / 2) - (Me.Width / 2), (My.Computer.Screen.Bounds.Height / 2) - (Me.Height / 2))
        Me.Size = New Point(400, 200)
        Me.Bounds = Me.Bounds
        Dim image As New Bitmap(Me.Bounds.Width, Me.Bounds.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        Dim screenGraphics As Graphics = Graphics.FromImage(image)

        screenGraphics.CopyFromScreen(Me.Bounds.X, Me.Bounds.Y, 0, 0, Me.Bounds.Size, CopyPixelOperation.SourceCopy)
        ' Shrinking to a third with integer division, then enlarging again, blurs the capture: a
        ' 400x200 capture becomes 133x66, then 399x198.
        Dim blur As New Bitmap(image.Width \ 3, image.Height \ 3)
        Dim smallgr As Graphics = Graphics.FromImage(blur)
        smallgr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        smallgr.DrawImage(image, 0, 0, blur.Width, blur.Height)
        splash_back.BackgroundImage = blur
        Dim backToNormal As New Bitmap(blur.Width * 3, blur.Height * 3)
        Dim bigger As Graphics = Graphics.FromImage(backToNormal)
        bigger.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        bigger.DrawImage(blur, 0, 0, backToNormal.Width, backToNormal.Height)
        splash_back.BackgroundImage = backToNormal
        Me.Size = New Point(350, 150)
        smallgr.Dispose()
        bigger.Dispose()
        screenGraphics.Dispose()
        image.Dispose()
        blur.Dispose()



        load_exit.Enabled = True
        load_exit.Start()
        Me.TopMost = True


    End Sub

    ''' <summary>
    ''' Runs after Load has started load_exit, and closes the form before starting Aero_Button's
    ''' memory work.
    ''' </summary>
    Private Sub load_exit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles load_exit.Tick
        Me.Close()
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()
    End Sub
End Class
End Namespace
