' Lets the user export a segment of one audio stream from an AVI reader to a file. The constructor
' fills the track combo box with one entry per stream. Selecting entry 0 fires the change handler,
' which stores the current stream index and resets the start and duration fields for that stream.
' Export reads and checks those fields against the current stream's duration, then exports the
' segment and closes the dialog.
Imports Dalrivex.GraphicsMill.Codecs

Public Class ExportAudio
    Inherits System.Windows.Forms.Form

    Dim _aviAudioManager As AviAudioManager
    ''' <summary>
    ''' Zero-based index of the current audio stream, shared by UpdateDialog and Export.
    ''' </summary>
    Dim _index As Integer

    Public Sub New(ByVal aviReader As AviReader)
        MyBase.New()

        '
        'Required by the Windows Form Designer
        '
        InitializeComponent()

        If IsNothing(aviReader) Then
            Throw New ArgumentNullException("aviReader", "Internal sample error.")
        End If

        _aviAudioManager = aviReader.AudioManager

        InitializeDialog()
    End Sub

    Public Sub InitializeDialog()
        If _aviAudioManager.AudioStreamCount = 0 Then
            Throw New ApplicationException("Internal sample error. No audio tracks in the AVI.")
        End If
        _index = 0
        Dim i As Integer
        ' Entries are added in stream order, so a combo box position equals the stream index
        ' passed to ChangeCurrentTrack.
        For i = 0 To _aviAudioManager.AudioStreamCount - 1
            trackComboBox.Items.Add(String.Format("AudioTrack{0}", i))
        Next
        'Set the track comboBox index
        trackComboBox.SelectedIndex = 0

        'Update the dialog
        UpdateDialog()
    End Sub

    Public Sub ChangeCurrentTrack(ByVal index As Integer)
        If index >= _aviAudioManager.AudioStreamCount Then
            MessageBox.Show("Incorrect audio track index. Cannot switch audio track.")
            Exit Sub
        End If

        _index = index
        UpdateDialog()
    End Sub

    Public Sub UpdateDialog()
        ' Each track change resets the range to the whole track: start 0 and duration equal to the
        ' track's full duration.
        startTextBox.Text = "0"
        durationTextBox.Text = _aviAudioManager.GetDuration(_index).ToString()
        trackDurationLabel.Text = String.Format("Track duration: {0}", _aviAudioManager.GetDuration(_index))
    End Sub

    Public Sub Export()
        Dim start, duration As Integer

        Try
            ' Non-numeric or out-of-range text makes Parse throw, and the export stops with a
            ' message.
            start = Integer.Parse(startTextBox.Text)
            duration = Integer.Parse(durationTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Cannot parse entered start position and/or duration values.")
            Exit Sub
        End Try

        ' The sum is taken as Long so large inputs cannot overflow Integer; for example, start 100
        ' and duration 50 on a track of 120 gives 150 > 120 and is rejected.
        If CLng(start) + duration > _aviAudioManager.GetDuration(_index) _
            OrElse start < 0 OrElse duration < 0 Then
            MessageBox.Show("Specified offset and/or duration values are incorrect.")
            Exit Sub
        End If
        _aviAudioManager.ExportAudioStream(_index, dstFilenameTextBox.Text, _
                                           start, duration)
        ' The dialog closes only after the export call, so rejected input leaves it open for
        ' correction.
        Me.Close()
    End Sub

    Private Sub trackComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trackComboBox.SelectedIndexChanged
        ChangeCurrentTrack(trackComboBox.SelectedIndex)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Export()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only an OK result replaces the destination path, and cancelling keeps the typed path.
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            dstFilenameTextBox.Text = SaveFileDialog1.FileName
        End If
    End Sub
End Class
