Namespace show_deskbtn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About_us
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(About_us))
        Me.my_title = New System.Windows.Forms.Label()
        Me.vrsn_number = New System.Windows.Forms.Label()
        Me.my_icon = New System.Windows.Forms.PictureBox()
        Me.link_to_us = New System.Windows.Forms.LinkLabel()
        Me.our_names = New System.Windows.Forms.Label()
        Me.descrip = New System.Windows.Forms.Label()
        Me.my_link = New System.Windows.Forms.LinkLabel()
        Me.time_link = New System.Windows.Forms.LinkLabel()
        Me.xtreme_link = New System.Windows.Forms.LinkLabel()
        CType(Me.my_icon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'my_title
        '
        Me.my_title.AutoSize = True
        Me.my_title.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.my_title.Location = New System.Drawing.Point(12, 9)
        Me.my_title.Name = "my_title"
        Me.my_title.Size = New System.Drawing.Size(139, 25)
        Me.my_title.TabIndex = 1
        Me.my_title.Text = "Show Desktop"
        '
        'vrsn_number
        '
        Me.vrsn_number.AutoSize = True
        Me.vrsn_number.Location = New System.Drawing.Point(77, 38)
        Me.vrsn_number.Name = "vrsn_number"
        Me.vrsn_number.Size = New System.Drawing.Size(72, 13)
        Me.vrsn_number.TabIndex = 2
        Me.vrsn_number.Text = "Version 1.020"
        '
        'my_icon
        '
        Me.my_icon.Image = My.Resources.Resources.trans_flag
        Me.my_icon.Location = New System.Drawing.Point(167, 9)
        Me.my_icon.Name = "my_icon"
        Me.my_icon.Size = New System.Drawing.Size(88, 81)
        Me.my_icon.TabIndex = 3
        Me.my_icon.TabStop = False
        '
        'link_to_us
        '
        Me.link_to_us.AutoSize = True
        Me.link_to_us.LinkColor = System.Drawing.Color.DodgerBlue
        Me.link_to_us.Location = New System.Drawing.Point(84, 318)
        Me.link_to_us.Name = "link_to_us"
        Me.link_to_us.Size = New System.Drawing.Size(94, 13)
        Me.link_to_us.TabIndex = 5
        Me.link_to_us.TabStop = True
        Me.link_to_us.Text = "Check for updates"
        '
        'our_names
        '
        Me.our_names.AutoSize = True
        Me.our_names.Location = New System.Drawing.Point(37, 55)
        Me.our_names.Name = "our_names"
        Me.our_names.Size = New System.Drawing.Size(114, 13)
        Me.our_names.TabIndex = 6
        Me.our_names.Text = " by Rowan and Ellis"
        '
        'descrip
        '
        Me.descrip.AutoSize = True
        Me.descrip.Location = New System.Drawing.Point(12, 100)
        Me.descrip.Name = "descrip"
        Me.descrip.Size = New System.Drawing.Size(248, 208)
        Me.descrip.TabIndex = 7
        Me.descrip.Text = resources.GetString("descrip.Text")
        '
        'my_link
        '
        Me.my_link.AutoSize = True
        Me.my_link.LinkColor = System.Drawing.Color.DodgerBlue
        Me.my_link.Location = New System.Drawing.Point(122, 100)
        Me.my_link.Name = "my_link"
        Me.my_link.Size = New System.Drawing.Size(29, 13)
        Me.my_link.TabIndex = 8
        Me.my_link.TabStop = True
        Me.my_link.Text = "[link]"
        '
        'time_link
        '
        Me.time_link.AutoSize = True
        Me.time_link.LinkColor = System.Drawing.Color.DodgerBlue
        Me.time_link.Location = New System.Drawing.Point(100, 113)
        Me.time_link.Name = "time_link"
        Me.time_link.Size = New System.Drawing.Size(29, 13)
        Me.time_link.TabIndex = 9
        Me.time_link.TabStop = True
        Me.time_link.Text = "[link]"
        '
        'xtreme_link
        '
        Me.xtreme_link.AutoSize = True
        Me.xtreme_link.LinkColor = System.Drawing.Color.DodgerBlue
        Me.xtreme_link.Location = New System.Drawing.Point(147, 139)
        Me.xtreme_link.Name = "xtreme_link"
        Me.xtreme_link.Size = New System.Drawing.Size(29, 13)
        Me.xtreme_link.TabIndex = 10
        Me.xtreme_link.TabStop = True
        Me.xtreme_link.Text = "[link]"
        '
        'About_us
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(268, 338)
        Me.Controls.Add(Me.xtreme_link)
        Me.Controls.Add(Me.time_link)
        Me.Controls.Add(Me.my_link)
        Me.Controls.Add(Me.our_names)
        Me.Controls.Add(Me.link_to_us)
        Me.Controls.Add(Me.my_icon)
        Me.Controls.Add(Me.vrsn_number)
        Me.Controls.Add(Me.my_title)
        Me.Controls.Add(Me.descrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "About_us"
        Me.ShowInTaskbar = False
        Me.Text = "About"
        CType(Me.my_icon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents my_title As System.Windows.Forms.Label
    Friend WithEvents vrsn_number As System.Windows.Forms.Label
    Friend WithEvents my_icon As System.Windows.Forms.PictureBox
    Friend WithEvents link_to_us As System.Windows.Forms.LinkLabel
    Friend WithEvents our_names As System.Windows.Forms.Label
    Friend WithEvents descrip As System.Windows.Forms.Label
    Friend WithEvents my_link As System.Windows.Forms.LinkLabel
    Friend WithEvents time_link As System.Windows.Forms.LinkLabel
    Friend WithEvents xtreme_link As System.Windows.Forms.LinkLabel
End Class
End Namespace
