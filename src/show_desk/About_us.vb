' Each link label on this about form hands its fixed web address to Process.Start, which opens it
' with the shell's default handler, and then closes the form, so the dialog does not stay open
' once a link is followed.
Namespace show_desk
Public Class About_us

    Private Sub link_to_us_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles link_to_us.LinkClicked
        ' Close runs only after Process.Start returns, so if Process.Start throws, the form stays
        ' open; each handler below has the same order.
        Process.Start("http://corvane.example/art/Show-Desktop-XP-133022210")
        Me.Close()
    End Sub

    Private Sub time_link_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles time_link.LinkClicked
        Process.Start("http://tavelo.example/")
        Me.Close()
    End Sub

    Private Sub my_link_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles my_link.LinkClicked
        Process.Start("http://corvane.example/")
        Me.Close()
    End Sub

    Private Sub xtreme_link_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles xtreme_link.LinkClicked
        Process.Start("http://tavelo.example/art/Aero-Xtreme-7-XP-Alpha-7-131919628")
        Me.Close()
    End Sub
End Class
End Namespace
