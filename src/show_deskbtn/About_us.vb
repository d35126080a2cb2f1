' An about dialog in which each of four link labels opens its web address, closes the dialog, then
' starts Aero_Button.give_mem and calls Aero_Button.FlushMemory. The FormClosing handler runs that
' same pair on every close, so link clicks reach them through Me.Close() as well.
Namespace show_deskbtn
Public Class About_us
    Private Sub link_to_us_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles link_to_us.LinkClicked
        ' Process.Start passes the address to the shell, which opens it in the default handler; if
        ' it throws, the dialog stays open and the lines below are skipped.
        Process.Start("http://author-one.example/art/Show-Desktop-XP")
        Me.Close()
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()
    End Sub
    Private Sub time_link_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles time_link.LinkClicked
        Process.Start("http://author-two.example/")
        Me.Close()
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()
    End Sub
    Private Sub my_link_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles my_link.LinkClicked
        Process.Start("http://author-one.example/")
        Me.Close()
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()
    End Sub

    Private Sub xtreme_link_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles xtreme_link.LinkClicked
        Process.Start("http://author-two.example/art/Aero-Xtreme-7-XP-Alpha-7")
        Me.Close()
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()
    End Sub

    Private Sub About_us_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This covers closes that bypass the links, such as the title-bar close button.
        Aero_Button.give_mem.Start()
        Aero_Button.FlushMemory()

    End Sub
End Class
End Namespace
