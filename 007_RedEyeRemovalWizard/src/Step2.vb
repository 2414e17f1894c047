' Lets the user remove red eye by clicking inside a face rectangle held in the shared
' WizardContext. ActivateStep locks the rubberband, zooms and scrolls the viewer to that
' rectangle, gives its bounds to the manual-mode transform and subscribes to viewer clicks;
' DeactivateStep reverses the button changes and the subscription. Each accepted click runs
' RemoveRedEyeManually, which passes the click point and both trackbar settings to the transform
' and applies it to the viewer's bitmap. Undo and redo buttons walk the bitmap's history, and
' UpdateUI keeps their enabled state in step.
Imports System.Windows.Forms
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.WinControls
Imports Dalrivex.GraphicsMill.Transforms

Public Class Step2
    Inherits System.Windows.Forms.UserControl
    Implements IWizardStep

    ''' <summary>
    ''' Shared wizard state, set once in the constructor and required to be non-null.
    ''' </summary>
    Private _context As WizardContext

    Private _sensitivityTrackbar As TrackBarText
    Private _redChannelTrackbar As TrackBarText

    Public Sub New(ByVal context As WizardContext)
        Me.InitializeComponent()

        ' A missing context is rejected before InitializeStep runs, since every other member
        ' dereferences it.
        If IsNothing(context) Then
            Throw New ArgumentOutOfRangeException("context")
        End If

        _context = context

        Me.InitializeStep()
    End Sub

    ''' <summary>
    ''' Trackbars are built in code and placed in designer panels; both use 1 to 20, which
    ''' RemoveRedEyeManually maps onto 0.05 to 1.0.
    ''' </summary>
    Private Sub InitializeStep()
        _sensitivityTrackbar = New TrackBarText
        _redChannelTrackbar = New TrackBarText

        _sensitivityPanel.Controls.Add(_sensitivityTrackbar)
        _thresholdPanel.Controls.Add(_redChannelTrackbar)

        _sensitivityTrackbar.Text = "Sensitivity:"
        _sensitivityTrackbar.Minimum = 1
        _sensitivityTrackbar.Maximum = 20
        _sensitivityTrackbar.Value = 12
        _sensitivityTrackbar.Top = 0
        _sensitivityTrackbar.Left = 0

        _redChannelTrackbar.Text = "Red channel threshold:"
        _redChannelTrackbar.Minimum = 1
        _redChannelTrackbar.Maximum = 20
        _redChannelTrackbar.Value = 7
        _redChannelTrackbar.Top = 0
        _redChannelTrackbar.Left = 0
    End Sub

    Public Sub ActivateStep() Implements IWizardStep.ActivateStep
        ' Reverts the bitmap's most recent undoable change before manual edits begin.
        _context.BitmapViewer.Bitmap.Undo()

        _context.BitmapViewer.Rubberband = _context.RectangleRubberband
        ' Locking the selection keeps the face region set below matching the rectangle the user
        ' sees.
        _context.RectangleRubberband.ResizeMode = ResizeMode.None
        _context.RectangleRubberband.Movable = False

        ' Fits the whole rectangle in view: a 400x300 viewer and a 200x50 rectangle give zoomX 2
        ' and zoomY 6, so Min picks 2.
        Dim zoomX As Single = CSng(_context.BitmapViewer.Width) / CSng(_context.RectangleRubberband.Rectangle.Width)
        Dim zoomY As Single = CSng(_context.BitmapViewer.Height) / CSng(_context.RectangleRubberband.Rectangle.Height)

        _context.BitmapViewer.Zoom = Math.Min(zoomX, zoomY)
        ' Scrolling is in zoomed pixels, so a rectangle at (50,30) with zoom 2 scrolls to
        ' (100,60), putting its corner at the view's top-left.
        _context.BitmapViewer.ScrollingPosition = New System.Drawing.Point( _
            CInt(_context.RectangleRubberband.Rectangle.Location.X * _context.BitmapViewer.Zoom), _
            CInt(_context.RectangleRubberband.Rectangle.Location.Y * _context.BitmapViewer.Zoom))

        _context.ManualModeTransform.FaceRegion = New System.Drawing.RectangleF( _
            _context.RectangleRubberband.Rectangle.Left, _
            _context.RectangleRubberband.Rectangle.Top, _
            _context.RectangleRubberband.Rectangle.Width, _
            _context.RectangleRubberband.Rectangle.Height)
        ' Paired with the RemoveHandler in DeactivateStep so clicks edit the image only while this
        ' step is active.
        AddHandler _context.BitmapViewer.WorkspaceMouseDown, AddressOf Me.BitmapViewerClick

        ' As the last step it hides Back and relabels Next; DeactivateStep restores both.
        _context.WizardForm.BackButton.Visible = False
        _context.WizardForm.NextButton.Text = "Finish"

        Me.UpdateUI()
    End Sub

    Public Sub DeactivateStep() Implements IWizardStep.DeactivateStep
        _context.WizardForm.BackButton.Visible = True
        _context.WizardForm.NextButton.Text = "Next  >"

        _context.BitmapViewer.Cursor = Cursors.Arrow
        RemoveHandler _context.BitmapViewer.WorkspaceMouseDown, AddressOf Me.BitmapViewerClick
    End Sub

    Private Sub BitmapViewerClick(ByVal sender As Object, ByVal e As Dalrivex.GraphicsMill.WinControls.MouseEventArgs)
        ' Only left clicks inside the face rectangle reach the transform; all other clicks are
        ' ignored.
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            If Not _context.RectangleRubberband.Rectangle.Contains(Convert.ToInt32(e.X), Convert.ToInt32(e.Y)) Then
                Return
            End If

            Me.RemoveRedEyeManually(Convert.ToInt32(e.X), Convert.ToInt32(e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Each button is enabled only when the bitmap has history in that direction.
    ''' </summary>
    Private Sub UpdateUI()
        _undoButton.Enabled = _context.BitmapViewer.Bitmap.UndoStepCount > 0
        _redoButton.Enabled = _context.BitmapViewer.Bitmap.RedoStepCount > 0
    End Sub

    Private Sub RemoveRedEyeManually(ByVal x As Integer, ByVal y As Integer)
        ' The eye point is relative to the face region: a click at (120,80) with the rectangle at
        ' (100,50) gives (20,30).
        Me._context.ManualModeTransform.EyePoint = New System.Drawing.PointF( _
            x - Me._context.RectangleRubberband.Rectangle.Left, _
            y - Me._context.RectangleRubberband.Rectangle.Top)

        ' Trackbar value over 20, so the defaults give a threshold of 7/20 = 0.35 and a
        ' sensitivity of 12/20 = 0.6.
        Me._context.ManualModeTransform.RedChannelThreshold = _redChannelTrackbar.Value / 20.0F
        Me._context.ManualModeTransform.Sensitivity = _sensitivityTrackbar.Value / 20.0F

        Me._context.BitmapViewer.Cursor = Cursors.WaitCursor

        _context.WizardForm.ProgressBar.Visible = True

        ' The progress handler lives only for this call; the Finally removes it and restores the
        ' cursor and progress bar even if the transform throws, so handlers do not pile up across
        ' clicks.
        AddHandler _context.ManualModeTransform.Progress, AddressOf Me.OnProgress
        Try
            Me._context.ManualModeTransform.ApplyTransform(Me._context.BitmapViewer.Bitmap)
        Finally
            Me._context.BitmapViewer.Cursor = Cursors.Arrow
            _context.WizardForm.ProgressBar.Visible = False
            RemoveHandler _context.ManualModeTransform.Progress, AddressOf Me.OnProgress
        End Try

        ' Refreshes Undo and Redo, since applying the transform can change the bitmap's history.
        Me.UpdateUI()

    End Sub

    ''' <summary>
    ''' Mirrors the transform's progress on the form's bar; Maximum is set first so the new Value is
    ''' not checked against the old limit.
    ''' </summary>
    Private Sub OnProgress(ByVal sender As Object, ByVal e As ProgressEventArgs)
        Me._context.WizardForm.ProgressBar.Maximum = e.Maximum
        Me._context.WizardForm.ProgressBar.Value = e.Current
    End Sub

    ''' <summary>
    ''' Each history move is followed by UpdateUI so the buttons reflect the new step counts.
    ''' </summary>
    Private Sub _undoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _undoButton.Click
        Me._context.BitmapViewer.Bitmap.Undo()
        UpdateUI()
    End Sub

    Private Sub _redoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _redoButton.Click
        Me._context.BitmapViewer.Bitmap.Redo()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Sends the wizard back to its first step.
    ''' </summary>
    Private Sub _finishButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me._context.WizardForm.MoveToStep(0)
    End Sub

End Class
