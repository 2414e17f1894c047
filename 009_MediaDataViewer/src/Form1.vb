' Provides a Windows Forms viewer that opens a media file with one of several frame readers, shows
' a chosen frame as a bitmap, and lists the file's properties and metadata. OpenReader closes any
' earlier reader and then refreshes the info labels, the track bar range, frame 0 and the metadata
' lists, in that order. CloseReader resets the same state. The track bar, seek buttons and index
' box all end in SwitchFrame, which checks the index against the reader, records it in
' _currentFrameIndex and hands it to ShowFrame for decoding. Readers that cannot seek are walked
' forward through their frame enumerator, so they accept only a restart or a one-step forward
' move. A separate menu command runs the indexer from a chosen source file into a different
' destination file and reports progress through a dialog.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports System.IO
Imports System.Windows.Forms

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The open reader, or Nothing when no file is open. IsOpened and the properties below test
	''' this field, and CloseReader disposes it before clearing it.
	''' </summary>
	Private _reader As FormatReader
	''' <summary>
	''' Reader choice from the Codecs menu: 0 lets the format manager pick, and 1 to 3 force
	''' QTReader, WMReader or DSReader. It defaults to 0 and is read only when a file is opened, so
	''' a change affects the next open, not the current file.
	''' </summary>
	Private _codecType As Integer
	''' <summary>
	''' Time labels created under the track bar, kept here so ClearTimeLabels can remove them from
	''' Me.Controls before each rebuild.
	''' </summary>
	Private _timeLabels As ArrayList = New ArrayList
	''' <summary>
	''' Created once and shown modally from the About menu each time.
	''' </summary>
	Private _aboutForm As About = New About
	''' <summary>
	''' Index last passed to ShowFrame. SeekByFrame steps from it, and the forward-only path for
	''' non-seekable readers compares against it.
	''' </summary>
	Private _currentFrameIndex As Integer
	'Set up of AsfIndexer
	Private WithEvents _asfIndexer As AsfIndexer
	''' <summary>
	''' Created once, shown non-modally while indexing runs, then hidden again.
	''' </summary>
	Private _indexingDialog As IndexingDialog = New IndexingDialog

	Public Shared Sub Main()
		' Runs the form's default instance as the main window.
		Application.Run(My.Forms.Form1)
	End Sub

	' Constructor
	Public Sub New()
		' If either license check reports an expired key, a message is shown and the process exits
		' with code 1 before any control is created.
		If Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired _
			Or Dalrivex.GraphicsMill.Licensing.MediaProcessorLicenseInformationProvider.QTReaderLicenseInformation.LicenseKeyIsExpired Then

			MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.vendor.example", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Environment.Exit(1)
		End If

		InitializeComponent()
		' Assigning the WithEvents field after InitializeComponent wires OnIndexingProgress to its
		' Progress event.
		_asfIndexer = New AsfIndexer
	End Sub

    Private Sub _openMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _openMenuItem.Click
        If _openFileDialog.ShowDialog() = DialogResult.OK Then
            OpenReader(_openFileDialog.FileName)
        End If
    End Sub

    Private Sub _closeMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _closeMenuItem.Click
        CloseReader()
    End Sub

    Private Sub _autoMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _autoMenuItem.Click
        ' Menu positions map to codec numbers 0 auto, 1 QTReader, 2 WMReader and 3 DSReader,
        ' matching the Select Case in OpenReader.
        UpdateCodecsMenu(0)
    End Sub

    Private Sub _qtMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _qtMenuItem.Click
        UpdateCodecsMenu(1)
    End Sub

    Private Sub _wmMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _wmMenuItem.Click
        UpdateCodecsMenu(2)
    End Sub

    Private Sub _dsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _dsMenuItem.Click
        UpdateCodecsMenu(3)
    End Sub

    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Passing True keeps the current range and position and only recomputes tick spacing and
        ' time labels for the new width.
        UpdateTrackBar(True)
    End Sub

    Private Sub _trackBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _trackBar.ValueChanged
        ' Fires on user drags and also when SwitchFrame sets the value itself, so the same index
        ' can reach SwitchFrame a second time.
        SwitchFrame(_trackBar.Value)
    End Sub

    Private Sub _prev10SecButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _prev10SecButton.Click
        ' SeekByTime works in whole seconds. These buttons are enabled only when the frame rate is
        ' above zero, which keeps its division valid.
        SeekByTime(-10)
    End Sub

    Private Sub _next10SecButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _next10SecButton.Click
        SeekByTime(10)
    End Sub

    Private Sub _prev1SecButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _prev1SecButton.Click
        SeekByTime(-1)
    End Sub

    Private Sub _next1SecButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _next1SecButton.Click
        SeekByTime(1)
    End Sub

    Private Sub _prev10FramesButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _prev10FramesButton.Click
        ' Frame shifts are clamped to the file's range for seekable readers. For other readers
        ' only the one-frame forward button is enabled.
        SeekByFrame(-10)
    End Sub

    Private Sub _prev1FrameButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _prev1FrameButton.Click
        SeekByFrame(-1)
    End Sub

    Private Sub _next1FrameButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _next1FrameButton.Click
        SeekByFrame(1)
    End Sub

    Private Sub _next10FramesButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _next10FramesButton.Click
        SeekByFrame(10)
    End Sub

    Private Sub _exitMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _exitMenuItem.Click
        Me.Close()
    End Sub

    Private Sub _loadFrameButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _loadFrameButton.Click
        Dim index As Integer
        Try
            ' Text that Integer.Parse rejects, including empty or out-of-range input, is reported
            ' and leaves the current frame unchanged. The check against the frame count happens
            ' later, in SwitchFrame.
            index = Integer.Parse(_currentFrameTextBox.Text)
        Catch ex As System.Exception
            MessageBox.Show("Cannot parse entered index value.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        SwitchFrame(index)
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' No reader is open yet, so this clears all value labels and disables every seek control.
        UpdateReaderInformation()
    End Sub

    Private Sub OpenReader(ByVal fileName As String)
        If IsNothing(fileName) Then
            Throw New ArgumentNullException("fileName")
        End If

        ' The previous reader is closed first, so a failed open below leaves no file open rather
        ' than the old one.
        CloseReader()

        Try
            Select Case _codecType
                Case 0 'auto
                    ' In auto mode the format manager chooses the reader class from the file
                    ' itself.
                    _reader = MediaFormatManager.CreateFormatReader(fileName)
                Case 1 'Quick Time
                    _reader = New QTReader(fileName)
                Case 2 'Windows Media
                    _reader = New WMReader(fileName)
                Case 3 'Direct Show
                    _reader = New DSReader(fileName)
            End Select

            ' Order matters. The labels read the reader's capabilities first, and the track bar
            ' range must be set from the new frame count before SwitchFrame(0) assigns its value.
            UpdateReaderInformation()
            UpdateTrackBar(False)
            SwitchFrame(0)
            UpdateMetaInformation()
            _fileNameTextBox.Text = fileName

        Catch ex As System.Exception
            ' A failure while creating the reader or updating the views is only reported. _reader
            ' keeps whatever was assigned before the exception.
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the displayed image and the reader, then resets labels, track bar and metadata
    ''' lists to their empty state. The UI refresh runs only if a reader was open.
    ''' </summary>
    Private Sub CloseReader()
        ' Close current bitmap
        _bitmapViewer.Bitmap.Unload()

        If Not IsNothing(_reader) Then
            ' Disposed before the reference is dropped, so the reader's resources are released.
            _reader.Dispose()
            _reader = Nothing

            UpdateReaderInformation()
            UpdateTrackBar(False)
            UpdateMetaInformation()
            _fileNameTextBox.Text = ""
        End If
    End Sub

    Private Function IsOpened() As Boolean
        Return Not IsNothing(_reader)
    End Function

    ''' <summary>
    ''' Rebuilds the info labels and decides which navigation controls can be used with the current
    ''' reader.
    ''' </summary>
    Private Sub UpdateReaderInformation()
        'Frame seek buttons are disabled by default
        _currentFrameTextBox.Enabled = False
        _loadFrameButton.Enabled = False
        _next10FramesButton.Enabled = False
        _next10SecButton.Enabled = False
        _next1FrameButton.Enabled = False
        _next1SecButton.Enabled = False
        _prev10FramesButton.Enabled = False
        _prev10SecButton.Enabled = False
        _prev1FrameButton.Enabled = False
        _prev1SecButton.Enabled = False
        _trackBar.Enabled = False

        If Not IsOpened() Then
            _readerValueLabel.Text = ""
            _fileFormatValueLabel.Text = ""
            _durationValueLabel.Text = ""
            _frameCountValueLabel.Text = ""
            _fpsValueLabel.Text = ""
            _widthValueLabel.Text = ""
            _heightValueLabel.Text = ""
            _pixelFormatValueLabel.Text = ""
        Else
            'Determine File Access Method
            If TypeOf (_reader) Is QTReader Then
                _readerValueLabel.Text = "Quick Time"
            ElseIf TypeOf (_reader) Is WMReader Then
                _readerValueLabel.Text = "Windows Media"
            ElseIf TypeOf (_reader) Is DSReader Then
                _readerValueLabel.Text = "Direct Show"
            End If

            If _reader.IsFrameSeekable Then
                ' A seekable file with only one frame has nowhere to move, so the frame controls
                ' need more than one frame.
                _currentFrameTextBox.Enabled = _reader.FrameCount > 1
                _loadFrameButton.Enabled = _reader.FrameCount > 1
                _next10FramesButton.Enabled = _reader.FrameCount > 1
                _next1FrameButton.Enabled = _reader.FrameCount > 1
                _prev10FramesButton.Enabled = _reader.FrameCount > 1
                _prev1FrameButton.Enabled = _reader.FrameCount > 1
                _trackBar.Enabled = _reader.FrameCount > 1

                ' The time buttons also need a positive frame rate, because SeekByTime divides by
                ' it.
                _next10SecButton.Enabled = FramesPerSecond > 0 And _reader.FrameCount > 1
                _next1SecButton.Enabled = FramesPerSecond > 0 And _reader.FrameCount > 1
                _prev10SecButton.Enabled = FramesPerSecond > 0 And _reader.FrameCount > 1
                _prev1SecButton.Enabled = FramesPerSecond > 0 And _reader.FrameCount > 1
            Else
                ' A non-seekable reader can only advance through its enumerator, so stepping one
                ' frame forward is the only enabled move.
                _next1FrameButton.Enabled = True
            End If

            _fileFormatValueLabel.Text = _reader.FormatName
            ' Duration is shown as the time of the last frame index. With FrameCount 0 the index
            ' is -1, and FrameIndexToTimeString returns 00:00:00.
            _durationValueLabel.Text = FrameIndexToTimeString(_reader.FrameCount - 1)
            _frameCountValueLabel.Text = _reader.FrameCount.ToString
            _fpsValueLabel.Text = FramesPerSecond.ToString
        End If
    End Sub

    ''' <summary>
    ''' Fills the width, height and pixel format labels from the frame just decoded. It throws on
    ''' Nothing.
    ''' </summary>
    Private Sub UpdateFrameInformation(ByVal frame As Frame)
        If IsNothing(frame) Then
            Throw New ArgumentNullException("frame")
        End If

        If IsOpened() Then
            _widthValueLabel.Text = frame.Width.ToString()
            _heightValueLabel.Text = frame.Height.ToString()
            _pixelFormatValueLabel.Text = frame.PixelFormat.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Records the codec choice and moves the check mark, so for values 0 to 3 exactly one of the
    ''' four items is checked.
    ''' </summary>
    Private Sub UpdateCodecsMenu(ByVal codec As Integer)
        _codecType = codec
        _autoMenuItem.Checked = False
        _qtMenuItem.Checked = False
        _wmMenuItem.Checked = False
        _dsMenuItem.Checked = False

        Select Case _codecType
            Case 0 'auto
                _autoMenuItem.Checked = True
            Case 1 'Quick Time
                _qtMenuItem.Checked = True
            Case 2 'Windows Media
                _wmMenuItem.Checked = True
            Case 3 'Direct Show
                _dsMenuItem.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Checks the index against the reader's capabilities, updates the index box, time label and
    ''' _currentFrameIndex, then decodes the frame.
    ''' </summary>
    Private Sub SwitchFrame(ByVal index As Integer)
        If Not IsOpened() Then
            Exit Sub
        End If

        If _reader.IsFrameSeekable Then
            If _reader.FrameCount = 0 Then
                Exit Sub
            End If

            ' Seekable readers accept indexes 0 to FrameCount - 1. With 300 frames, both 300 and
            ' -1 are refused with a message.
            If index < 0 Or index >= _reader.FrameCount Then
                MessageBox.Show("Incorrect index value. Cannot open specified frame.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Keeps the track bar in step. If the value actually changes, the ValueChanged handler
            ' re-enters this method with the same index.
            _trackBar.Value = index
        Else
            ' For a non-seekable reader, index 0 restarts the enumerator and moves onto the first
            ' frame. An index equal to or one past _currentFrameIndex moves the enumerator once.
            ' Any other jump is refused, because the enumerator cannot go back or skip.
            If index = 0 Then
                GetFrameIterator().Reset()
                GetFrameIterator().MoveNext()
            ElseIf index - _currentFrameIndex >= 0 And index - _currentFrameIndex <= 1 Then
                GetFrameIterator().MoveNext()
            Else
                MessageBox.Show("Incorrect index value. Cannot open specified frame.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        _currentFrameTextBox.Text = index.ToString()
        _currentTimeLabel.Text = "Current Time: " + FrameIndexToTimeString(index)
        ' Set before ShowFrame, so on the non-seekable path ShowFrame sees index equal to
        ' _currentFrameIndex and does not advance the enumerator again.
        _currentFrameIndex = index

        ShowFrame(index)
    End Sub

    ''' <summary>
    ''' Decodes frame index into a new Bitmap, updates the frame labels and replaces the viewer's
    ''' bitmap. Callers must have a reader open.
    ''' </summary>
    Private Sub ShowFrame(ByVal index As Integer)
        If Not IsOpened() Then
            Throw New ApplicationException("Internal sample error.")
        End If

        Try
            Dim bitmap As Bitmap = New Bitmap()
            If _reader.IsFrameSeekable Then
                If index >= _reader.FrameCount Then
                    MessageBox.Show("Internal sample error. Incorrect frame index has been specified.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If

                ' Using disposes the frame once its pixels have been copied into bitmap.
                Using frame As IFrame = _reader.LoadFrame(index)
                    frame.GetBitmap(bitmap)
                    UpdateFrameInformation(frame)
                End Using
            Else
                ' Accepts the current frame or the next one. It advances only for index =
                ' _currentFrameIndex + 1, which does not occur when called from SwitchFrame.
                If index = _currentFrameIndex Or index = _currentFrameIndex + 1 Then
                    If index = _currentFrameIndex + 1 Then
                        GetFrameIterator().MoveNext()
                    End If

                    Using frame As IFrame = _reader.LoadFrame(index)
                        frame.GetBitmap(bitmap)
                        UpdateFrameInformation(frame)
                    End Using
                Else
                    MessageBox.Show("Internal sample error. Incorrect frame index has been specified.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If

            ' The old bitmap is disposed before the new one is assigned, so each replaced image is
            ' released.
            If Not IsNothing(_bitmapViewer.Bitmap) Then
                _bitmapViewer.Bitmap.Dispose()
            End If

            _bitmapViewer.Bitmap = bitmap
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets the track bar range, tick spacing and time labels. With resizeControl False (a new or
    ''' closed file), the range is reset to 0..FrameCount - 1 and the position to 0. With True, only
    ''' ticks and labels are recomputed.
    ''' </summary>
    Private Sub UpdateTrackBar(ByVal resizeControl As Boolean)
        ClearTimeLabels()
        If Not IsOpened() Then
            ' With no file open, a disabled placeholder range of 0 to 10 is shown.
            _trackBar.Minimum = 0
            _trackBar.Maximum = 10
            _trackBar.Value = 0
            _trackBar.TickFrequency = 1
            _trackBar.Enabled = False
            Exit Sub
        End If
        _trackBar.Enabled = _reader.FrameCount > 1

        If Not resizeControl Then
            ' Math.Max keeps the range valid when FrameCount is 0.
            _trackBar.SetRange(0, Math.Max(0, _reader.FrameCount - 1))
            _trackBar.Value = 0
        End If

        ' On a form this small the layout math is skipped, and the previous tick frequency stays.
        If Me.Width < 120 Or Me.Height < 200 Then
            Exit Sub
        End If

        Dim TickPixels As Single = 35 'Tick step on TrackBar
        Dim TimeLabelWidth As Integer = TickPixels * 3
        Dim TrackBarVisibleMargin As Integer = 14 'Invisible margin of TrackBar in pixels
        Dim TimeLabelsShift As Integer = 10
        ' Worked example: a 600-pixel track bar leaves 572 usable pixels. With 1430 frames,
        ' FramesPerStep is 2.5, TickFrequency becomes 87.5, rounded to 88 frames, and 572 / 105
        ' gives 5 time labels.
        Dim TrackBarClearWidth As Integer = _trackBar.Width - TrackBarVisibleMargin * 2 'Width of part of control valid for placing ticks

        Dim FramesPerStep As Single = _reader.FrameCount / TrackBarClearWidth 'Corresponding number of frames between ticks on TrackBar
        _trackBar.TickFrequency = Math.Max(1, FramesPerStep * TickPixels)
        Dim TimeStampsCount As Integer = CInt(TrackBarClearWidth / TimeLabelWidth)
        'Running out of the space
        If Me.Width < 380 Then
            Exit Sub
        End If

        If FramesPerSecond > 0 And _reader.FrameCount > 1 Then

            Dim TimeLabel As Label
            For TimeStampIndex As Integer = 0 To TimeStampsCount - 1
                TimeLabel = New Label()
                TimeLabel.Top = _trackBar.Bottom + 5
                ' Each label sits under its 105-pixel slot, shifted 10 pixels left. In the example
                ' above, label 2 shows the time of frame 2.5 * 2 * 105 = 525.
                TimeLabel.Left = _trackBar.Left + TrackBarVisibleMargin + TimeStampIndex * TimeLabelWidth - TimeLabelsShift
                TimeLabel.Width = 50
                TimeLabel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
                TimeLabel.Text = FrameIndexToTimeString(CInt(FramesPerStep * TimeStampIndex * TimeLabelWidth))
                _timeLabels.Add(TimeLabel)
                Me.Controls.Add(TimeLabel)
            Next

            'End time label
            TimeLabel = New Label()
            ' A final label is pinned to the right end and shows the last frame's time, however
            ' many slot labels fit.
            TimeLabel.Top = _trackBar.Bottom + 5
            TimeLabel.Left = _trackBar.Right - TrackBarVisibleMargin - TimeLabelsShift
            TimeLabel.Width = 50
            TimeLabel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
            TimeLabel.Text = FrameIndexToTimeString(_reader.FrameCount - 1)
            _timeLabels.Add(TimeLabel)
            Me.Controls.Add(TimeLabel)
        End If
    End Sub

    ''' <summary>
    ''' Removes the labels from the form and forgets them, so repeated resizes do not stack
    ''' duplicates.
    ''' </summary>
    Private Sub ClearTimeLabels()
        Dim TimeLabel As Label
        For Each TimeLabel In _timeLabels
            Me.Controls.Remove(TimeLabel)
        Next
        _timeLabels.Clear()
    End Sub

    ''' <summary>
    ''' Converts a frame index to hh:mm:ss at the current frame rate, with seconds rounded to the
    ''' nearest whole number by the Integer assignment. For example, index 93125 at 25 fps is 3725
    ''' s, which gives 01:02:05. A negative index or a rate of 0 leaves every part at zero.
    ''' </summary>
    Private Function FrameIndexToTimeString(ByVal index As Integer) As String
        Dim hours As Integer
        Dim minutes As Integer
        Dim seconds As Integer
        If index >= 0 And FramesPerSecond > 0 Then
            seconds = index / FramesPerSecond
            hours = Math.Floor(seconds / 3600)
            seconds -= hours * 3600
            minutes = Math.Floor(seconds / 60)
            seconds -= minutes * 60
        End If

        Return String.Format("{0:d2}:{1:d2}:{2:d2}", hours, minutes, seconds)
    End Function

    ''' <summary>
    ''' Returns 0 when no file is open, because a VB property that assigns no result returns the
    ''' type's default. The cast in GetTimeReader throws if the reader lacks ITimeReader.
    ''' </summary>
    Public ReadOnly Property FramesPerSecond() As Integer
        Get
            If IsOpened() Then
                Return GetTimeReader().FramesPerSecond
            End If
        End Get
    End Property

    ''' <summary>
    ''' Follows the same rule: 0 with no reader, otherwise the reader's Duration as reported.
    ''' </summary>
    Public ReadOnly Property Duration() As Integer
        Get
            If IsOpened() Then
                Return GetTimeReader().Duration
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nothing when no file is open or the reader does not support metadata reading.
    ''' </summary>
    Public ReadOnly Property MetaData() As Codecs.MediaProcessorMetadataDictionary
        Get
            Dim data As Codecs.MediaProcessorMetadataDictionary = Nothing
            If IsOpened() Then
                Dim MetaDataReadSupport As Codecs.IMediaProcessorMetadataReadSupport
                MetaDataReadSupport = GetMetaDataSupport()
                If Not IsNothing(MetaDataReadSupport) Then
                    data = MetaDataReadSupport.Metadata
                End If
            End If
            Return data
        End Get
    End Property

    ''' <summary>
    ''' Converts the track bar position to seconds, shifts it, and clamps it between 0 and Duration
    ''' / 100, then converts back to a frame index capped at the last frame. For example, position
    ''' 250 at 25 fps is 10 s; +10 gives 20 s, which is frame 500 if the bounds allow. Needs an open
    ''' reader with a positive rate, which the button enabling ensures.
    ''' </summary>
    Private Sub SeekByTime(ByVal timeShift As Integer)
        Dim CalculatedPosition As Single
        CalculatedPosition = _trackBar.Value / FramesPerSecond
        CalculatedPosition = CalculatedPosition + timeShift
        CalculatedPosition = Math.Min(CalculatedPosition, Duration / 100)
        CalculatedPosition = Math.Max(CalculatedPosition, 0)
        SwitchFrame(Math.Min(CInt(CalculatedPosition * FramesPerSecond), _reader.FrameCount - 1))
    End Sub

    ''' <summary>
    ''' For seekable readers the target is clamped to 0..FrameCount - 1, so -10 from frame 3 lands
    ''' on 0. For non-seekable readers the raw target goes to SwitchFrame, which accepts only a
    ''' restart or one step forward.
    ''' </summary>
    Private Sub SeekByFrame(ByVal frameShift As Integer)
        Dim newIndex As Integer = _currentFrameIndex
        newIndex = newIndex + frameShift

        If _reader.IsFrameSeekable Then
            newIndex = Math.Min(newIndex, _reader.FrameCount - 1)
            newIndex = Math.Max(newIndex, 0)
        End If

        SwitchFrame(newIndex)
    End Sub

    ''' <summary>
    ''' Rebuilds both list views from the reader's metadata dictionary. Lyrics go to their own list,
    ''' and every other key except one becomes a row of description and value.
    ''' </summary>
    Private Sub UpdateMetaInformation()
        ClearMetaInformation()
        If Not IsOpened() Then
            Exit Sub
        End If

        Dim key As Object
        Dim dictionary As Codecs.MediaProcessorMetadataDictionary = MetaData
        If Not IsNothing(dictionary) Then
            For Each key In dictionary.Keys
                'Process SynchronisedLyrics metadata
                If CLng(key) = 1414289747L Then
                    Dim lyrics As Codecs.ID3SynchronisedLyrics
                    lyrics = dictionary(key)
                    ' The unit suffix is "ms" for millisecond timestamps and "f" for any other
                    ' format.
                    Dim timestampDescription As String = IIf(lyrics.TimestampFormat = Codecs.ID3LyricsTimestampFormat.MilliSeconds, _
                                                    "ms", "f")
                    Dim innerKey As Object
                    Dim listItem As ListViewItem
                    For Each innerKey In lyrics.Keys
                        listItem = _lyricsListView.Items.Add(lyrics.GetKeyDescription(innerKey) + " " + timestampDescription)
                        listItem.SubItems.Add(lyrics(innerKey).ToString)
                    Next
                ElseIf CLng(key) <> 1128878145L Then 'Process any other metadata type, except one skipped key
                    Dim listItem As ListViewItem
                    listItem = _metaDataListView.Items.Add(dictionary.GetKeyDescription(key))
                    listItem.SubItems.Add(dictionary(key).ToString)
                End If
            Next
        End If
    End Sub

    Private Sub ClearMetaInformation()
        _metaDataListView.Items.Clear()
        _lyricsListView.Items.Clear()
    End Sub

	''' <summary>
	''' Runs the indexer from srcFile into destFile on the calling thread. Errors are reported
	''' rather than rethrown.
	''' </summary>
	Private Sub IndexAsf(ByVal srcFile As String, ByVal destFile As String)
		Try
			_asfIndexer.Index(srcFile, destFile)
		Catch ex As System.Exception
			MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Sub

    Private Sub _aboutMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _aboutMenuItem.Click
        _aboutForm.ShowDialog()
    End Sub

	''' <summary>
	''' Returns the reader as a frame enumerator only for non-seekable readers, otherwise Nothing.
	''' Callers use it only on the non-seekable path.
	''' </summary>
	Private Function GetFrameIterator() As IFrameEnumerator
		If IsOpened() And (Not _reader.IsFrameSeekable) Then
			Return CType(_reader, IFrameEnumerator)
		End If
		Return Nothing
	End Function

	Private Function GetTimeReader() As ITimeReader
		If IsOpened() Then
			' CType throws InvalidCastException if the reader does not implement ITimeReader.
			' Unlike in GetMetaDataSupport, that exception is not caught here.
			Return CType(_reader, ITimeReader)
		End If
		Return Nothing
	End Function

	Private Function GetMetaDataSupport() As IMediaProcessorMetadataReadSupport
		If IsOpened() Then
			Try
				' For a reader without metadata support the cast fails, and the caught exception
				' turns the result into Nothing.
				Return CType(_reader, IMediaProcessorMetadataReadSupport)
			Catch ex As InvalidCastException
			End Try
		End If
		Return Nothing
	End Function

    Private Sub _resetFrameButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SwitchFrame(0)
    End Sub

    Private Sub _indexMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _indexMenuItem.Click
        _indexOpenFileDialog.Filter = "ASF Files(*.ASF;*.WMV)|*.ASF;*.WMV"
        _indexSaveFileDialog.Filter = "ASF Files(*.ASF;*.WMV)|*.ASF;*.WMV"
        If _indexOpenFileDialog.ShowDialog() = DialogResult.OK AndAlso _indexSaveFileDialog.ShowDialog() = DialogResult.OK Then
            ' String.Equals compares ordinally and case-sensitively, so the same path typed in
            ' different case is not caught here.
            If _indexOpenFileDialog.FileName.Equals(_indexSaveFileDialog.FileName) Then
                MessageBox.Show("You should specify file name which differs from source one.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Show is non-modal, so the form keeps running. Finally hides the dialog even if
            ' indexing fails.
            _indexingDialog.Show()
            Try
                IndexAsf(_indexOpenFileDialog.FileName, _indexSaveFileDialog.FileName)
            Finally
                _indexingDialog.Hide()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A True result from UpdateProgress asks the indexer to abort. DoEvents pumps pending window
    ''' messages so the dialog can repaint and take input while Index runs.
    ''' </summary>
    Private Sub OnIndexingProgress(ByVal sender As Object, ByVal args As ProgressEventArgs) Handles _asfIndexer.Progress
        'Update Window Data
        If (_indexingDialog.UpdateProgress(args.Current, args.Maximum)) Then
            _asfIndexer.Abort()
        End If
        Application.DoEvents()
    End Sub
End Class
