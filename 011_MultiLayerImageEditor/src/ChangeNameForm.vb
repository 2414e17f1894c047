''' <summary>
''' Exposes the name text box's text as Value, reading and writing the control directly without
''' keeping a separate copy.
''' </summary>
Public Class ChangeNameForm
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Property Value() As String
        Get
            Return Me._nameTextBox.Text
        End Get
        Set(ByVal Value As String)
            Me._nameTextBox.Text = Value
        End Set
    End Property
End Class
