Namespace show_desktop
Public Class PeekManager

    Private Shared currentWindows As VirtualWindow()
    Private Shared currentGlassWindows As GlassWindow()
    Private Shared isPeeking As Boolean = False

    ''' <summary>
    ''' Builds one GlassWindow per open window, in the same order as currentWindows. StartPeek loops
    ''' over the result, so this must run first.
    ''' </summary>
    Public Shared Sub PreparePeek()
        'Make sure the peek windows is reset
        Array.Resize(currentGlassWindows, 0)

        'Get currently open windows
        currentWindows = WindowsManager.ReturnOpenWindows()

        'Create a new GlassWindow for each VirtualWindow
        For Each window In currentWindows
            Array.Resize(currentGlassWindows, currentGlassWindows.Length + 1)
            currentGlassWindows(currentGlassWindows.Length - 1) = New GlassWindow(window)
        Next
    End Sub

    Public Shared Sub StartPeek()
        'Make all the GlassWindows visible
        For Each g In currentGlassWindows
            g.PeekThroughWindow(Settings.FadePeek)
        Next

        isPeeking = True
    End Sub

    Public Shared Sub StopPeek(Optional ByVal FadeOverride As Boolean = False)
        ' Does nothing unless StartPeek has run, so repeated StopPeek calls are harmless.
        If Not isPeeking Then Exit Sub

        'Hide all the GlassWindows
        For Each g In currentGlassWindows
            g.UnpeekThroughWindow(FadeOverride)
        Next

        ' Both arrays are emptied, so every new peek needs PreparePeek again.
        Array.Resize(currentGlassWindows, 0)
        Array.Resize(currentWindows, 0)

        isPeeking = False
    End Sub
End Class

End Namespace
