Namespace show_desktop
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExclusionManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExclusionManager))
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.Description = New System.Windows.Forms.Label()
        Me.ExcludedWindowsViewer = New System.Windows.Forms.ListView()
        Me.TitleColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ExcludedNameBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ExcludedClassNameBox = New System.Windows.Forms.TextBox()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.WhatsThisBtn = New System.Windows.Forms.Button()
        Me.QuestionToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ResizeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.WindowTitleBox = New System.Windows.Forms.TextBox()
        Me.WindowClassnameBox = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DoneButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BlackListButton = New System.Windows.Forms.Button()
        Me.AssignNameBox = New System.Windows.Forms.TextBox()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.OpenWindowsViewer = New System.Windows.Forms.ListView()
        Me.NameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AddPanel = New System.Windows.Forms.Panel()
        Me.MainPanel.SuspendLayout()
        Me.AddPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.Description)
        Me.MainPanel.Controls.Add(Me.ExcludedWindowsViewer)
        Me.MainPanel.Controls.Add(Me.Button1)
        Me.MainPanel.Controls.Add(Me.Label10)
        Me.MainPanel.Controls.Add(Me.ExcludedNameBox)
        Me.MainPanel.Controls.Add(Me.Label2)
        Me.MainPanel.Controls.Add(Me.Label3)
        Me.MainPanel.Controls.Add(Me.ExcludedClassNameBox)
        Me.MainPanel.Controls.Add(Me.AddButton)
        Me.MainPanel.Controls.Add(Me.RemoveButton)
        Me.MainPanel.Controls.Add(Me.WhatsThisBtn)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.MainPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(528, 214)
        Me.MainPanel.TabIndex = 27
        '
        'Description
        '
        Me.Description.AutoSize = True
        Me.Description.Location = New System.Drawing.Point(260, 24)
        Me.Description.Name = "Description"
        Me.Description.Size = New System.Drawing.Size(258, 78)
        Me.Description.TabIndex = 27
        Me.Description.Text = resources.GetString("Description.Text")
        '
        'ExcludedWindowsViewer
        '
        Me.ExcludedWindowsViewer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TitleColumn})
        Me.ExcludedWindowsViewer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ExcludedWindowsViewer.FullRowSelect = True
        Me.ExcludedWindowsViewer.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ExcludedWindowsViewer.Location = New System.Drawing.Point(15, 24)
        Me.ExcludedWindowsViewer.MultiSelect = False
        Me.ExcludedWindowsViewer.Name = "ExcludedWindowsViewer"
        Me.ExcludedWindowsViewer.Size = New System.Drawing.Size(236, 143)
        Me.ExcludedWindowsViewer.TabIndex = 26
        Me.ExcludedWindowsViewer.UseCompatibleStateImageBehavior = False
        Me.ExcludedWindowsViewer.View = System.Windows.Forms.View.Details
        '
        'TitleColumn
        '
        Me.TitleColumn.Width = 210
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(477, 108)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(30, 23)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "?"
        Me.QuestionToolTip.SetToolTip(Me.Button1, "This is the name given to the application by the user " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "when it was blacklisted.")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(58, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(142, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Blacklisted Applications"
        '
        'ExcludedNameBox
        '
        Me.ExcludedNameBox.Location = New System.Drawing.Point(331, 110)
        Me.ExcludedNameBox.Name = "ExcludedNameBox"
        Me.ExcludedNameBox.ReadOnly = True
        Me.ExcludedNameBox.Size = New System.Drawing.Size(144, 20)
        Me.ExcludedNameBox.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(257, 113)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Name Given:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(260, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Class Name:"
        '
        'ExcludedClassNameBox
        '
        Me.ExcludedClassNameBox.Location = New System.Drawing.Point(331, 136)
        Me.ExcludedClassNameBox.Name = "ExcludedClassNameBox"
        Me.ExcludedClassNameBox.ReadOnly = True
        Me.ExcludedClassNameBox.Size = New System.Drawing.Size(144, 20)
        Me.ExcludedClassNameBox.TabIndex = 5
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(260, 177)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(257, 23)
        Me.AddButton.TabIndex = 6
        Me.AddButton.Text = "Blacklist More Applications"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'RemoveButton
        '
        Me.RemoveButton.Enabled = False
        Me.RemoveButton.Location = New System.Drawing.Point(15, 177)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(236, 23)
        Me.RemoveButton.TabIndex = 7
        Me.RemoveButton.Text = "Remove Selected Application From Blacklist"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'WhatsThisBtn
        '
        Me.WhatsThisBtn.FlatAppearance.BorderSize = 0
        Me.WhatsThisBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.WhatsThisBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WhatsThisBtn.Location = New System.Drawing.Point(477, 134)
        Me.WhatsThisBtn.Name = "WhatsThisBtn"
        Me.WhatsThisBtn.Size = New System.Drawing.Size(30, 23)
        Me.WhatsThisBtn.TabIndex = 9
        Me.WhatsThisBtn.Text = "?"
        Me.QuestionToolTip.SetToolTip(Me.WhatsThisBtn, "This is the internal name that is used to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "identify the blacklisted application window." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "It can not be cha" & _
        "nged by the user.")
        Me.WhatsThisBtn.UseVisualStyleBackColor = True
        '
        'QuestionToolTip
        '
        Me.QuestionToolTip.IsBalloon = True
        Me.QuestionToolTip.ShowAlways = True
        Me.QuestionToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.QuestionToolTip.ToolTipTitle = "What's This?"
        '
        'ResizeTimer
        '
        Me.ResizeTimer.Interval = 25
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(308, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Window Title:"
        '
        'WindowTitleBox
        '
        Me.WindowTitleBox.Location = New System.Drawing.Point(380, 27)
        Me.WindowTitleBox.Name = "WindowTitleBox"
        Me.WindowTitleBox.ReadOnly = True
        Me.WindowTitleBox.Size = New System.Drawing.Size(137, 20)
        Me.WindowTitleBox.TabIndex = 18
        '
        'WindowClassnameBox
        '
        Me.WindowClassnameBox.Location = New System.Drawing.Point(380, 53)
        Me.WindowClassnameBox.Name = "WindowClassnameBox"
        Me.WindowClassnameBox.ReadOnly = True
        Me.WindowClassnameBox.Size = New System.Drawing.Size(137, 20)
        Me.WindowClassnameBox.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(320, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(188, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Assign a Name For This Blacklist Entry"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(314, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Class Name:"
        '
        'DoneButton
        '
        Me.DoneButton.Location = New System.Drawing.Point(443, 138)
        Me.DoneButton.Name = "DoneButton"
        Me.DoneButton.Size = New System.Drawing.Size(74, 23)
        Me.DoneButton.TabIndex = 16
        Me.DoneButton.Text = "Done"
        Me.DoneButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(401, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Application Info"
        '
        'BlackListButton
        '
        Me.BlackListButton.Location = New System.Drawing.Point(260, 138)
        Me.BlackListButton.Name = "BlackListButton"
        Me.BlackListButton.Size = New System.Drawing.Size(177, 23)
        Me.BlackListButton.TabIndex = 15
        Me.BlackListButton.Text = "Blacklist The Selected Window"
        Me.BlackListButton.UseVisualStyleBackColor = True
        '
        'AssignNameBox
        '
        Me.AssignNameBox.Location = New System.Drawing.Point(311, 112)
        Me.AssignNameBox.Name = "AssignNameBox"
        Me.AssignNameBox.Size = New System.Drawing.Size(206, 20)
        Me.AssignNameBox.TabIndex = 23
        Me.AssignNameBox.Text = "***Enter Name Here***"
        Me.AssignNameBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RefreshButton
        '
        Me.RefreshButton.Location = New System.Drawing.Point(15, 138)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(95, 23)
        Me.RefreshButton.TabIndex = 24
        Me.RefreshButton.Text = "Refresh List"
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 11)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(293, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "List of Currently Open Applications Not Blacklisted"
        '
        'OpenWindowsViewer
        '
        Me.OpenWindowsViewer.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NameColumn})
        Me.OpenWindowsViewer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.OpenWindowsViewer.FullRowSelect = True
        Me.OpenWindowsViewer.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.OpenWindowsViewer.Location = New System.Drawing.Point(15, 27)
        Me.OpenWindowsViewer.MultiSelect = False
        Me.OpenWindowsViewer.Name = "OpenWindowsViewer"
        Me.OpenWindowsViewer.Size = New System.Drawing.Size(287, 105)
        Me.OpenWindowsViewer.TabIndex = 25
        Me.OpenWindowsViewer.UseCompatibleStateImageBehavior = False
        Me.OpenWindowsViewer.View = System.Windows.Forms.View.Details
        '
        'NameColumn
        '
        Me.NameColumn.Width = 260
        '
        'AddPanel
        '
        Me.AddPanel.Controls.Add(Me.OpenWindowsViewer)
        Me.AddPanel.Controls.Add(Me.Label9)
        Me.AddPanel.Controls.Add(Me.RefreshButton)
        Me.AddPanel.Controls.Add(Me.AssignNameBox)
        Me.AddPanel.Controls.Add(Me.BlackListButton)
        Me.AddPanel.Controls.Add(Me.Label5)
        Me.AddPanel.Controls.Add(Me.DoneButton)
        Me.AddPanel.Controls.Add(Me.Label6)
        Me.AddPanel.Controls.Add(Me.Label8)
        Me.AddPanel.Controls.Add(Me.WindowClassnameBox)
        Me.AddPanel.Controls.Add(Me.WindowTitleBox)
        Me.AddPanel.Controls.Add(Me.Label7)
        Me.AddPanel.Location = New System.Drawing.Point(0, 223)
        Me.AddPanel.Name = "AddPanel"
        Me.AddPanel.Size = New System.Drawing.Size(529, 170)
        Me.AddPanel.TabIndex = 28
        '
        'ExclusionManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(528, 389)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.AddPanel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ExclusionManager"
        Me.Text = "Exclusion Manager"
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        Me.AddPanel.ResumeLayout(False)
        Me.AddPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents QuestionToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ExcludedNameBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ExcludedClassNameBox As System.Windows.Forms.TextBox
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents WhatsThisBtn As System.Windows.Forms.Button
    Friend WithEvents ResizeTimer As System.Windows.Forms.Timer
    Friend WithEvents ExcludedWindowsViewer As System.Windows.Forms.ListView
    Friend WithEvents TitleColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents Description As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents WindowTitleBox As System.Windows.Forms.TextBox
    Friend WithEvents WindowClassnameBox As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DoneButton As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BlackListButton As System.Windows.Forms.Button
    Friend WithEvents AssignNameBox As System.Windows.Forms.TextBox
    Friend WithEvents RefreshButton As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents OpenWindowsViewer As System.Windows.Forms.ListView
    Friend WithEvents NameColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents AddPanel As System.Windows.Forms.Panel
End Class
End Namespace
