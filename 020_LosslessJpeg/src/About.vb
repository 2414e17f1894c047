Public Class About

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' The link is marked visited before launching, so it shows visited even if the launch fails.
    ''' </summary>
    Sub VisitLink()
        ' Open the link by sending the URL to the system.
        Me.linkLabelDalrivexLink.LinkVisited = True
        System.Diagnostics.Process.Start("http://www.img.example/support/")
    End Sub

    Private Sub linkLabelDalrivexLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabelDalrivexLink.LinkClicked

        ' Any failure to launch the browser is swallowed, so a click never raises an error.
        Try
            ' Specify that the link was visited.

            Me.VisitLink()
        Catch ex As Exception

        End Try

    End Sub

End Class
