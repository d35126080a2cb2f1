Namespace show_desktop
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsWindow))
        Me.MoveClockBox = New System.Windows.Forms.CheckBox()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.ShowSplashBox = New System.Windows.Forms.CheckBox()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.MethodBox = New System.Windows.Forms.GroupBox()
        Me.MinimizeWinBox = New System.Windows.Forms.RadioButton()
        Me.ToggleBox = New System.Windows.Forms.RadioButton()
        Me.OpacityBox = New System.Windows.Forms.GroupBox()
        Me.BtnOpacityLabel = New System.Windows.Forms.Label()
        Me.BtnOpacityBar = New System.Windows.Forms.TrackBar()
        Me.DefaultButton = New System.Windows.Forms.Button()
        Me.WidthBox = New System.Windows.Forms.GroupBox()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.WidthBar = New System.Windows.Forms.TrackBar()
        Me.AeroPeekGroup = New System.Windows.Forms.GroupBox()
        Me.PeekOpacityGroupBox = New System.Windows.Forms.GroupBox()
        Me.PeekOpacityLabel = New System.Windows.Forms.Label()
        Me.PeekOpacityBar = New System.Windows.Forms.TrackBar()
        Me.DelayGroupBox = New System.Windows.Forms.GroupBox()
        Me.SecondsLabel = New System.Windows.Forms.Label()
        Me.PeekDelayBox = New System.Windows.Forms.NumericUpDown()
        Me.EnablePeekBox = New System.Windows.Forms.CheckBox()
        Me.EnableFadingBox = New System.Windows.Forms.CheckBox()
        Me.ExclusionBtn = New System.Windows.Forms.Button()
        Me.RunAtStartupBox = New System.Windows.Forms.CheckBox()
        Me.MethodBox.SuspendLayout()
        Me.OpacityBox.SuspendLayout()
        CType(Me.BtnOpacityBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WidthBox.SuspendLayout()
        CType(Me.WidthBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AeroPeekGroup.SuspendLayout()
        Me.PeekOpacityGroupBox.SuspendLayout()
        CType(Me.PeekOpacityBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DelayGroupBox.SuspendLayout()
        CType(Me.PeekDelayBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MoveClockBox
        '
        Me.MoveClockBox.AutoSize = True
        Me.MoveClockBox.Checked = True
        Me.MoveClockBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MoveClockBox.Location = New System.Drawing.Point(274, 210)
        Me.MoveClockBox.Name = "MoveClockBox"
        Me.MoveClockBox.Size = New System.Drawing.Size(266, 17)
        Me.MoveClockBox.TabIndex = 25
        Me.MoveClockBox.Text = "Prevent System Tray From Overlapping with Button"
        Me.MoveClockBox.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(391, 277)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(57, 23)
        Me.CloseButton.TabIndex = 23
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(293, 277)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(92, 23)
        Me.ApplyButton.TabIndex = 24
        Me.ApplyButton.Text = "Apply Changes"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'ShowSplashBox
        '
        Me.ShowSplashBox.AutoSize = True
        Me.ShowSplashBox.Checked = True
        Me.ShowSplashBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowSplashBox.Location = New System.Drawing.Point(274, 231)
        Me.ShowSplashBox.Name = "ShowSplashBox"
        Me.ShowSplashBox.Size = New System.Drawing.Size(227, 17)
        Me.ShowSplashBox.TabIndex = 19
        Me.ShowSplashBox.Text = "Show Splashscreen on Application Startup"
        Me.ShowSplashBox.UseVisualStyleBackColor = True
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(454, 277)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(96, 23)
        Me.ExitButton.TabIndex = 22
        Me.ExitButton.Text = "Exit Application"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'MethodBox
        '
        Me.MethodBox.Controls.Add(Me.MinimizeWinBox)
        Me.MethodBox.Controls.Add(Me.ToggleBox)
        Me.MethodBox.Location = New System.Drawing.Point(12, 210)
        Me.MethodBox.Name = "MethodBox"
        Me.MethodBox.Size = New System.Drawing.Size(247, 59)
        Me.MethodBox.TabIndex = 18
        Me.MethodBox.TabStop = False
        Me.MethodBox.Text = "Method of Showing Minimizing Windows"
        '
        'MinimizeWinBox
        '
        Me.MinimizeWinBox.AutoSize = True
        Me.MinimizeWinBox.Location = New System.Drawing.Point(10, 38)
        Me.MinimizeWinBox.Name = "MinimizeWinBox"
        Me.MinimizeWinBox.Size = New System.Drawing.Size(112, 17)
        Me.MinimizeWinBox.TabIndex = 14
        Me.MinimizeWinBox.Text = "Minimize Windows"
        Me.MinimizeWinBox.UseVisualStyleBackColor = True
        '
        'ToggleBox
        '
        Me.ToggleBox.AutoSize = True
        Me.ToggleBox.Checked = True
        Me.ToggleBox.Location = New System.Drawing.Point(10, 17)
        Me.ToggleBox.Name = "ToggleBox"
        Me.ToggleBox.Size = New System.Drawing.Size(101, 17)
        Me.ToggleBox.TabIndex = 13
        Me.ToggleBox.TabStop = True
        Me.ToggleBox.Text = "Toggle Desktop"
        Me.ToggleBox.UseVisualStyleBackColor = True
        '
        'OpacityBox
        '
        Me.OpacityBox.Controls.Add(Me.BtnOpacityLabel)
        Me.OpacityBox.Controls.Add(Me.BtnOpacityBar)
        Me.OpacityBox.Location = New System.Drawing.Point(12, 112)
        Me.OpacityBox.Name = "OpacityBox"
        Me.OpacityBox.Size = New System.Drawing.Size(247, 92)
        Me.OpacityBox.TabIndex = 17
        Me.OpacityBox.TabStop = False
        Me.OpacityBox.Text = "Button Opacity"
        '
        'BtnOpacityLabel
        '
        Me.BtnOpacityLabel.AutoSize = True
        Me.BtnOpacityLabel.Location = New System.Drawing.Point(107, 64)
        Me.BtnOpacityLabel.Name = "BtnOpacityLabel"
        Me.BtnOpacityLabel.Size = New System.Drawing.Size(33, 13)
        Me.BtnOpacityLabel.TabIndex = 8
        Me.BtnOpacityLabel.Text = "100%"
        '
        'BtnOpacityBar
        '
        Me.BtnOpacityBar.Location = New System.Drawing.Point(5, 23)
        Me.BtnOpacityBar.Maximum = 255
        Me.BtnOpacityBar.Minimum = 50
        Me.BtnOpacityBar.Name = "BtnOpacityBar"
        Me.BtnOpacityBar.Size = New System.Drawing.Size(236, 45)
        Me.BtnOpacityBar.TabIndex = 7
        Me.BtnOpacityBar.TickFrequency = 9
        Me.BtnOpacityBar.Value = 230
        '
        'DefaultButton
        '
        Me.DefaultButton.Location = New System.Drawing.Point(12, 277)
        Me.DefaultButton.Name = "DefaultButton"
        Me.DefaultButton.Size = New System.Drawing.Size(133, 23)
        Me.DefaultButton.TabIndex = 21
        Me.DefaultButton.Text = "Restore Default Settings"
        Me.DefaultButton.UseVisualStyleBackColor = True
        '
        'WidthBox
        '
        Me.WidthBox.Controls.Add(Me.WidthLabel)
        Me.WidthBox.Controls.Add(Me.WidthBar)
        Me.WidthBox.Location = New System.Drawing.Point(12, 12)
        Me.WidthBox.Name = "WidthBox"
        Me.WidthBox.Size = New System.Drawing.Size(247, 94)
        Me.WidthBox.TabIndex = 16
        Me.WidthBox.TabStop = False
        Me.WidthBox.Text = "Button Width"
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Location = New System.Drawing.Point(102, 69)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(49, 13)
        Me.WidthLabel.TabIndex = 4
        Me.WidthLabel.Text = "15 Pixels"
        '
        'WidthBar
        '
        Me.WidthBar.Location = New System.Drawing.Point(10, 21)
        Me.WidthBar.Maximum = 50
        Me.WidthBar.Minimum = 5
        Me.WidthBar.Name = "WidthBar"
        Me.WidthBar.Size = New System.Drawing.Size(231, 45)
        Me.WidthBar.TabIndex = 3
        Me.WidthBar.TickFrequency = 5
        Me.WidthBar.Value = 15
        '
        'AeroPeekGroup
        '
        Me.AeroPeekGroup.Controls.Add(Me.PeekOpacityGroupBox)
        Me.AeroPeekGroup.Controls.Add(Me.DelayGroupBox)
        Me.AeroPeekGroup.Controls.Add(Me.EnablePeekBox)
        Me.AeroPeekGroup.Controls.Add(Me.EnableFadingBox)
        Me.AeroPeekGroup.Location = New System.Drawing.Point(265, 12)
        Me.AeroPeekGroup.Name = "AeroPeekGroup"
        Me.AeroPeekGroup.Size = New System.Drawing.Size(287, 192)
        Me.AeroPeekGroup.TabIndex = 15
        Me.AeroPeekGroup.TabStop = False
        Me.AeroPeekGroup.Text = "Peek Settings"
        '
        'PeekOpacityGroupBox
        '
        Me.PeekOpacityGroupBox.Controls.Add(Me.PeekOpacityLabel)
        Me.PeekOpacityGroupBox.Controls.Add(Me.PeekOpacityBar)
        Me.PeekOpacityGroupBox.Location = New System.Drawing.Point(9, 51)
        Me.PeekOpacityGroupBox.Name = "PeekOpacityGroupBox"
        Me.PeekOpacityGroupBox.Size = New System.Drawing.Size(271, 71)
        Me.PeekOpacityGroupBox.TabIndex = 2
        Me.PeekOpacityGroupBox.TabStop = False
        Me.PeekOpacityGroupBox.Text = "Opacity"
        '
        'PeekOpacityLabel
        '
        Me.PeekOpacityLabel.AutoSize = True
        Me.PeekOpacityLabel.Location = New System.Drawing.Point(113, 52)
        Me.PeekOpacityLabel.Name = "PeekOpacityLabel"
        Me.PeekOpacityLabel.Size = New System.Drawing.Size(33, 13)
        Me.PeekOpacityLabel.TabIndex = 11
        Me.PeekOpacityLabel.Text = "100%"
        '
        'PeekOpacityBar
        '
        Me.PeekOpacityBar.Location = New System.Drawing.Point(10, 14)
        Me.PeekOpacityBar.Maximum = 255
        Me.PeekOpacityBar.Minimum = 50
        Me.PeekOpacityBar.Name = "PeekOpacityBar"
        Me.PeekOpacityBar.Size = New System.Drawing.Size(248, 45)
        Me.PeekOpacityBar.TabIndex = 10
        Me.PeekOpacityBar.TickFrequency = 9
        Me.PeekOpacityBar.Value = 255
        '
        'DelayGroupBox
        '
        Me.DelayGroupBox.Controls.Add(Me.SecondsLabel)
        Me.DelayGroupBox.Controls.Add(Me.PeekDelayBox)
        Me.DelayGroupBox.Location = New System.Drawing.Point(9, 127)
        Me.DelayGroupBox.Name = "DelayGroupBox"
        Me.DelayGroupBox.Size = New System.Drawing.Size(271, 53)
        Me.DelayGroupBox.TabIndex = 3
        Me.DelayGroupBox.TabStop = False
        Me.DelayGroupBox.Text = "Delay Before Peeking Through Windows"
        '
        'SecondsLabel
        '
        Me.SecondsLabel.AutoSize = True
        Me.SecondsLabel.Location = New System.Drawing.Point(133, 24)
        Me.SecondsLabel.Name = "SecondsLabel"
        Me.SecondsLabel.Size = New System.Drawing.Size(47, 13)
        Me.SecondsLabel.TabIndex = 1
        Me.SecondsLabel.Text = "seconds"
        '
        'PeekDelayBox
        '
        Me.PeekDelayBox.DecimalPlaces = 1
        Me.PeekDelayBox.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.PeekDelayBox.Location = New System.Drawing.Point(72, 21)
        Me.PeekDelayBox.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.PeekDelayBox.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.PeekDelayBox.Name = "PeekDelayBox"
        Me.PeekDelayBox.Size = New System.Drawing.Size(56, 20)
        Me.PeekDelayBox.TabIndex = 0
        Me.PeekDelayBox.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'EnablePeekBox
        '
        Me.EnablePeekBox.AutoSize = True
        Me.EnablePeekBox.Location = New System.Drawing.Point(33, 20)
        Me.EnablePeekBox.Name = "EnablePeekBox"
        Me.EnablePeekBox.Size = New System.Drawing.Size(87, 17)
        Me.EnablePeekBox.TabIndex = 0
        Me.EnablePeekBox.Text = "Enable Peek"
        Me.EnablePeekBox.UseVisualStyleBackColor = True
        '
        'EnableFadingBox
        '
        Me.EnableFadingBox.AutoSize = True
        Me.EnableFadingBox.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.EnableFadingBox.Location = New System.Drawing.Point(126, 20)
        Me.EnableFadingBox.Name = "EnableFadingBox"
        Me.EnableFadingBox.Size = New System.Drawing.Size(144, 30)
        Me.EnableFadingBox.TabIndex = 1
        Me.EnableFadingBox.Text = "Enable Fading Effect" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Not For Slower Systems)"
        Me.EnableFadingBox.UseVisualStyleBackColor = True
        '
        'ExclusionBtn
        '
        Me.ExclusionBtn.Location = New System.Drawing.Point(151, 277)
        Me.ExclusionBtn.Name = "ExclusionBtn"
        Me.ExclusionBtn.Size = New System.Drawing.Size(108, 23)
        Me.ExclusionBtn.TabIndex = 26
        Me.ExclusionBtn.Text = "Exclusion Manager"
        Me.ExclusionBtn.UseVisualStyleBackColor = True
        '
        'RunAtStartupBox
        '
        Me.RunAtStartupBox.AutoSize = True
        Me.RunAtStartupBox.Checked = True
        Me.RunAtStartupBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RunAtStartupBox.Location = New System.Drawing.Point(274, 252)
        Me.RunAtStartupBox.Name = "RunAtStartupBox"
        Me.RunAtStartupBox.Size = New System.Drawing.Size(200, 17)
        Me.RunAtStartupBox.TabIndex = 27
        Me.RunAtStartupBox.Text = "Run Application on Windows Startup"
        Me.RunAtStartupBox.UseVisualStyleBackColor = True
        '
        'OptionsWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(562, 307)
        Me.Controls.Add(Me.RunAtStartupBox)
        Me.Controls.Add(Me.ExclusionBtn)
        Me.Controls.Add(Me.MoveClockBox)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.ShowSplashBox)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.MethodBox)
        Me.Controls.Add(Me.OpacityBox)
        Me.Controls.Add(Me.DefaultButton)
        Me.Controls.Add(Me.WidthBox)
        Me.Controls.Add(Me.AeroPeekGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "OptionsWindow"
        Me.Text = "Show Desktop Settings"
        Me.MethodBox.ResumeLayout(False)
        Me.MethodBox.PerformLayout()
        Me.OpacityBox.ResumeLayout(False)
        Me.OpacityBox.PerformLayout()
        CType(Me.BtnOpacityBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WidthBox.ResumeLayout(False)
        Me.WidthBox.PerformLayout()
        CType(Me.WidthBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AeroPeekGroup.ResumeLayout(False)
        Me.AeroPeekGroup.PerformLayout()
        Me.PeekOpacityGroupBox.ResumeLayout(False)
        Me.PeekOpacityGroupBox.PerformLayout()
        CType(Me.PeekOpacityBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DelayGroupBox.ResumeLayout(False)
        Me.DelayGroupBox.PerformLayout()
        CType(Me.PeekDelayBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MoveClockBox As System.Windows.Forms.CheckBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents ShowSplashBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents MethodBox As System.Windows.Forms.GroupBox
    Friend WithEvents MinimizeWinBox As System.Windows.Forms.RadioButton
    Friend WithEvents ToggleBox As System.Windows.Forms.RadioButton
    Friend WithEvents OpacityBox As System.Windows.Forms.GroupBox
    Friend WithEvents BtnOpacityLabel As System.Windows.Forms.Label
    Friend WithEvents BtnOpacityBar As System.Windows.Forms.TrackBar
    Friend WithEvents DefaultButton As System.Windows.Forms.Button
    Friend WithEvents WidthBox As System.Windows.Forms.GroupBox
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents WidthBar As System.Windows.Forms.TrackBar
    Friend WithEvents AeroPeekGroup As System.Windows.Forms.GroupBox
    Friend WithEvents PeekOpacityGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PeekOpacityLabel As System.Windows.Forms.Label
    Friend WithEvents PeekOpacityBar As System.Windows.Forms.TrackBar
    Friend WithEvents DelayGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SecondsLabel As System.Windows.Forms.Label
    Friend WithEvents PeekDelayBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents EnablePeekBox As System.Windows.Forms.CheckBox
    Friend WithEvents EnableFadingBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExclusionBtn As System.Windows.Forms.Button
    Friend WithEvents RunAtStartupBox As System.Windows.Forms.CheckBox
End Class
End Namespace
