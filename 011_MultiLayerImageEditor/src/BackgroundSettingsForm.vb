' Lets the user choose a background color in a color dialog and exposes it as an opaque color
' mirrored on the button's back color.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class BackgroundSettingsForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private _brushColor As Color = Color.White

    Private Sub _colorButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _colorButton.Click
        ' Opens the dialog on the current color; a cancelled dialog leaves everything unchanged.
        _colorDialog.Color = _brushColor

        If _colorDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _brushColor = _colorDialog.Color
            _colorButton.BackColor = _brushColor
        End If
    End Sub

    Public Property BrushColor() As Color
        Get
            Return _brushColor
        End Get
        Set(ByVal value As Color)
            ' Alpha is forced to 255, so an input of (128, 10, 20, 30) is stored as (255, 10, 20,
            ' 30).
            _brushColor = Color.FromArgb(255, value.R, value.G, value.B)
            _colorButton.BackColor = _brushColor
        End Set
    End Property

End Class
