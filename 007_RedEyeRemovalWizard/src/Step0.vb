' Implements the first wizard page, where the user opens an image, can save the processed result,
' and gets a square selection placed over the picture. LoadFile either puts the new bitmap in the
' shared viewer or resets the viewer to an empty bitmap and disables the wizard's Next button.
' UpdateUI then enables saving from the shared SaveEnabled flag and re-creates the rubberband
' selection that the next page uses as its face region. All state lives in the WizardContext given
' to the constructor.
Option Explicit On
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.WinControls
Imports System.IO

Public Class Step0
    Inherits UserControl
    Implements IWizardStep

    Private _context As WizardContext

    ''' <summary>
    ''' Rejects a missing context before any handler can use it; the dialogs are configured only
    ''' after InitializeComponent has created them.
    ''' </summary>
    Public Sub New(ByVal context As WizardContext)
        MyBase.New()
        InitializeComponent()

        If IsNothing(context) Then
            Throw New ArgumentOutOfRangeException("context")
        End If
        _context = context

        InitializeStep()
    End Sub

    Private Sub InitializeStep()
        _openFileDialog.Filter = FormatManager.FilterStringForLoad
        _saveFileDialog.Filter = FormatManager.FilterStringForSave
        _saveFileDialog.FilterIndex = 7
    End Sub

    ''' <summary>
    ''' Next is enabled only when the viewer holds a bitmap that is not empty, so the user cannot
    ''' move on after a failed load.
    ''' </summary>
    Public Sub ActivateStep() Implements IWizardStep.ActivateStep
        UpdateUI()

        ' Redraw a bitmap.
        _context.BitmapViewer.ZoomMode = ZoomMode.BestFit
        _context.BitmapViewer.ZoomMode = ZoomMode.None

        _context.WizardForm.BackButton.Visible = False
        _context.WizardForm.NextButton.Enabled = Not (IsNothing(_context.BitmapViewer.Bitmap) OrElse _
            _context.BitmapViewer.Bitmap.IsEmpty)

    End Sub

    Public Sub DeactivateStep() Implements IWizardStep.DeactivateStep
        _context.WizardForm.BackButton.Visible = True
    End Sub

    ''' <summary>
    ''' Each failure path puts a new empty Bitmap in the viewer before disposing the old one, so the
    ''' viewer never refers to a disposed bitmap. It then hides the guidance labels and the pattern
    ''' image.
    ''' </summary>
    Private Sub LoadFile()
        If (_openFileDialog.ShowDialog() <> DialogResult.OK) Then Exit Sub
        Try
            Dim bitmap As Bitmap = New Bitmap(_openFileDialog.FileName)
            ' A pixel format that the auto transform cannot process is rejected here, and the
            ' bitmap just loaded is disposed because nothing else holds it.
            If Not _context.AutoModeTransform.IsPixelFormatSupported(bitmap.PixelFormat) Then
                Dim oldBitmap As Bitmap = _context.BitmapViewer.Bitmap
                _context.BitmapViewer.Bitmap = New Bitmap()
                If Not (IsNothing(oldBitmap)) Then oldBitmap.Dispose()
                _step2Label.Visible = False
                _step3Label.Visible = False
                _patternPictureBox.Visible = False
                _context.WizardForm.NextButton.Enabled = False

                MessageBox.Show("Cannot load specified file. Pixel Format is not supported.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bitmap.Dispose()
            Else
                _context.BitmapViewer.Bitmap = bitmap
                _context.BitmapViewer.ZoomMode = ZoomMode.BestFit
                _context.BitmapViewer.ZoomMode = ZoomMode.None
                _context.BitmapViewer.ScrollingPosition = Point.Empty
                ' A newly loaded picture has not been processed, so saving stays off until Step1
                ' sets SaveEnabled to True again on deactivation.
                _context.SaveEnabled = False
                _step2Label.Visible = True
                _step3Label.Visible = True
                _patternPictureBox.Visible = True
                _context.WizardForm.NextButton.Enabled = True
                UpdateUI()
            End If
        Catch e As Exception
            Dim oldBitmap As Bitmap = _context.BitmapViewer.Bitmap
            _context.BitmapViewer.Bitmap = New Bitmap()
            If Not (IsNothing(oldBitmap)) Then oldBitmap.Dispose()
            _step2Label.Visible = False
            _step3Label.Visible = False
            _patternPictureBox.Visible = False
            _context.WizardForm.NextButton.Enabled = False

            MessageBox.Show(String.Format("Cannot load specified file. ({0})", e.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        
    End Sub

    Private Sub SaveFile()
        If (_saveFileDialog.ShowDialog() <> DialogResult.OK) Then Exit Sub
        Try
            _context.BitmapViewer.Bitmap.Save(_saveFileDialog.FileName)
        Catch e As Exception
            MessageBox.Show(String.Format("Error occurred during save ({0}).", e.Message))
        End Try
    End Sub

    Private Sub UpdateUI()
        _saveButton.Enabled = _context.SaveEnabled AndAlso _
            Not IsNothing(_context.BitmapViewer.Bitmap)

        AddRectangleRubberband()
    End Sub

    ''' <summary>
    ''' Reads the size of the viewer's bitmap, so the viewer must hold a bitmap when this runs.
    ''' Setting Rubberband to Nothing first detaches the shared rubberband so that it is attached
    ''' again from scratch.
    ''' </summary>
    Private Sub AddRectangleRubberband()
        _context.BitmapViewer.Rubberband = Nothing
        _context.BitmapViewer.Rubberband = _context.RectangleRubberband

        ' The side is a fifth of the width, capped at the height and at least 1. For example, a
        ' 1000x600 bitmap gives a side of 200, and the square lands at (400,120): centred
        ' horizontally, with its top a fifth of the way down.
        Dim recSize As Integer = CInt(Math.Max(1, _
            Math.Min(_context.BitmapViewer.Bitmap.Width / 5, _
            _context.BitmapViewer.Bitmap.Height)))
        Dim recLocation As Point = New Point(CInt(_context.BitmapViewer.Bitmap.Width / 2), _
                        CInt(_context.BitmapViewer.Bitmap.Height / 5))
        recLocation.X = recLocation.X - CInt(recSize / 2)

        _context.RectangleRubberband.Rectangle = New Rectangle(recLocation, New Size(recSize, recSize))
        _context.RectangleRubberband.Movable = True
        _context.RectangleRubberband.ResizeMode = ResizeMode.Proportional
    End Sub

    Private Sub _loadButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _loadButton.Click
        LoadFile()
    End Sub

    Private Sub _saveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _saveButton.Click
        SaveFile()
    End Sub
End Class
