' Stand-in for the Windows shell's Shell.Application object, for running the programs under Mono
' (see README.md). CreateObject("Shell.Application") finds this class by its ProgId in the
' program's folder. It toggles nothing: ToggleDesktop prints the line "ToggleDesktop", the way the
' win32 stand-in prints its calls (to stderr, or appended to the file that WIN32_LOG names).
Imports System.Runtime.InteropServices

<ProgId("Shell.Application")>
Public Class ShellApplication
    Public Sub ToggleDesktop()
        Dim log = Environment.GetEnvironmentVariable("WIN32_LOG")
        If String.IsNullOrEmpty(log) Then
            Console.Error.WriteLine("ToggleDesktop")
        Else
            IO.File.AppendAllText(log, "ToggleDesktop" & vbLf)
        End If
    End Sub
End Class
