' Loads an image into a viewer and lets a trackbar adjust its contrast, applying the transform
' from sourceBitmap into resultBitmap while a progress bar tracks the work. Every new request
' aborts any transform still running before starting another. A trackbar value of 0 shows a copy
' of the source instead of transforming. When a transform stops without an error, its result
' becomes the viewer's bitmap.
#Region "Using"

Imports System.Windows.Forms
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Transforms

#End Region

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

#Region "Fields"

	Private sourceBitmap As Bitmap
	Private resultBitmap As Bitmap
	Private WithEvents contrast As Dalrivex.GraphicsMill.Transforms.Contrast

#End Region

	<STAThread()> _
	Public Shared Sub Main()
		Application.Run(New MainForm())
	End Sub

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		sourceBitmap = new Bitmap()
		resultBitmap = new Bitmap()
		contrast = New Contrast()
		contrast.SynchronizationMode = SynchronizationMode.Synchronized
		AddHandler contrast.Progress, AddressOf contrast_Progress
		AddHandler contrast.Stopped, AddressOf contrast_Stopped
	End Sub

	Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
		OpenFileDialog1.Filter = Codecs.FormatManager.FilterStringForLoad
		If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
			' Aborting first keeps a running transform from reading sourceBitmap while it is being
			' reloaded.
			If Not contrast.Completed Then contrast.Abort()
			sourceBitmap.Load(OpenFileDialog1.FileName)
			LabelRadius.Enabled = True
			TrackBarValue.Enabled = True
			UpdatePreview(True)
		End If
	End Sub

	Private Sub TrackBarValue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarValue.ValueChanged
		UpdatePreview(False)
	End Sub

	Private Sub UpdatePreview(ByVal initial As Boolean)
		If Not contrast.Completed Then contrast.Abort()
		If (TrackBarValue.Value = 0) Or initial Then
			Dim tempBitmap As Bitmap = _bitmapViewer.Bitmap
			' The viewer gets its own clone, so disposing the old viewer bitmap never touches
			' sourceBitmap.
			_bitmapViewer.Bitmap = sourceBitmap.Clone()
			tempBitmap.Dispose()
		End If
		If TrackBarValue.Value <> 0 Then
			' The trackbar maps to a fraction, so a value of 50 gives an Amount of 0.5.
			contrast.Amount = TrackBarValue.Value / 100.0F
			contrast.ApplyTransform(sourceBitmap, resultBitmap)
		End If
	End Sub

	Private Sub contrast_Progress(ByVal sender As Object, ByVal e As Dalrivex.GraphicsMill.ProgressEventArgs)
		_progressBar.Minimum = 0
		_progressBar.Maximum = e.Maximum
		_progressBar.Value = e.Current
	End Sub

	Private Sub contrast_Stopped(ByVal sender As Object, ByVal e As Dalrivex.GraphicsMill.ErrorEventArgs)
		' On an error the viewer keeps its current image, but the progress bar is still reset.
		If e.Exception Is Nothing Then
			Dim tempBitmap As Bitmap = Me._bitmapViewer.Bitmap
			Me._bitmapViewer.Bitmap = resultBitmap
			tempBitmap.Dispose()
			' The viewer now owns the old result, so the next transform needs a fresh target
			' bitmap.
			resultBitmap = New Bitmap
		End If
		_progressBar.Value = 0
	End Sub
End Class
