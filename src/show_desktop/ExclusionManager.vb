Namespace show_desktop
Public Class ExclusionManager

    Private OpenWindowsList() As VirtualWindow
    Private ExtendedSizeFlag As Boolean
    Private ScreenDpiY As Integer

    Private Sub ExclusionManager_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Final settings are set to allow main form to function properly.
        OptionsWindow.ExclusionBtn.Enabled = True
        OptionsWindow.ApplyButton.Enabled = True
    End Sub

    Private Sub ExclusionManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Get the screen DPI
        Dim TempGraphics As Graphics = Me.CreateGraphics
        ' Read only once, at load; the timer uses this value for every height target.
        ScreenDpiY = CInt(TempGraphics.DpiY)
        TempGraphics.Dispose()

        'Main window and add panel enabled flags set to allow form to be used.
        MainPanel.Enabled = True

        'Form height is automatically resized for the screen's DPI setting
        Me.Height = CInt(235.0 * (ScreenDpiY / 96.0))

        AddPanel.Enabled = True
        ' The form starts at the compact height, so the first expand grows it.
        ExtendedSizeFlag = False

        'Update blacklist
        RefreshExcludedWindowsViewer()
    End Sub

    Private Sub expandWindow()
        'This function sets the flags appropriately and turns on the Resize Timer to 
        'increase the window size slowly

        AddPanel.Enabled = True
        MainPanel.Enabled = False
        ExcludedWindowsViewer.ForeColor = SystemColors.ControlDark
        OpenWindowsViewer.ForeColor = SystemColors.WindowText
        ExtendedSizeFlag = False

        'Let Resize Timer do the work from here
        ResizeTimer.Enabled = True
        ResizeTimer.Start()
    End Sub
    Private Sub collapseWindow()
        'This function sets the flags appropriately and turns on the Resize Timer to 
        'decrease the window size slowly

        MainPanel.Enabled = True
        AddPanel.Enabled = False
        ExcludedWindowsViewer.ForeColor = SystemColors.WindowText
        OpenWindowsViewer.ForeColor = SystemColors.ControlDark
        ExtendedSizeFlag = True

        'Let Resize Timer do the work from here
        ResizeTimer.Enabled = True
        ResizeTimer.Start()
    End Sub

    Private Sub ResizeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResizeTimer.Tick
        'Slowly resizes the window until finished.

        If ExtendedSizeFlag = True Then
            ' collapseWindow sets ExtendedSizeFlag and expandWindow clears it, so the direction
            ' follows the last of the two, even mid-animation. The form shrinks 50 px per tick and
            ' snaps to the compact height on the last step. At 120 DPI, the compact height is
            ' 235 * 1.25 = 293.75, which CInt rounds to 294.
            If Me.Height - (235.0 * (ScreenDpiY / 96.0)) > 50 Then
                Me.Height -= 50
            Else 'Form is done being resized, set flags and turn off timer.
                Me.Height = CInt(235.0 * (ScreenDpiY / 96.0))
                ExtendedSizeFlag = False
                ResizeTimer.Stop()
                ResizeTimer.Enabled = False
            End If
        Else
            ' Grows 50 px per tick toward the expanded height, then snaps to it. At 120 DPI, 417 *
            ' 1.25 = 521.25, which becomes 521.
            If (417.0 * (ScreenDpiY / 96.0)) - Me.Height > 50 Then
                Me.Height += 50
            Else 'Form is done being resized, set flags and turn off timer.
                Me.Height = CInt(417.0 * (ScreenDpiY / 96.0))
                ExtendedSizeFlag = True
                ResizeTimer.Stop()
                ResizeTimer.Enabled = False
            End If
        End If
    End Sub


    Private Sub ExcludedWindowsViewer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcludedWindowsViewer.SelectedIndexChanged
        'When something is selected in the ExcludedWindowsViewer, the name and
        'classname is displayed
        If ExcludedWindowsViewer.Items.Count = 0 Or ExcludedWindowsViewer.SelectedItems.Count < 1 Then
            RemoveButton.Enabled = False
            ExcludedNameBox.Text = ""
            ExcludedClassNameBox.Text = ""
        Else
            RemoveButton.Enabled = True
            ' Rows are added in the same order as Settings.ExclusionList, so a row's Index is its
            ' position in that list. Element 0 is the user-given name and element 1 is the class
            ' name.
            ExcludedNameBox.Text = Settings.ExclusionList.Item(ExcludedWindowsViewer.SelectedItems.Item(0).Index)(0)
            ExcludedClassNameBox.Text = Settings.ExclusionList.Item(ExcludedWindowsViewer.SelectedItems.Item(0).Index)(1)
        End If
    End Sub
    Private Sub OpenWindowsViewer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenWindowsViewer.SelectedIndexChanged
        'When something is selected in OpenWindowsViewer, window title is used to assign Name and classname is used to assign 
        'Classname
        If OpenWindowsViewer.Items.Count = 0 Or OpenWindowsViewer.SelectedItems.Count < 1 Then
            BlackListButton.Enabled = False
            WindowTitleBox.Text = ""
            WindowClassnameBox.Text = ""
        Else
            BlackListButton.Enabled = True
            ' OpenWindowsViewer gets exactly one row per OpenWindowsList entry, in order, so the
            ' row Index points into that array.
            WindowTitleBox.Text = OpenWindowsList(OpenWindowsViewer.SelectedItems.Item(0).Index).Name
            WindowClassnameBox.Text = OpenWindowsList(OpenWindowsViewer.SelectedItems.Item(0).Index).ClassName
        End If
    End Sub

    Private Sub RefreshExcludedWindowsViewer()
        'Update the Exclusion List viewer based on the settings file.
        RemoveButton.Enabled = False
        ExcludedNameBox.Text = ""
        ExcludedClassNameBox.Text = ""

        ExcludedWindowsViewer.BeginUpdate()
        ExcludedWindowsViewer.Items.Clear()
        For Each ExcludedWindowArray As String() In Settings.ExclusionList
            ExcludedWindowsViewer.Items.Add(ExcludedWindowArray(0))
        Next
        ExcludedWindowsViewer.EndUpdate()
    End Sub

    Private Sub RefreshOpenWindowsViewer()
        'Update the list of open windows.
        BlackListButton.Enabled = False
        AssignNameBox.Text = "***Enter Name Here***"

        'Get Current Windows and Icons and update viewer
        OpenWindowsViewer.BeginUpdate()
        OpenWindowsViewer.Items.Clear()

        'Setup imagelist to display icons
        Dim ImageIcons As New ImageList
        ImageIcons.ColorDepth = ColorDepth.Depth32Bit
        ImageIcons.ImageSize = New Size(16, 16)
        Dim OldIcons As ImageList = OpenWindowsViewer.SmallImageList
        OpenWindowsViewer.SmallImageList = ImageIcons
        If Not IsNothing(OldIcons) Then OldIcons.Dispose()
        OpenWindowsViewer.SmallImageList.ColorDepth = ColorDepth.Depth32Bit

        'Get current open windows
        OpenWindowsList = WindowsManager.ReturnOpenWindows

        'Get the icon associated with each window
        For Each Window As VirtualWindow In OpenWindowsList
            Dim WindowIcon As Icon = WindowsManager.GetWindowIcon(Window.Handle)
            If Not IsNothing(WindowIcon) Then
                ImageIcons.Images.Add(Window.Handle, WindowIcon)
            End If

            'Create List items, use the icon as the ImageKey
            Dim listItem As New ListViewItem(Window.Name)
            ' Every window gets a row even without an icon, which keeps indexes aligned. Its key
            ' then matches no image, so no icon is shown.
            listItem.ImageKey = Window.Handle
            OpenWindowsViewer.Items.Add(listItem)

            'Widen the column to fit the widest item
            NameColumn.Width = Math.Max(listItem.Bounds.Width, NameColumn.Width)
        Next
        OpenWindowsViewer.EndUpdate()

    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        'Expand window
        expandWindow()
        'Populate list of open windows
        RefreshOpenWindowsViewer()

    End Sub

    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        'Removes selected item from blacklist and updates both windows
        ExcludedWindowsViewer.BeginUpdate()

        ExcludedNameBox.Text = ""
        ExcludedClassNameBox.Text = ""
        RemoveButton.Enabled = False

        ' The selected index is read before Items.Clear, because clearing the list drops the
        ' selection. The button is enabled only while a row is selected.
        Settings.ExclusionList.RemoveAt(ExcludedWindowsViewer.SelectedItems.Item(0).Index)

        'Update list from settings file.
        ExcludedWindowsViewer.Items.Clear()
        For Each ExcludedWindowArray As String() In Settings.ExclusionList
            ExcludedWindowsViewer.Items.Add(ExcludedWindowArray(0))
        Next

        ExcludedWindowsViewer.EndUpdate()
    End Sub

    Private Sub DoneButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoneButton.Click
        collapseWindow()
        RefreshExcludedWindowsViewer()
    End Sub

    Private Sub RefreshButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshButton.Click
        RefreshOpenWindowsViewer()
    End Sub

    Private Sub BlackListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlackListButton.Click
        'Add item to blacklist if a name has been assigned, otherwise ask user to assign name.
        If AssignNameBox.Text = "***Enter Name Here***" Or AssignNameBox.Text = "" Then
            MsgBox("Please assign a name for the window you want to blacklist.", MsgBoxStyle.Exclamation, "Enter Name!")
            AssignNameBox.SelectAll()
            AssignNameBox.Focus()
        Else
            ' The layout must stay {name, class name} to match the reads in
            ' ExcludedWindowsViewer_SelectedIndexChanged. Existing entries are not checked, so the
            ' same class can be added more than once.
            Settings.ExclusionList.Add(New String() {AssignNameBox.Text, WindowClassnameBox.Text})

            RefreshExcludedWindowsViewer()
            ' This also resets the name box to the placeholder and disables the button until a new
            ' selection is made.
            RefreshOpenWindowsViewer()
        End If
    End Sub

End Class
End Namespace
