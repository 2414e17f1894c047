' Builds a wave-distortion transform from the user's settings on a property page, and supplies the
' page's title and bitmap to the host through ITransformPropertyPage. The Transform property reads
' the current radio buttons, track bars and checkbox each time it is called and returns a new
' Wave. Four ValueChanged handlers keep each start phase below its wave length, but only while the
' user is moving the track bar. The Paint handlers draw a small sketch of each wave shape into its
' picture box.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Transforms


Partial Public Class WavePropertyPage
    Implements ITransformPropertyPage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private WithEvents _bitmap As Dalrivex.GraphicsMill.Bitmap
    ''' <summary>
    ''' The getter and setter pass the same reference through _bitmap, and Transform does not read
    ''' it.
    ''' </summary>
    Public Property Bitmap() As Dalrivex.GraphicsMill.Bitmap Implements ITransformPropertyPage.Bitmap
        Get
            Return Me._bitmap
        End Get
        Set(ByVal Value As Dalrivex.GraphicsMill.Bitmap)
            Me._bitmap = Value
        End Set
    End Property

    ''' <summary>
    ''' A new Wave is built on every read, so a transform returned earlier keeps the values the
    ''' controls had at that time.
    ''' </summary>
    ReadOnly Property Transform() As BitmapTransform Implements ITransformPropertyPage.Transform
        Get
            ' The buttons are checked in this order, and Sine is the fallback when none of the
            ' other four is checked.
            Dim selectedWaveType As WaveType
            If Me.RadioButtonLeftSaw.Checked Then
                selectedWaveType = WaveType.LeftSaw
            ElseIf Me.RadioButtonRightSaw.Checked Then
                selectedWaveType = WaveType.RightSaw
            ElseIf Me.RadioButtonSquare.Checked Then
                selectedWaveType = WaveType.Square
            ElseIf Me.RadioButtonTriangle.Checked Then
                selectedWaveType = WaveType.Triangle
            Else
                selectedWaveType = WaveType.Sine
            End If

            ' Low maps to NearestNeighbor and High maps to Bicubic, while any other state,
            ' including no button checked, gives Bilinear.
            Dim selectedInterpolationMode As InterpolationMode
            If Me.RadioButtonLow.Checked Then
                selectedInterpolationMode = InterpolationMode.NearestNeighbor
            ElseIf Me.RadioButtonHigh.Checked Then
                selectedInterpolationMode = InterpolationMode.Bicubic
            Else
                selectedInterpolationMode = InterpolationMode.Bilinear
            End If

            ' The track bar values are passed as they are, horizontal amplitude, wave length and
            ' phase first and then the vertical three, followed by the wave type, a fixed white
            ' colour, the interpolation mode and the enlarge-to-fit flag.
            Return New Wave(Me.TrackBarTextHorizontalAmplitude.Value, _
                            Me.TrackBarTextHorizontalWaveLength.Value, _
                            Me.TrackBarTextHorizontalStartPhase.Value, _
                            Me.TrackBarTextVerticalAmplitude.Value, _
                            Me.TrackBarTextVerticalWaveLength.Value, _
                            Me.TrackBarTextVerticalStartPhase.Value, _
                            selectedWaveType, _
                            RgbColor.White, _
                            selectedInterpolationMode, _
                            Me.CheckBoxEnlargeToFit.Checked)
        End Get

    End Property

    ReadOnly Property Title() As String Implements Main.ITransformPropertyPage.Title
        Get
            Return "Wave"
        End Get
    End Property

    ''' <summary>
    ''' Clamping runs only when this track bar has focus, so value changes made from code do not
    ''' trigger it. For example, if the length drops from 50 to 30 while the phase is 40, the phase
    ''' becomes 29.
    ''' </summary>
    Private Sub TrackBarTextHorizontalWaveLength_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarTextHorizontalWaveLength.ValueChanged
        If TrackBarTextHorizontalWaveLength.Focused Then
            If TrackBarTextHorizontalStartPhase.Value >= TrackBarTextHorizontalWaveLength.Value Then
                TrackBarTextHorizontalStartPhase.Value = TrackBarTextHorizontalWaveLength.Value - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting the phase here raises this event again, but on that second pass the phase is below
    ''' the length, so it stops. For example, with length 30 a phase of 30 becomes 29.
    ''' </summary>
    Private Sub TrackBarTextHorizontalStartPhase_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarTextHorizontalStartPhase.ValueChanged
        If TrackBarTextHorizontalStartPhase.Focused Then
            If TrackBarTextHorizontalStartPhase.Value >= TrackBarTextHorizontalWaveLength.Value Then
                TrackBarTextHorizontalStartPhase.Value = TrackBarTextHorizontalWaveLength.Value - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is the vertical counterpart of the horizontal wave length rule, applying the same focus
    ''' check and the same limit of length minus one.
    ''' </summary>
    Private Sub TrackBarTextVerticalWaveLength_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarTextVerticalWaveLength.ValueChanged
        If TrackBarTextVerticalWaveLength.Focused Then
            If TrackBarTextVerticalStartPhase.Value >= TrackBarTextVerticalWaveLength.Value Then
                TrackBarTextVerticalStartPhase.Value = TrackBarTextVerticalWaveLength.Value - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' This is the vertical counterpart of the horizontal start phase rule.
    ''' </summary>
    Private Sub TrackBarTextVerticalStartPhase_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarTextVerticalStartPhase.ValueChanged
        If TrackBarTextVerticalStartPhase.Focused Then
            If TrackBarTextVerticalStartPhase.Value >= TrackBarTextVerticalWaveLength.Value Then
                TrackBarTextVerticalStartPhase.Value = TrackBarTextVerticalWaveLength.Value - 1
            End If
        End If
    End Sub


    ''' <summary>
    ''' The icons use y from 5 at the top to 19 at the bottom. This left saw draws two 20-pixel
    ''' teeth, each a vertical rise followed by a diagonal fall.
    ''' </summary>
    Private Sub PictureBoxLeftSaw_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxLeftSaw.Paint
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 2F)
        Dim points() As System.Drawing.Point = _
            New System.Drawing.Point() {
                New System.Drawing.Point(1, 19),
                New System.Drawing.Point(1, 5),
                New System.Drawing.Point(21, 19),
                New System.Drawing.Point(21, 5),
                New System.Drawing.Point(41, 19)}

        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawLines(pen, points)
        ' The pen is created on every paint, so it is released here rather than kept.
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' This right saw draws diagonal rises followed by vertical drops, which is the mirror of the
    ''' left saw.
    ''' </summary>
    Private Sub PictureBoxRightSaw_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxRightSaw.Paint
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 2F)
        Dim points() As System.Drawing.Point = _
            New System.Drawing.Point() {
                New System.Drawing.Point(1, 19),
                New System.Drawing.Point(21, 5),
                New System.Drawing.Point(21, 19),
                New System.Drawing.Point(41, 5),
                New System.Drawing.Point(41, 19)}

        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawLines(pen, points)
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' The points run midline, trough, midline, crest, midline, giving one period over 40 pixels.
    ''' DrawCurve fits a cardinal spline with tension 0.6 through them to round the corners.
    ''' </summary>
    Private Sub PictureBoxSine_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxSine.Paint
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 2F)
        Dim points() As System.Drawing.Point = _
            New System.Drawing.Point() {
                New System.Drawing.Point(1, 12),
                New System.Drawing.Point(11, 19),
                New System.Drawing.Point(21, 12),
                New System.Drawing.Point(31, 5),
                New System.Drawing.Point(41, 12)}

        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawCurve(pen, points, 0.6F)
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' Six points trace two half-periods of a square wave, top then bottom, with vertical edges at
    ''' x = 1, 21 and 41.
    ''' </summary>
    Private Sub PictureBoxSquare_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxSquare.Paint
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 2F)
        Dim points() As System.Drawing.Point = _
            New System.Drawing.Point() {
                New System.Drawing.Point(1, 19),
                New System.Drawing.Point(1, 5),
                New System.Drawing.Point(21, 5),
                New System.Drawing.Point(21, 19),
                New System.Drawing.Point(41, 19),
                New System.Drawing.Point(41, 5)}

        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawLines(pen, points)
        pen.Dispose()
    End Sub

    ''' <summary>
    ''' This triangle spans y 7 to 17, a shorter height than the other icons, and peaks every 20
    ''' pixels.
    ''' </summary>
    Private Sub PictureBoxTriangle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxTriangle.Paint
        Dim pen As New System.Drawing.Pen(System.Drawing.Color.Black, 2F)
        Dim points() As System.Drawing.Point = _
            New System.Drawing.Point() {
                New System.Drawing.Point(1, 17),
                New System.Drawing.Point(11, 7),
                New System.Drawing.Point(21, 17),
                New System.Drawing.Point(31, 7),
                New System.Drawing.Point(41, 17)}

        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.DrawLines(pen, points)
        pen.Dispose()
    End Sub

End Class
