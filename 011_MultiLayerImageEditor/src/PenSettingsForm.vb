''' <summary>
''' Dialog for editing a pen's width and colour. The width is mirrored in a text box, and the box
''' reverts to the last accepted value whenever its text is not a non-negative integer. The colour
''' is picked through a colour dialog and shown as the colour button's background. Both properties
''' can be set to preload the controls and read to get the edited values.
''' </summary>
Public Class PenSettingsForm
    Inherits System.Windows.Forms.Form

    Private _penWidth As Integer
    Private _penColor As Color

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    Public Property PenWidth() As Integer
        Get
            Return _penWidth
        End Get
        Set(ByVal Value As Integer)
            ' Zero is accepted; only negative widths are rejected, the same rule the text box
            ' handler applies.
            If Value < 0 Then
                Throw New ArgumentOutOfRangeException("PenWidth")
            End If
            _penWidth = Value
            ' Writing the text raises TextChanged, which parses the same number back and leaves
            ' _penWidth as it is.
            _penWidthTextBox.Text = Value.ToString()
        End Set
    End Property

    Public Property PenColor() As Color
        Get
            Return _penColor
        End Get
        Set(ByVal Value As Color)
            _penColor = Value
            UpdateControls()
        End Set
    End Property

    Private Sub _penWidthTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _penWidthTextBox.TextChanged
        Dim width As Integer
        Try
            width = Convert.ToInt32(_penWidthTextBox.Text)
            If width < 0 Then Throw New ArgumentOutOfRangeException("PenWidth")
            _penWidth = width
        Catch ex As Exception
            _penWidthTextBox.Text = _penWidth.ToString()
        End Try
    End Sub

    Private Sub _penColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _penColorButton.Click
        _colorDialog.Color = _penColor
        ' Cancelling the dialog keeps the previous colour.
        If _colorDialog.ShowDialog() = DialogResult.OK Then
            _penColor = _colorDialog.Color
            UpdateControls()
        End If
    End Sub

    Private Sub UpdateControls()
        _penColorButton.BackColor = _penColor
    End Sub
End Class
