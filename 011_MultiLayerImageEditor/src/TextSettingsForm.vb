''' <summary>
''' Holds the settings for a piece of text (the string, font, colour and vertical and horizontal
''' alignment) and keeps them in step with the form's controls. Setting a property from outside
''' stores the value in a field and, except for the font, pushes it into a control. User edits flow
''' the other way, through event handlers that write back into the same fields. Callers should set
''' the properties after construction and read them back once the user is done.
''' </summary>
Public Class TextSettingsForm

    Public Sub New()
        ' InitializeComponent must run before any property is set, because the setters write into
        ' the controls it creates.
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Private Variables "

    Private _textString As String = ""
    Private _textFont As Font
    Private _verticalTextAlignment As StringAlignment
    Private _horizontalTextAlignment As StringAlignment
    Private _textColor As Color

#End Region

#Region " Properties "

    ''' <summary>
    ''' The getter returns the text box contents only as of the box's last LostFocus.
    ''' </summary>
    Public Property TextString() As String
        Get
            Return _textString
        End Get
        Set(ByVal Value As String)
            _textString = Value
            _textBox.Text = _textString
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this does not refresh any control; the font dialog picks up the
    ''' value only when the font button is clicked.
    ''' </summary>
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            _textFont = Value
        End Set
    End Property

    Public Property HorizontalTextAlignment() As StringAlignment
        Get
            Return _horizontalTextAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _horizontalTextAlignment = Value
            ' Setting Far selects index 1, which raises SelectedIndexChanged, and that maps 1 back
            ' to Far, so the field ends up unchanged.
            UpdateControls()
        End Set
    End Property

    Public Property VerticalTextAlignment() As StringAlignment
        Get
            Return _verticalTextAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _verticalTextAlignment = Value
            UpdateControls()
        End Set
    End Property

    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As Color)
            _textColor = Value
            UpdateControls()
        End Set
    End Property

#End Region

#Region " Event Handlers "

    Private Sub _textBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _textBox.LostFocus
        _textString = _textBox.Text
    End Sub

    Private Sub _fontButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _fontButton.Click
        ' Seeds the dialog with the current font so it opens on that selection.
        _fontDialog.Font = _textFont

        Try
            If (_fontDialog.ShowDialog() = DialogResult.OK) Then
                _textFont = _fontDialog.Font
            End If
        Catch ex As ArgumentException
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub _verticalAlignmentComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _verticalAlignmentComboBox.SelectedIndexChanged
        ' Maps 0 to Center, 1 to Far and 2 to Near; this must match the mapping in UpdateControls.
        ' Any other index leaves the field unchanged.
        Select Case _verticalAlignmentComboBox.SelectedIndex
            Case 0
                _verticalTextAlignment = StringAlignment.Center
            Case 1
                _verticalTextAlignment = StringAlignment.Far
            Case 2
                _verticalTextAlignment = StringAlignment.Near
        End Select
    End Sub

    Private Sub _horizontalAlignmentComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _horizontalAlignmentComboBox.SelectedIndexChanged
        Select Case _horizontalAlignmentComboBox.SelectedIndex
            Case 0
                _horizontalTextAlignment = StringAlignment.Center
            Case 1
                _horizontalTextAlignment = StringAlignment.Far
            Case 2
                _horizontalTextAlignment = StringAlignment.Near
        End Select
    End Sub

    Private Sub _colorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _colorButton.Click
        _colorDialog.Color = _textColor

        If (_colorDialog.ShowDialog() = DialogResult.OK) Then
            _textColor = _colorDialog.Color
            ' Repaints the button so its background shows the newly chosen colour.
            UpdateControls()
        End If
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Reflects the fields in the controls: the colour as the button background, and each alignment
    ''' as a combo index using the same 0/1/2 mapping as the handlers.
    ''' </summary>
    Private Sub UpdateControls()
        _colorButton.BackColor = _textColor

        Select Case _horizontalTextAlignment
            Case StringAlignment.Center
                _horizontalAlignmentComboBox.SelectedIndex = 0
            Case StringAlignment.Far
                _horizontalAlignmentComboBox.SelectedIndex = 1
            Case StringAlignment.Near
                _horizontalAlignmentComboBox.SelectedIndex = 2
        End Select

        Select Case _verticalTextAlignment
            Case StringAlignment.Center
                _verticalAlignmentComboBox.SelectedIndex = 0
            Case StringAlignment.Far
                _verticalAlignmentComboBox.SelectedIndex = 1
            Case StringAlignment.Near
                _verticalAlignmentComboBox.SelectedIndex = 2
        End Select
    End Sub

#End Region

End Class
