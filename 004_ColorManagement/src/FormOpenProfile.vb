' Collects file paths for RGB, CMYK, grayscale and input color profiles. One shared file dialog,
' opened in the color profile directory, serves every browse button and writes the chosen path
' into that button's text box. Text box contents reach the fields only when OK is clicked, so the
' properties should be read after the form closes with OK. InputProfile can be preset before
' showing the form.
Option Strict On
Imports System.Windows.Forms
Imports Dalrivex.GraphicsMill

Public Class FormOpenProfile
    Inherits System.Windows.Forms.Form

	Private rgbProfileName As String
	Private cmykProfileName As String
	Private grayscaleProfileName As String
    Private inputProfileName As String


    Private Sub FormOpenProfile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Set on load so every browse starts in the library's profile directory.
		openFileDialog.InitialDirectory = ColorProfile.ProfileDirectory
	End Sub

	Private Sub buttonOpenRgbProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOpenRgbProfile.Click
		' Cancelling leaves the text box, including any typed path, unchanged.
		If openFileDialog.ShowDialog() = DialogResult.OK Then
			textBoxRgbProfile.Text = openFileDialog.FileName
		End If
	End Sub

	Private Sub buttonOpenCmykProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOpenCmykProfile.Click
		If openFileDialog.ShowDialog = DialogResult.OK Then
			textBoxCmykProfile.Text = openFileDialog.FileName
		End If
	End Sub

	Private Sub buttonOpenGrayscaleProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOpenGrayscaleProfile.Click
		If openFileDialog.ShowDialog = DialogResult.OK Then
			textBoxGrayscaleProfile.Text = openFileDialog.FileName
		End If
	End Sub

	Private Sub buttonInputProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonInputProfile.Click
		If openFileDialog.ShowDialog = DialogResult.OK Then
            textBoxInputProfile.Text = openFileDialog.FileName
		End If
	End Sub

	''' <summary>
	''' Paths are neither validated nor checked for existence, and an empty box yields an empty
	''' string.
	''' </summary>
	Private Sub buttonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOk.Click
		rgbProfileName = textBoxRgbProfile.Text
		cmykProfileName = textBoxCmykProfile.Text
		grayscaleProfileName = textBoxGrayscaleProfile.Text
        inputProfileName = textBoxInputProfile.Text
    End Sub

	Public ReadOnly Property RgbProfile() As String
		Get
			Return rgbProfileName
		End Get
	End Property

	Public ReadOnly Property CmykProfile() As String
		Get
			Return cmykProfileName
		End Get
	End Property

	Public ReadOnly Property GrayscaleProfile() As String
		Get
			Return grayscaleProfileName
		End Get
	End Property

	Public Property InputProfile() As String
		Get
			Return inputProfileName
		End Get
		Set(ByVal Value As String)
			' Updating the field directly means the getter returns this value even if OK is never
			' clicked.
			inputProfileName = Value
			textBoxInputProfile.Text = Value
		End Set
	End Property

End Class
