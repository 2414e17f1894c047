''' <summary>
''' Dialog holding one non-negative width that is mirrored in a text box; typed text is parsed as a
''' Single, and invalid or negative input makes the box revert to the last accepted value.
''' </summary>
Public Class RenderForm
    Inherits System.Windows.Forms.Form

    Private _width As Single

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region
    Public Property WidthValue() As Single
        Get
            Return _width
        End Get
        Set(ByVal Value As Single)
            If (Value < 0) Then
                Throw New ArgumentOutOfRangeException("WidthValue")
            End If
            _width = Value
            _widthTextBox.Text = Value.ToString()
        End Set
    End Property

    Private Sub _widthTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _widthTextBox.TextChanged
        Dim newWidth As Single
        Try
            ' Parsing follows the current culture's decimal separator; text such as "abc" or
            ' "-1.5" falls into the Catch and restores the previous value.
            newWidth = Convert.ToSingle(_widthTextBox.Text)
            If (newWidth < 0) Then
                Throw New ArgumentOutOfRangeException("WidthValue")
            End If
            _width = newWidth
        Catch ex As Exception
            _widthTextBox.Text = _width.ToString()
        End Try
    End Sub
End Class
