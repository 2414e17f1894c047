' A dialog that holds the width and height for a new area, starting at 400 by 300, and keeps each
' value in step with its text box. The property setters reject negative values and write the
' number into the matching text box. The TextChanged handlers parse typed text back into the
' fields. Setting a box from a property raises TextChanged, which parses and stores the same
' number again.
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class NewAreaForm

	Private _width As Integer = 400
	Private _height As Integer = 300

	Public Sub New()
		'
		' Required for Windows Form Designer support
		'
		InitializeComponent()
	End Sub

	Public Property WidthValue() As Integer
		Get
			Return _width
		End Get
		Set(ByVal Value As Integer)
			If Value < 0 Then
				Throw New ArgumentOutOfRangeException("WidthValue")
			End If
			_width = Value
			_widthTextBox.Text = Value.ToString()
		End Set
	End Property


	Public Property HeightValue() As Integer
		Get
			Return _height
		End Get
		Set(ByVal Value As Integer)
			If Value < 0 Then
				Throw New ArgumentOutOfRangeException("HeightValue")
			End If
			_height = Value
			_heightTextBox.Text = Value.ToString()
		End Set
	End Property

	Private Sub _widthTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _widthTextBox.TextChanged
		Dim widthValue As Integer
		Try
			widthValue = Convert.ToInt32(_widthTextBox.Text)
			If widthValue < 0 Then Throw New ArgumentOutOfRangeException("WidthValue")
			_width = widthValue
		Catch ex As Exception
			' Any failure, whether a conversion error, an overflow or a negative number, puts back
			' the last valid value. For example, clearing the box or typing "abc" shows "400"
			' again. That restored text parses cleanly, so the handler it fires again stops there.
			_widthTextBox.Text = _width.ToString()
		End Try
	End Sub

	Private Sub _heightTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _heightTextBox.TextChanged
		Dim heightValue As Integer
		Try
			heightValue = Convert.ToInt32(_heightTextBox.Text)
			If heightValue < 0 Then Throw New ArgumentOutOfRangeException("HeightValue")
			_height = heightValue
		Catch ex As Exception
			' Same restore rule as the width box. For example, typing "-5" puts back "300".
			_heightTextBox.Text = _height.ToString()
		End Try
	End Sub
End Class
