Namespace show_deskbtn
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options_form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options_form))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.min_click = New System.Windows.Forms.RadioButton
        Me.scnd_label = New System.Windows.Forms.Label
        Me.delay_label = New System.Windows.Forms.Label
        Me.On_click = New System.Windows.Forms.RadioButton
        Me.opctyIS = New System.Windows.Forms.Label
        Me.edit_delay = New System.Windows.Forms.NumericUpDown
        Me.On_msover = New System.Windows.Forms.RadioButton
        Me.exit_all = New System.Windows.Forms.Button
        Me.close_button = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.WidthLabel = New System.Windows.Forms.Label
        Me.WidthTracker = New System.Windows.Forms.TrackBar
        Me.button_visible = New System.Windows.Forms.CheckBox
        Me.apply_button = New System.Windows.Forms.Button
        Me.splash_on = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ms_md_visible = New System.Windows.Forms.CheckBox
        Me.GroupBox3.SuspendLayout()
        CType(Me.edit_delay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.WidthTracker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.min_click)
        Me.GroupBox3.Controls.Add(Me.scnd_label)
        Me.GroupBox3.Controls.Add(Me.delay_label)
        Me.GroupBox3.Controls.Add(Me.On_click)
        Me.GroupBox3.Controls.Add(Me.opctyIS)
        Me.GroupBox3.Controls.Add(Me.edit_delay)
        Me.GroupBox3.Controls.Add(Me.On_msover)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 166)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(277, 118)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Show Desktop Option"
        '
        'min_click
        '
        Me.min_click.AutoSize = True
        Me.min_click.Location = New System.Drawing.Point(14, 41)
        Me.min_click.Name = "min_click"
        Me.min_click.Size = New System.Drawing.Size(188, 17)
        Me.min_click.TabIndex = 19
        Me.min_click.Text = "Minimize all windows when clicked"
        Me.min_click.UseVisualStyleBackColor = True
        '
        'scnd_label
        '
        Me.scnd_label.AutoSize = True
        Me.scnd_label.Location = New System.Drawing.Point(179, 91)
        Me.scnd_label.Name = "scnd_label"
        Me.scnd_label.Size = New System.Drawing.Size(47, 13)
        Me.scnd_label.TabIndex = 18
        Me.scnd_label.Text = "seconds"
        '
        'delay_label
        '
        Me.delay_label.AutoSize = True
        Me.delay_label.Location = New System.Drawing.Point(53, 91)
        Me.delay_label.Name = "delay_label"
        Me.delay_label.Size = New System.Drawing.Size(34, 13)
        Me.delay_label.TabIndex = 17
        Me.delay_label.Text = "Delay"
        '
        'On_click
        '
        Me.On_click.AutoSize = True
        Me.On_click.Checked = True
        Me.On_click.Location = New System.Drawing.Point(14, 19)
        Me.On_click.Name = "On_click"
        Me.On_click.Size = New System.Drawing.Size(167, 17)
        Me.On_click.TabIndex = 15
        Me.On_click.TabStop = True
        Me.On_click.Text = "Toggle Desktop when clicked"
        Me.On_click.UseVisualStyleBackColor = True
        '
        'opctyIS
        '
        Me.opctyIS.AutoSize = True
        Me.opctyIS.Location = New System.Drawing.Point(227, 21)
        Me.opctyIS.Name = "opctyIS"
        Me.opctyIS.Size = New System.Drawing.Size(43, 13)
        Me.opctyIS.TabIndex = 29
        Me.opctyIS.Text = "opctyIS"
        Me.opctyIS.Visible = False
        '
        'edit_delay
        '
        Me.edit_delay.DecimalPlaces = 1
        Me.edit_delay.Enabled = False
        Me.edit_delay.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.edit_delay.Location = New System.Drawing.Point(93, 89)
        Me.edit_delay.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.edit_delay.Name = "edit_delay"
        Me.edit_delay.Size = New System.Drawing.Size(80, 20)
        Me.edit_delay.TabIndex = 16
        Me.edit_delay.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'On_msover
        '
        Me.On_msover.AutoSize = True
        Me.On_msover.Location = New System.Drawing.Point(14, 63)
        Me.On_msover.Name = "On_msover"
        Me.On_msover.Size = New System.Drawing.Size(240, 17)
        Me.On_msover.TabIndex = 14
        Me.On_msover.Text = "Minimize and Restore windows on mouseover"
        Me.On_msover.UseVisualStyleBackColor = True
        '
        'exit_all
        '
        Me.exit_all.Location = New System.Drawing.Point(191, 315)
        Me.exit_all.Name = "exit_all"
        Me.exit_all.Size = New System.Drawing.Size(96, 23)
        Me.exit_all.TabIndex = 28
        Me.exit_all.Text = "Exit Program"
        Me.exit_all.UseVisualStyleBackColor = True
        '
        'close_button
        '
        Me.close_button.Location = New System.Drawing.Point(100, 315)
        Me.close_button.Name = "close_button"
        Me.close_button.Size = New System.Drawing.Size(85, 23)
        Me.close_button.TabIndex = 27
        Me.close_button.Text = "Close"
        Me.close_button.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.WidthLabel)
        Me.GroupBox1.Controls.Add(Me.WidthTracker)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(278, 79)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Width"
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Location = New System.Drawing.Point(89, 61)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(13, 13)
        Me.WidthLabel.TabIndex = 3
        Me.WidthLabel.Text = "0"
        '
        'WidthTracker
        '
        Me.WidthTracker.Location = New System.Drawing.Point(6, 21)
        Me.WidthTracker.Maximum = 35
        Me.WidthTracker.Minimum = 10
        Me.WidthTracker.Name = "WidthTracker"
        Me.WidthTracker.Size = New System.Drawing.Size(265, 45)
        Me.WidthTracker.TabIndex = 2
        Me.WidthTracker.Value = 15
        '
        'button_visible
        '
        Me.button_visible.AutoSize = True
        Me.button_visible.BackColor = System.Drawing.Color.Transparent
        Me.button_visible.Location = New System.Drawing.Point(14, 19)
        Me.button_visible.Name = "button_visible"
        Me.button_visible.Size = New System.Drawing.Size(127, 17)
        Me.button_visible.TabIndex = 4
        Me.button_visible.Text = "Make Button invisible"
        Me.button_visible.UseVisualStyleBackColor = False
        '
        'apply_button
        '
        Me.apply_button.Location = New System.Drawing.Point(8, 315)
        Me.apply_button.Name = "apply_button"
        Me.apply_button.Size = New System.Drawing.Size(85, 23)
        Me.apply_button.TabIndex = 34
        Me.apply_button.Text = "Apply"
        Me.apply_button.UseVisualStyleBackColor = True
        '
        'splash_on
        '
        Me.splash_on.AutoSize = True
        Me.splash_on.Location = New System.Drawing.Point(9, 291)
        Me.splash_on.Name = "splash_on"
        Me.splash_on.Size = New System.Drawing.Size(232, 17)
        Me.splash_on.TabIndex = 35
        Me.splash_on.Text = "Show splash screen when application starts"
        Me.splash_on.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ms_md_visible)
        Me.GroupBox2.Controls.Add(Me.button_visible)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 91)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(278, 65)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Visibility"
        '
        'ms_md_visible
        '
        Me.ms_md_visible.AutoSize = True
        Me.ms_md_visible.BackColor = System.Drawing.Color.Transparent
        Me.ms_md_visible.Location = New System.Drawing.Point(14, 42)
        Me.ms_md_visible.Name = "ms_md_visible"
        Me.ms_md_visible.Size = New System.Drawing.Size(232, 17)
        Me.ms_md_visible.TabIndex = 5
        Me.ms_md_visible.Text = "Make mouseover and pressed states visible"
        Me.ms_md_visible.UseVisualStyleBackColor = False
        '
        'Options_form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(294, 342)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.splash_on)
        Me.Controls.Add(Me.apply_button)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.exit_all)
        Me.Controls.Add(Me.close_button)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Options_form"
        Me.Text = "Show Deskop Options"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.edit_delay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.WidthTracker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents scnd_label As System.Windows.Forms.Label
    Friend WithEvents delay_label As System.Windows.Forms.Label
    Friend WithEvents On_click As System.Windows.Forms.RadioButton
    Friend WithEvents edit_delay As System.Windows.Forms.NumericUpDown
    Friend WithEvents On_msover As System.Windows.Forms.RadioButton
    Friend WithEvents opctyIS As System.Windows.Forms.Label
    Friend WithEvents exit_all As System.Windows.Forms.Button
    Friend WithEvents close_button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents WidthTracker As System.Windows.Forms.TrackBar
    Friend WithEvents apply_button As System.Windows.Forms.Button
    Friend WithEvents min_click As System.Windows.Forms.RadioButton
    Friend WithEvents splash_on As System.Windows.Forms.CheckBox
    Friend WithEvents button_visible As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ms_md_visible As System.Windows.Forms.CheckBox
End Class
End Namespace
