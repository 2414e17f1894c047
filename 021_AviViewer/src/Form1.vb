' Main window of a viewer that opens an AVI file through the imaging library's AviReader, shows
' one decoded frame at a time, and lets the user seek, save the shown frame or export audio. One
' reader field holds the open file, and Nothing means no file is open. Opening runs
' UpdateTrackBar, UpdateFileInfo, SwitchAviFrame and UpdateControlsEnabledState in that order.
' Closing disposes the reader and the shown bitmap, then resets the same controls. The trackbar
' value is the current frame index, and seeking goes through SwitchAviFrame, which syncs the
' trackbar, the index box and the time label before decoding.
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.Transforms

Public Class Form1

    Public Sub New()
        MyBase.New()

        'Test for expired evaluation period
        If _
            Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation. _
                LicenseKeyIsExpired Or Dalrivex.GraphicsMill.Licensing. _
                AviProcessorLicenseInformationProvider.AviReaderLicenseInformation.LicenseKeyIsExpired Then
            ' Reached when either the bitmap license or the AVI reader license reports expiry;
            ' both properties are read because Or does not short-circuit.
            MessageBox.Show( _
                "Evaluation time period has expired. Please, purchase full version of the product at http://www.dalrivex.com", _
                "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Environment.Exit ends the process at once with exit code 1, so InitializeComponent
            ' and InitializeSample never run.
            Environment.Exit(1)
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitializeSample()

    End Sub

#Region "Program entry"

    ''' <summary>
    ''' Entry point: runs the message loop on a new Form1 until that window closes.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

#End Region

#Region "Setting up sample"
    ''' <summary>
    ''' Reader for the open file; IsAviOpened tests it, and CloseAviFile disposes it and sets it
    ''' back to Nothing.
    ''' </summary>
    Private _aviReader As AviReader

    Private Sub InitializeSample()
        Me.OpenFileDialog1.Filter = "AVI file|*.avi"
        Me.SaveFileDialog1.Filter = FormatManager.FilterStringForSave
        Me.SaveFileDialog1.FilterIndex = 7
        ' Must exist before any ClearTimeLabels call, which CloseAviFile and UpdateTrackBar both
        ' make.
        _timeLabels = New ArrayList(10)

        Me.UpdateControlsEnabledState()
    End Sub
#End Region

#Region "AVI handling"
    Private Function IsAviOpened() As Boolean
        Return Not IsNothing(_aviReader)
    End Function

    Private Sub OpenAviFile()
        ' Cancelling the dialog keeps the current file; otherwise the current file is closed
        ' before the new one is tried, so a failed open leaves no file open.
        If Me.OpenFileDialog1.ShowDialog <> DialogResult.OK Then Return
        If Me.IsAviOpened Then
            CloseAviFile()
        End If
        Try
            _aviReader = New AviReader(Me.OpenFileDialog1.FileName)
        Catch ex As Exception
            MessageBox.Show("Internal sample error. Cannot open specified file.")
            CloseAviFile()
            Return
        End Try
        ' The trackbar range has to be set before SwitchAviFrame assigns Value, because
        ' TrackBar.Value throws for a value outside Minimum..Maximum.
        Me.UpdateTrackBar()
        Me.UpdateFileInfo()
        Me.SwitchAviFrame(0)
        Me.UpdateControlsEnabledState()
    End Sub

    Private Sub SwitchAviFrame(ByVal index As Integer)
        If Not IsAviOpened() Then Return
        ' Rejects anything outside 0..FrameCount-1, which matters for numbers typed into the index
        ' box.
        If index < 0 Or index >= _aviReader.FrameCount Then
            MessageBox.Show("Incorrect index value. Cannot open specified frame.")
            Return
        End If
        ' Assigning a different value raises ValueChanged, whose handler calls this method again
        ' with the same index.
        _trackBar.Value = index
        currentFrameTextBox.Text = index.ToString
        currentTimeLabel.Text = FrameIndexToTimeString(index)
        ShowAviFrame(index)
    End Sub

    Private Sub ShowAviFrame(ByVal index As Integer)
        If Not IsAviOpened() Then
            Throw New ApplicationException("Internal sample error.")
        End If
        If index >= _aviReader.FrameCount Then
            MessageBox.Show("Internal sample error. Incorrect frame index has been specified.")
            Return
        End If
        Try
            Dim frame As IFrame = Me._aviReader.LoadFrame(index)
            Dim bitmap As New Dalrivex.GraphicsMill.Bitmap
            frame.GetBitmap(bitmap)
            ' The previous bitmap is disposed before the new one replaces it in the viewer.
            If Not IsNothing(Me._bitmapViewer.Bitmap) Then
                Me._bitmapViewer.Bitmap.Dispose()
            End If
            ' A frame that is neither 32bpp ARGB nor premultiplied ARGB is converted in place to
            ' ARGB, so the viewer gets one of those two formats.
            If bitmap.PixelFormat <> Dalrivex.GraphicsMill.PixelFormat.Format32bppArgb And bitmap.PixelFormat <> Dalrivex.GraphicsMill.PixelFormat.Format32bppPargb Then
                bitmap.ColorManagement.Convert(Dalrivex.GraphicsMill.PixelFormat.Format32bppArgb)
            End If
            Me._bitmapViewer.Bitmap = bitmap
        Catch ex As Exception
            ' Decode errors are shown as a message instead of propagating to the caller.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub SaveFrame(ByVal frameImage As Dalrivex.GraphicsMill.Bitmap)
        If Not IsAviOpened() Then
            Throw New ApplicationException("Internal sample error.")
        End If
        If Me.SaveFileDialog1.ShowDialog <> DialogResult.OK Then Return
        ' Writes the bitmap currently held by the viewer to the chosen path.
        Me._bitmapViewer.Bitmap.Save(Me.SaveFileDialog1.FileName)
    End Sub

    Private Sub CloseAviFile()
        If Not IsNothing(_aviReader) Then _aviReader.Dispose()
        ' The reader is cleared before the trackbar is reset, so the ValueChanged handler's
        ' SwitchAviFrame returns at its IsAviOpened check instead of decoding.
        _aviReader = Nothing
        If Not IsNothing(_bitmapViewer.Bitmap) Then _bitmapViewer.Bitmap.Dispose()
        _bitmapViewer.Bitmap = Nothing
        _trackBar.Value = 0
        ClearTimeLabels()
        Me.UpdateFileInfo()
        Me.UpdateControlsEnabledState()
    End Sub

    Private Sub UpdateControlsEnabledState()
        Me.CloseFileMenuItem.Enabled = IsAviOpened()
        Me.SaveFrameMenuItem.Enabled = IsAviOpened()
        Me._trackBar.Enabled = IsAviOpened()
        Me.prev10SecButton.Enabled = IsAviOpened()
        Me.next10SecButton.Enabled = IsAviOpened()
        Me.prevFrameButton.Enabled = IsAviOpened()
        Me.nextFrameButton.Enabled = IsAviOpened()
        Me.goButton.Enabled = IsAviOpened()
        ' AndAlso keeps AudioManager from being read while no reader is open; export is enabled
        ' only when at least one audio stream exists.
        If IsAviOpened() AndAlso _
                _aviReader.AudioManager.AudioStreamCount > 0 Then
            Me.ExportAudioMenuItem.Enabled = True
        Else
            Me.ExportAudioMenuItem.Enabled = False
        End If
    End Sub

    Private Sub UpdateFileInfo()
        If IsNothing(_aviReader) Then
            durationLabel.Text = ""
            frameCountLabel.Text = ""
            videoCodecLabel.Text = ""
            frameSizeLabel.Text = ""
            audioTrackCountLabel.Text = ""
        Else
            ' Uses FrameCount, one past the last index, as the end time, shown beside the reader's
            ' own Duration value.
            durationLabel.Text = String.Format("{0} ({1})", FrameIndexToTimeString(_aviReader.FrameCount), _
                _aviReader.Duration)
            frameCountLabel.Text = _aviReader.FrameCount.ToString
            ' Prints the handler as 0x plus eight lowercase hex digits, for example 255 gives
            ' 0x000000ff.
            videoCodecLabel.Text = String.Format("0x{0:x8}", _aviReader.CompressorHandler)
            frameSizeLabel.Text = String.Format("{0}x{1}", _aviReader.Width, _aviReader.Height)
            audioTrackCountLabel.Text = _aviReader.AudioManager.AudioStreamCount.ToString
        End If
    End Sub

    Private _timeLabels As ArrayList

    Private Sub UpdateTrackBar()
        If Not IsAviOpened() Then Return
        ' Also resets Value to 0, so every resize and every open rebuilds the labels and returns
        ' to the first frame.
        _trackBar.SetRange(0, _aviReader.FrameCount - 1)
        _trackBar.Value = 0
        ClearTimeLabels()
        Dim tickStep As Single
        Dim label As Label
        Dim labelCount As Integer
        Dim i As Integer
        Dim labelOffset As Integer = 10

        Dim labelWidth As Single = 35
        Dim labelSpace As Integer = labelWidth * 3

        Dim borderOffset As Integer = 14

        Dim trackBarWidth As Integer = _trackBar.Width - borderOffset * 2
        ' Frames per pixel: 1000 frames on a 600-pixel trackbar gives 572 usable pixels and a
        ' tickStep of about 1.748, so ticks fall about 61 frames apart.
        tickStep = _aviReader.FrameCount / trackBarWidth
        _trackBar.TickFrequency = Math.Max(1, tickStep * labelWidth)

        ' With the same 572 pixels and a 105-pixel spacing, 572 / 105 ≈ 5.45 rounds to 5 evenly
        ' spaced labels.
        labelCount = trackBarWidth / labelSpace

        For i = 0 To labelCount - 1
            label = New Label
            label.Top = _trackBar.Bottom + 30
            label.Left = _trackBar.Left + borderOffset + i * labelSpace - labelOffset
            label.Width = 50
            label.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            ' The label at pixel offset i * 105 shows the time of the frame found at that pixel,
            ' which is tickStep * i * 105.
            label.Text = FrameIndexToTimeString(tickStep * i * labelSpace)
            _timeLabels.Add(label)
            Me.Controls.Add(label)
            label.BringToFront()
        Next

        'last label
        label = New Label
        ' An extra label is pinned to the right end and shows the time of the last frame.
        label.Top = _trackBar.Bottom + 30
        label.Left = _trackBar.Right - borderOffset - labelOffset
        label.Width = 50
        label.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        label.Text = FrameIndexToTimeString(_aviReader.FrameCount - 1)
        _timeLabels.Add(label)
        Me.Controls.Add(label)
        label.BringToFront()

    End Sub

    Private Function FrameIndexToTimeString(ByVal index As Integer) As String
        ' Frame index divided by frame rate, rounded to whole seconds; for example 3725 seconds
        ' splits into 1 hour, 2 minutes and 5 seconds, which formats as 01:02:05.
        Dim totalSeconds As Integer = index / _aviReader.FramesPerSecond
        Dim hours As Integer = Math.Floor(totalSeconds / 3600)
        totalSeconds -= hours * 3600
        Dim minutes As Integer = Math.Floor(totalSeconds / 60)
        totalSeconds -= minutes * 60
        Return String.Format("{0:d2}:{1:d2}:{2:d2}", hours, minutes, totalSeconds)
    End Function

    Private Sub ExportAudioTrack()
        If Not IsAviOpened() Then
            Throw New ApplicationException("Internal sample error.")
        End If

        ' The dialog gets this form's reader; the form keeps ownership of it and disposes only the
        ' dialog after the dialog closes.
        Dim audioForm As New ExportAudio(Me._aviReader)
        audioForm.ShowDialog()
        audioForm.Dispose()

        Return
    End Sub

    Private Sub ClearTimeLabels()
        Dim label As Label
        ' Removes each generated label from the form, then empties the list so a rebuild starts
        ' from nothing.
        For Each label In _timeLabels
            Me.Controls.Remove(label)
        Next
        _timeLabels.Clear()
    End Sub

    Private Sub SeekAviByTime(ByVal timeShift As Integer)
        Dim curTime As Single
        ' At 25 fps a trackbar value of 100 is 4 seconds, and a shift of +10 gives 14 seconds,
        ' which maps back to frame 350.
        curTime = _trackBar.Value / _aviReader.FramesPerSecond
        curTime += timeShift
        ' Clamps the time between 0 and Duration / 100; the frame index is then also capped at the
        ' last frame.
        curTime = Math.Min(curTime, _aviReader.Duration / 100)
        curTime = Math.Max(curTime, 0)
        SwitchAviFrame( _
            Math.Min(CInt(curTime * _aviReader.FramesPerSecond), _aviReader.FrameCount - 1))
    End Sub

    Private Sub SeekAviByFrame(ByVal frameShift As Integer)
        Dim nextIndex As Integer
        nextIndex = _trackBar.Value
        nextIndex += frameShift
        ' Clamps the shifted index into 0..FrameCount-1 before switching.
        nextIndex = Math.Min(nextIndex, _aviReader.FrameCount - 1)
        nextIndex = Math.Max(nextIndex, 0)
        SwitchAviFrame(nextIndex)
    End Sub

#End Region

#Region "Gui events handling"
    Private Sub _trackBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _trackBar.ValueChanged
        ' Fires for user drags and for programmatic assignments, including the ones SwitchAviFrame
        ' and CloseAviFile make.
        Me.SwitchAviFrame(Me._trackBar.Value)
    End Sub

    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' The time labels are positioned from the trackbar width, so they are rebuilt whenever the
        ' form size changes.
        UpdateTrackBar()
    End Sub

    Private Sub OpenFileMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileMenuItem.Click
        Me.OpenAviFile()
    End Sub

    Private Sub CloseFileMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseFileMenuItem.Click
        Me.CloseAviFile()
    End Sub

    Private Sub SaveFrameMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFrameMenuItem.Click
        SaveFrame(Me._bitmapViewer.Bitmap)
    End Sub

    Private Sub ExportAudioMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportAudioMenuItem.Click
        ExportAudioTrack()
    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitMenuItem.Click
        Me.Close()
    End Sub

    Private Sub AbouMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbouMenuItem.Click
        Dim aboutForm As New AboutForm
        ' Shown modelessly, so Show returns at once.
        aboutForm.Show()
    End Sub

    Private Sub goButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles goButton.Click
        Dim newIndex As Integer
        Try
            ' Parse fails on non-numeric or overflowing text; the range check is left to
            ' SwitchAviFrame.
            newIndex = Integer.Parse(currentFrameTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Cannot parse entered index value.")
            Return
        End Try
        SwitchAviFrame(newIndex)
    End Sub

    Private Sub prev10SecButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prev10SecButton.Click
        SeekAviByTime(-10)
    End Sub

    Private Sub prevFrameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prevFrameButton.Click
        SeekAviByTime(-1)
    End Sub

    Private Sub nextFrameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nextFrameButton.Click
        SeekAviByTime(1)
    End Sub

    Private Sub next10SecButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles next10SecButton.Click
        SeekAviByTime(10)
    End Sub

#End Region

End Class
