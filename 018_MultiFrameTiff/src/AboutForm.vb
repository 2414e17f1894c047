Public Class AboutForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub buttonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOK.Click
        Me.Close()
    End Sub

    ' Visit the link using the Dalrivex web site
    Public Sub VisitLink()
        ' Marked visited before launching, so it stays marked even if the launch fails.
        linkLabelDalrivexLink.LinkVisited = True
        System.Diagnostics.Process.Start("http://www.dalrivex.com/support/")
    End Sub

    Private Sub linkLabelDalrivexLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabelDalrivexLink.LinkClicked
        ' Any failure to open the browser is discarded, so clicking the link never shows an error.
        Try
            VisitLink()
        Catch ex As Exception
        End Try
    End Sub

End Class
