''' <summary>
''' The dialog that shows a property page above OK and Cancel, under the page's title.
''' </summary>
Public Class PropertyPageForm

    Public Sub New(ByVal page As Control, ByVal title As String)
        MyBase.New()
        InitializeComponent()
        Text = title
        page.Location = New Point(8, 8)
        Controls.Add(page)
        ClientSize = New Size(Math.Max(page.Width, 170) + 16, page.Height + 52)
    End Sub

End Class
