Namespace show_deskbtn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Splash_Screen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.load_exit = New System.Windows.Forms.Timer(Me.components)
        Me.splash_back = New System.Windows.Forms.PictureBox()
        CType(Me.splash_back, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'load_exit
        '
        Me.load_exit.Interval = 7000
        '
        'splash_back
        '
        Me.splash_back.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splash_back.Image = My.Resources.Resources.splash
        Me.splash_back.Location = New System.Drawing.Point(0, 0)
        Me.splash_back.Name = "splash_back"
        Me.splash_back.Size = New System.Drawing.Size(350, 150)
        Me.splash_back.TabIndex = 0
        Me.splash_back.TabStop = False
        '
        'Splash_Screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(24, Byte), Integer), CType(CType(24, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(350, 150)
        Me.Controls.Add(Me.splash_back)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Splash_Screen"
        Me.ShowInTaskbar = False
        Me.Text = "Splash_Screen"
        CType(Me.splash_back, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents load_exit As System.Windows.Forms.Timer
    Friend WithEvents splash_back As System.Windows.Forms.PictureBox
End Class
End Namespace
