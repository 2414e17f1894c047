' Implements the processing page of the wizard. On activation it runs the automatic red-eye
' transform inside the face rectangle chosen on the previous page, then zooms the viewer onto that
' rectangle. Zoom and scroll position are saved on activation and restored on deactivation, along
' with the button captions and the resize mode changed in between.
Option Explicit On
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.WinControls
Public Class Step1
    Inherits UserControl
    Implements IWizardStep

    Private _context As WizardContext
    Private _prevViewerPosition As Point
    Private _prevZoomValue As Single

    Public Sub New(ByVal context As WizardContext)
        MyBase.New()

        InitializeComponent()

        If IsNothing(context) Then
            Throw New ArgumentOutOfRangeException("context")
        End If
        _context = context
    End Sub

    ''' <summary>
    ''' Requires the rubberband attached by Step0, because its rectangle serves as both the face
    ''' region and the zoom target.
    ''' </summary>
    Public Sub ActivateStep() Implements IWizardStep.ActivateStep
        If (IsNothing(_context.BitmapViewer.Rubberband)) Then
            Throw New ApplicationException("Internal sample error. (1)")
        End If

        RemoveRedEyesAuto()

        _context.RectangleRubberband.ResizeMode = ResizeMode.None

        ' Saving current position/scrolling.
        _prevZoomValue = _context.BitmapViewer.Zoom
        _prevViewerPosition = _context.BitmapViewer.ScrollingPosition

        ' For example, a 400x300 viewer and a 200x200 rectangle give zoomX 2 and zoomY 1.5. The
        ' smaller value, 1.5, keeps the whole rectangle visible, and the scroll position becomes
        ' the rectangle's corner times 1.5.
        Dim zoomX As Single = CSng(_context.BitmapViewer.Width) / CSng(_context.RectangleRubberband.Rectangle.Width)
        Dim zoomY As Single = CSng(_context.BitmapViewer.Height) / CSng(_context.RectangleRubberband.Rectangle.Height)

        ' Taking the largest scale.
        _context.BitmapViewer.Zoom = Math.Min(zoomX, zoomY)
        ' Setting new scrolling position.
        _context.BitmapViewer.ScrollingPosition = New Point(CInt(_context.RectangleRubberband.Rectangle.Location.X _
            * _context.BitmapViewer.Zoom), CInt(_context.RectangleRubberband.Rectangle.Location.Y * _context.BitmapViewer.Zoom))

        _context.WizardForm.BackButton.Text = "Yes"
        _context.WizardForm.NextButton.Text = "No"

        _context.BitmapViewer.Rubberband = Nothing
    End Sub

    Public Sub DeactivateStep() Implements IWizardStep.DeactivateStep
        ' Restoring zoom and position.
        _context.BitmapViewer.Zoom = _prevZoomValue
        _context.BitmapViewer.ScrollingPosition = _prevViewerPosition

        _context.SaveEnabled = True

        _context.WizardForm.BackButton.Text = "<  Back"
        _context.WizardForm.NextButton.Text = "Next  >"
        _context.RectangleRubberband.ResizeMode = ResizeMode.Proportional
    End Sub

    Private Sub RemoveRedEyesAuto()
        ' Sync mode makes ApplyTransform return only after the bitmap has changed, so the zoom
        ' that follows shows the processed image.
        _context.AutoModeTransform.SynchronizationMode = SynchronizationMode.Sync
        AddHandler _context.AutoModeTransform.Progress, AddressOf OnProgress

        ' Clearing the history before applying leaves the red-eye transform as the latest undoable
        ' entry.
        _context.BitmapViewer.Bitmap.UndoRedoEnabled = True
        _context.BitmapViewer.Bitmap.ClearHistory()

        _context.WizardForm.ProgressBar.Visible = True

        Try

            _context.AutoModeTransform.FaceRegion = New RectangleF(_context.RectangleRubberband.Rectangle.Left, _
                _context.RectangleRubberband.Rectangle.Top, _context.RectangleRubberband.Rectangle.Width, _
                _context.RectangleRubberband.Rectangle.Height)
            _context.AutoModeTransform.ApplyTransform(_context.BitmapViewer.Bitmap)
        Finally
            ' The handler is removed in Finally so that a failed transform does not leave it
            ' attached, which would make a later activation add it a second time.
            RemoveHandler _context.AutoModeTransform.Progress, AddressOf OnProgress
            _context.WizardForm.ProgressBar.Visible = False
        End Try

    End Sub

    Private Sub OnProgress(ByVal sender As Object, ByVal e As ProgressEventArgs)
        ' Maximum is set before Value so the new value is not rejected as out of range.
        _context.WizardForm.ProgressBar.Maximum = e.Maximum
        _context.WizardForm.ProgressBar.Value = e.Current
    End Sub

End Class
