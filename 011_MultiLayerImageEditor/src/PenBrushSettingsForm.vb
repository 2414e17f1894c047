' A dialog that holds pen width, pen color, brush color and a fill flag for drawing. Setting the
' color and fill properties, or picking a color through a button, calls UpdateControls.
' UpdateControls shows the colors as the buttons' back colors and the flag as the checkbox state.
' Pen width follows the same parse-and-restore rule as the size fields of the new-area dialog. The
' pen and brush buttons share one color dialog.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class PenBrushSettingsForm

	Private _penWidth As Integer
	Private _penColor As Color
	Private _brushColor As Color
	Private _fill As Boolean

	Public Sub New()
		'
		' Required for Windows Form Designer support
		'
		InitializeComponent()
	End Sub

	Public Property PenWidth() As Integer
		Get
			Return _penWidth
		End Get
		Set(ByVal Value As Integer)
			If Value < 0 Then
				Throw New ArgumentOutOfRangeException("PenWidth")
			End If
			_penWidth = Value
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

	Public Property BrushColor() As Color
		Get
			Return _brushColor
		End Get
		Set(ByVal Value As Color)
			' Only the alpha is replaced, while red, green and blue are kept. For example,
			' ARGB(128, 10, 20, 30) is stored as ARGB(255, 10, 20, 30).
			_brushColor = Color.FromArgb(255, Value.R, Value.G, Value.B)
			UpdateControls()
		End Set
	End Property

	Public Property Fill() As Boolean
		Get
			Return _fill
		End Get
		Set(ByVal Value As Boolean)
			_fill = Value
			UpdateControls()
		End Set
	End Property

	Private Sub _penWidthTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _penWidthTextBox.TextChanged
		Dim value As Integer
		Try
			value = Convert.ToInt32(_penWidthTextBox.Text)
			If value < 0 Then Throw New ArgumentOutOfRangeException("PenWidth")
			_penWidth = value
		Catch ex As Exception
			' On bad, empty, overflowing or negative text, the last valid width goes back into the
			' box.
			_penWidthTextBox.Text = _penWidth.ToString()
		End Try
	End Sub

	Private Sub _penColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _penColorButton.Click
		' The dialog is preset so it opens on the current color. Cancel leaves the stored color
		' and the buttons unchanged.
		_colorDialog.Color = _penColor
		If _colorDialog.ShowDialog() = DialogResult.OK Then
			_penColor = _colorDialog.Color
			UpdateControls()
		End If
	End Sub

	Private Sub _brushColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _brushColorButton.Click
		_colorDialog.Color = _brushColor
		If _colorDialog.ShowDialog() = DialogResult.OK Then
			_brushColor = _colorDialog.Color
			UpdateControls()
		End If
	End Sub

	Private Sub _fillCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _fillCheckBox.CheckedChanged
		_fill = _fillCheckBox.Checked
	End Sub

	Private Sub UpdateControls()
		_penColorButton.BackColor = _penColor
		_brushColorButton.BackColor = _brushColor
		' Setting Checked can raise CheckedChanged, whose handler copies the same value back into
		' _fill.
		_fillCheckBox.Checked = _fill
	End Sub
End Class
