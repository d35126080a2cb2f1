' Holds the program's settings in shared fields and stores them as one multi-string registry value
' under the current user. Save writes ten scalar settings in a fixed order, then the
' exclusion-pair count, then each pair as two consecutive strings. Load reads that same layout
' back by position, so the two methods must change together. Both methods also add or remove the
' program's Run-key entry to match ShowOnStartup. Any error during loading falls back to built-in
' defaults and a fixed exclusion list.
Namespace show_desktop
Public Class Settings
    ''' <summary>
    ''' Each entry is a two-string pair, stored and loaded as two adjacent slots after index 10.
    ''' </summary>
    Public Shared ExclusionList As New List(Of String())
    Public Shared MinimizeMethod As Integer
    Public Shared EnablePeek As Boolean
    Public Shared ButtonWidth As Integer
    Public Shared ButtonOpacity As Integer
    Public Shared PeekOpacity As Integer
    Public Shared ShowSplash As Boolean
    Public Shared PeekDelay As Double
    Public Shared MoveClock As Boolean
    Public Shared FadePeek As Boolean
    Public Shared ShowOnStartup As Boolean


    ''' <summary>
    ''' Saving settings
    ''' </summary>
    Public Shared Sub Save()
        ' Eleven fixed slots plus two per pair; with seven pairs this gives 25 slots, indexes 0 to
        ' 24.
        Dim values(11 + ExclusionList.Count * 2 - 1) As String

        values(0) = CStr(MinimizeMethod)
        values(1) = CStr(EnablePeek)
        values(2) = CStr(ButtonWidth)
        values(3) = CStr(ButtonOpacity)
        values(4) = CStr(PeekOpacity)
        values(5) = CStr(ShowSplash)
        values(6) = CStr(PeekDelay)
        values(7) = CStr(MoveClock)
        values(8) = CStr(FadePeek)
        values(9) = CStr(ShowOnStartup)
        ' Index 10 holds the pair count, and Load reads it back from this slot.
        values(10) = CStr(ExclusionList.Count)

        For i As Integer = 0 To ExclusionList.Count - 1
            values(11 + 2 * i) = ExclusionList.Item(i)(0)
            values(11 + 2 * i + 1) = ExclusionList.Item(i)(1)
        Next
        ' Creates the settings key if it is absent before the value is written.
        My.Computer.Registry.CurrentUser.CreateSubKey("Software\Show Desktop Settings")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Show Desktop Settings", "Settings", values)

        If ShowOnStartup Then
            ' Load the registry key for the auto-start programs
            Dim regkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            regkey.SetValue("Show Desktop", Application.ExecutablePath)
            regkey.Close()
        Else
            ' Delete this value from the registry if the user chooses not to load the program at startup
            Dim regkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            ' The value is written first so that the DeleteValue call that follows finds it;
            ' DeleteValue raises an error when the named value does not exist.
            regkey.SetValue("Show Desktop", 0)
            regkey.DeleteValue("Show Desktop")
            regkey.Close()
        End If
    End Sub


    ''' <summary>
    ''' Loading settings
    ''' </summary>
    Public Shared Sub Load()
        Dim values(11 - 1) As String

        ' GetValue returns Nothing when the key or value is absent, and this line runs before the
        ' error handler is active.
        values = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Show Desktop Settings", "Settings", Nothing)
        On Error GoTo ErrorHandler
        ' Reading values(1) here fails when nothing was stored, which sends control to
        ' ErrorHandler and its defaults.
        If CBool(values(1)) Or Not CBool(values(1)) Then
            Dim iniValues(11 + CDbl(values(10)) * 2 - 1) As String
            iniValues = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Show Desktop Settings", "Settings", Nothing)

            MinimizeMethod = CInt(iniValues(0))
            EnablePeek = CBool(iniValues(1))
            ButtonWidth = CInt(iniValues(2))
            ButtonOpacity = CInt(iniValues(3))
            PeekOpacity = CInt(iniValues(4))
            ShowSplash = CBool(iniValues(5))
            PeekDelay = CDbl(iniValues(6))
            MoveClock = CBool(iniValues(7))
            FadePeek = CBool(iniValues(8))
            ShowOnStartup = CBool(iniValues(9))
            ' The pair count comes from the array length; with 25 stored strings the loop runs i
            ' from 0 to (25-11)/2-1 = 6, which is seven pairs.
            For i As Double = 0 To (iniValues.Count - 11) / 2 - 1
                ' Pairs are appended to whatever ExclusionList already holds.
                ExclusionList.Add(New String() {iniValues(11 + 2 * i), iniValues(11 + 2 * i + 1)})
            Next

            If ShowOnStartup Then
                ' Load the registry key for the auto-start programs
                Dim regkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                regkey.SetValue("Show Desktop", Application.ExecutablePath)
                regkey.Close()
            Else
                ' Delete this value from the registry if the user chooses not to load the program at startup
                Dim regkey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                regkey.SetValue("Show Desktop", 0)
                regkey.DeleteValue("Show Desktop")
                regkey.Close()
            End If

            Exit Sub
        End If

' Reached on any error after On Error is set, so a partly read array still ends with the full
' default set.
ErrorHandler:
        MinimizeMethod = 2
        EnablePeek = True
        ButtonWidth = 15
        ButtonOpacity = 255
        PeekOpacity = 255
        ShowSplash = True
        PeekDelay = 0.5
        MoveClock = False
        FadePeek = False
        ShowOnStartup = False

        ' Clearing first discards any pairs that were added before the error occurred.
        ExclusionList.Clear()
        ExclusionList.Add(New String() {"Rocket Dock", "ROCKETDOCK"})
        ExclusionList.Add(New String() {"Windows 7 Gadgets", "BasicWindow"})
        ExclusionList.Add(New String() {"Windows 7 Gadgets", "SideBar_HTMLHostWindow"})
        ExclusionList.Add(New String() {"Start Menu", "DV2ControlHost"})
        ExclusionList.Add(New String() {"StartMenu User Picture", "Desktop User Picture"})
        ExclusionList.Add(New String() {"Taskbar", "Shell_TrayWnd"})
        ExclusionList.Add(New String() {"Viglance", "Running Applications"})
    End Sub
End Class
End Namespace
