Imports Dalrivex.GraphicsMill.Transforms

''' <summary>
''' Four arrow buttons, one for each diagonal; Direction is the one pressed.
''' </summary>
Public Class DirectionSelector
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()
        ' The buttons sit on a 2 x 2 grid of 32-pixel cells that fills the 64 x 64 size set below.
        ' For example, DownRight at column 1, row 1 gets bounds (32, 32, 32, 32).
        AddButton(Direction.UpLeft, "↖", 0, 0)
        AddButton(Direction.UpRight, "↗", 1, 0)
        AddButton(Direction.DownLeft, "↙", 0, 1)
        AddButton(Direction.DownRight, "↘", 1, 1)
        Size = New Size(64, 64)
        Me.Direction = Direction.UpLeft
    End Sub

    Private Sub AddButton(ByVal value As Direction, ByVal arrow As String, ByVal column As Integer, ByVal row As Integer)
        ' RadioButtons drawn as push buttons; as siblings in one container, checking one unchecks
        ' the others.
        Dim button As New RadioButton
        button.Appearance = Appearance.Button
        button.TextAlign = ContentAlignment.MiddleCenter
        button.Text = arrow
        button.Tag = value
        button.Bounds = New Rectangle(column * 32, row * 32, 32, 32)
        Controls.Add(button)
    End Sub

    Public Property Direction() As Direction
        Get
            ' Each child is taken to be one of these RadioButtons, with a Direction in its Tag.
            For Each button As RadioButton In Controls
                If button.Checked Then Return CType(button.Tag, Direction)
            Next
        End Get
        Set(ByVal Value As Direction)
            For Each button As RadioButton In Controls
                ' The button whose Tag matches is checked and every other one is unchecked.
                button.Checked = CType(button.Tag, Direction) = Value
            Next
        End Set
    End Property

End Class
