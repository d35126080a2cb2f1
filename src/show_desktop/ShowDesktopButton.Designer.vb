Namespace show_desktop
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShowDesktopButton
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
        Me.PeekTimer = New System.Windows.Forms.Timer(Me.components)
        Me.RightClickMenu = New System.Windows.Forms.ContextMenu
        Me.ShowDesk = New System.Windows.Forms.MenuItem
        Me.peekDesk = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.shutDown = New System.Windows.Forms.MenuItem
        Me.SwitchUserButton = New System.Windows.Forms.MenuItem
        Me.LogOffButton = New System.Windows.Forms.MenuItem
        Me.LockButton = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.RestartButton = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.SleepButton = New System.Windows.Forms.MenuItem
        Me.HibernateButton = New System.Windows.Forms.MenuItem
        Me.ShutdownButton = New System.Windows.Forms.MenuItem
        Me.openSettings = New System.Windows.Forms.MenuItem
        Me.openAbout = New System.Windows.Forms.MenuItem
        Me.exitMe = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'PeekTimer
        '
        Me.PeekTimer.Interval = 1000
        '
        'RightClickMenu
        '
        Me.RightClickMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ShowDesk, Me.peekDesk, Me.MenuItem3, Me.shutDown, Me.openSettings, Me.openAbout, Me.exitMe})
        '
        'ShowDesk
        '
        Me.ShowDesk.DefaultItem = True
        Me.ShowDesk.Index = 0
        Me.ShowDesk.Text = "Show Desktop"
        '
        'peekDesk
        '
        Me.peekDesk.Checked = True
        Me.peekDesk.Index = 1
        Me.peekDesk.Text = "Peek at Desktop"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'shutDown
        '
        Me.shutDown.Index = 3
        Me.shutDown.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.SwitchUserButton, Me.LogOffButton, Me.LockButton, Me.MenuItem9, Me.RestartButton, Me.MenuItem10, Me.SleepButton, Me.HibernateButton, Me.ShutdownButton})
        Me.shutDown.Text = "Shutdown Options"
        '
        'SwitchUserButton
        '
        Me.SwitchUserButton.Index = 0
        Me.SwitchUserButton.Text = "Swith User"
        '
        'LogOffButton
        '
        Me.LogOffButton.Index = 1
        Me.LogOffButton.Text = "Log off"
        '
        'LockButton
        '
        Me.LockButton.Index = 2
        Me.LockButton.Text = "Lock"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 3
        Me.MenuItem9.Text = "-"
        '
        'RestartButton
        '
        Me.RestartButton.Index = 4
        Me.RestartButton.Text = "Restart"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 5
        Me.MenuItem10.Text = "-"
        '
        'SleepButton
        '
        Me.SleepButton.Index = 6
        Me.SleepButton.Text = "Sleep"
        '
        'HibernateButton
        '
        Me.HibernateButton.Index = 7
        Me.HibernateButton.Text = "Hibernate"
        '
        'ShutdownButton
        '
        Me.ShutdownButton.Index = 8
        Me.ShutdownButton.Text = "Shut down"
        '
        'openSettings
        '
        Me.openSettings.Index = 4
        Me.openSettings.Text = "Settings"
        '
        'openAbout
        '
        Me.openAbout.Index = 5
        Me.openAbout.Text = "About"
        '
        'exitMe
        '
        Me.exitMe.Index = 6
        Me.exitMe.Text = "Exit"
        '
        'ShowDesktopButton
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Fuchsia
        Me.ClientSize = New System.Drawing.Size(292, 270)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ShowDesktopButton"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PeekTimer As System.Windows.Forms.Timer
    Friend WithEvents RightClickMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents ShowDesk As System.Windows.Forms.MenuItem
    Friend WithEvents peekDesk As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents shutDown As System.Windows.Forms.MenuItem
    Friend WithEvents openSettings As System.Windows.Forms.MenuItem
    Friend WithEvents openAbout As System.Windows.Forms.MenuItem
    Friend WithEvents exitMe As System.Windows.Forms.MenuItem
    Friend WithEvents SwitchUserButton As System.Windows.Forms.MenuItem
    Friend WithEvents LogOffButton As System.Windows.Forms.MenuItem
    Friend WithEvents LockButton As System.Windows.Forms.MenuItem
    Friend WithEvents RestartButton As System.Windows.Forms.MenuItem
    Friend WithEvents SleepButton As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents HibernateButton As System.Windows.Forms.MenuItem
    Friend WithEvents ShutdownButton As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem

End Class
End Namespace
