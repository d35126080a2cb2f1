Namespace show_deskbtn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Aero_Button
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Aero_Button))
        Me.shdsk_tool_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.right_box = New System.Windows.Forms.PictureBox
        Me.inside_box = New System.Windows.Forms.PictureBox
        Me.left_box = New System.Windows.Forms.PictureBox
        Me.bottom_box = New System.Windows.Forms.PictureBox
        Me.top_box = New System.Windows.Forms.PictureBox
        Me.min_icon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Systray_menu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowDesktopXPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.delay_timer = New System.Windows.Forms.Timer(Me.components)
        Me.give_mem = New System.Windows.Forms.Timer(Me.components)
        Me.give_mem2 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.right_box, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.inside_box, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.left_box, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bottom_box, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.top_box, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Systray_menu.SuspendLayout()
        Me.SuspendLayout()
        '
        'shdsk_tool_tip
        '
        Me.shdsk_tool_tip.ShowAlways = True
        '
        'right_box
        '
        Me.right_box.Image = My.Resources.Resources.in_right
        Me.right_box.Location = New System.Drawing.Point(13, 2)
        Me.right_box.Name = "right_box"
        Me.right_box.Size = New System.Drawing.Size(2, 26)
        Me.right_box.TabIndex = 11
        Me.right_box.TabStop = False
        Me.shdsk_tool_tip.SetToolTip(Me.right_box, "Show desktop")
        '
        'inside_box
        '
        Me.inside_box.Image = My.Resources.Resources.in_inside
        Me.inside_box.Location = New System.Drawing.Point(2, 2)
        Me.inside_box.Name = "inside_box"
        Me.inside_box.Size = New System.Drawing.Size(11, 26)
        Me.inside_box.TabIndex = 14
        Me.inside_box.TabStop = False
        Me.shdsk_tool_tip.SetToolTip(Me.inside_box, "Show desktop")
        '
        'left_box
        '
        Me.left_box.Image = My.Resources.Resources.in_left
        Me.left_box.Location = New System.Drawing.Point(0, 2)
        Me.left_box.Name = "left_box"
        Me.left_box.Size = New System.Drawing.Size(2, 26)
        Me.left_box.TabIndex = 13
        Me.left_box.TabStop = False
        Me.shdsk_tool_tip.SetToolTip(Me.left_box, "Show desktop")
        '
        'bottom_box
        '
        Me.bottom_box.Image = My.Resources.Resources.in_bottom
        Me.bottom_box.Location = New System.Drawing.Point(0, 28)
        Me.bottom_box.Name = "bottom_box"
        Me.bottom_box.Size = New System.Drawing.Size(15, 2)
        Me.bottom_box.TabIndex = 12
        Me.bottom_box.TabStop = False
        Me.shdsk_tool_tip.SetToolTip(Me.bottom_box, "Show desktop")
        '
        'top_box
        '
        Me.top_box.Image = My.Resources.Resources.in_top
        Me.top_box.Location = New System.Drawing.Point(0, 0)
        Me.top_box.Name = "top_box"
        Me.top_box.Size = New System.Drawing.Size(15, 2)
        Me.top_box.TabIndex = 10
        Me.top_box.TabStop = False
        Me.shdsk_tool_tip.SetToolTip(Me.top_box, "Show desktop")
        '
        'min_icon
        '
        Me.min_icon.ContextMenuStrip = Me.Systray_menu
        Me.min_icon.Icon = CType(resources.GetObject("min_icon.Icon"), System.Drawing.Icon)
        Me.min_icon.Text = "Show Desk Menu"
        Me.min_icon.Visible = True
        '
        'Systray_menu
        '
        Me.Systray_menu.AccessibleRole = System.Windows.Forms.AccessibleRole.List
        Me.Systray_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowDesktopXPToolStripMenuItem, Me.AboutToolStripMenuItem, Me.ToolStripSeparator1, Me.OptionsToolStripMenuItem, Me.RefreshToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.Systray_menu.Name = "Systray_menu"
        Me.Systray_menu.Size = New System.Drawing.Size(156, 120)
        '
        'ShowDesktopXPToolStripMenuItem
        '
        Me.ShowDesktopXPToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.ShowDesktopXPToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ShowDesktopXPToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ShowDesktopXPToolStripMenuItem.Name = "ShowDesktopXPToolStripMenuItem"
        Me.ShowDesktopXPToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.ShowDesktopXPToolStripMenuItem.Text = "Show Desktop"
        Me.ShowDesktopXPToolStripMenuItem.ToolTipText = "Go to Website"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        Me.AboutToolStripMenuItem.ToolTipText = "About"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(152, 6)
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.OptionsToolStripMenuItem.Text = "Options"
        Me.OptionsToolStripMenuItem.ToolTipText = "Open Options window"
        '
        'RefreshToolStripMenuItem
        '
        Me.RefreshToolStripMenuItem.Name = "RefreshToolStripMenuItem"
        Me.RefreshToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.RefreshToolStripMenuItem.Text = "Refresh"
        Me.RefreshToolStripMenuItem.ToolTipText = "Refresh"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        Me.ExitToolStripMenuItem.ToolTipText = "Close program"
        '
        'delay_timer
        '
        Me.delay_timer.Interval = 500
        '
        'give_mem
        '
        Me.give_mem.Interval = 5000
        '
        'give_mem2
        '
        Me.give_mem2.Interval = 25000
        '
        'Aero_Button
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Fuchsia
        Me.ClientSize = New System.Drawing.Size(15, 30)
        Me.Controls.Add(Me.right_box)
        Me.Controls.Add(Me.inside_box)
        Me.Controls.Add(Me.left_box)
        Me.Controls.Add(Me.bottom_box)
        Me.Controls.Add(Me.top_box)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Aero_Button"
        CType(Me.right_box, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.inside_box, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.left_box, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bottom_box, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.top_box, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Systray_menu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents shdsk_tool_tip As System.Windows.Forms.ToolTip
    Friend WithEvents min_icon As System.Windows.Forms.NotifyIcon
    Friend WithEvents Systray_menu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents delay_timer As System.Windows.Forms.Timer
    Friend WithEvents top_box As System.Windows.Forms.PictureBox
    Friend WithEvents left_box As System.Windows.Forms.PictureBox
    Friend WithEvents inside_box As System.Windows.Forms.PictureBox
    Friend WithEvents bottom_box As System.Windows.Forms.PictureBox
    Friend WithEvents ShowDesktopXPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents right_box As System.Windows.Forms.PictureBox
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents give_mem As System.Windows.Forms.Timer
    Friend WithEvents give_mem2 As System.Windows.Forms.Timer

End Class
End Namespace
