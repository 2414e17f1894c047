Imports Dalrivex.GraphicsMill.WinControls
Imports AviViewer

Public Class AviViewerTests

    ' A 12 s AVI (MPEG-4 video, 64x48 at 10 fps, key frames every 25, or the video codec given) with
    ' a 440 Hz tone (8 kHz, 16-bit mono PCM). Frame n is coloured red (n Mod 32) * 8, green (n \ 32) * 8.
    Friend Shared Function MakeAvi(Optional ByVal codec As String = "mpeg4 -q:v 2 -g 25") As String
        ' Each call writes to a new file under the temporary folder, named by a fresh GUID, so
        ' tests never share or overwrite an AVI.
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")
        ' The geq filter colours frame N with red mod(N,32)*8 and green floor(N/32)*8 over a fixed
        ' blue of 128. The codec string is spliced straight into the command, so callers may
        ' append further options such as -bf, -t or -vf.
        Run("ffmpeg", "-v error -f lavfi -i ""color=c=black:s=64x48:r=10:d=12,geq=r='mod(N,32)*8':g='floor(N/32)*8':b=128"" " &
            "-f lavfi -i ""sine=frequency=440:sample_rate=8000:duration=12"" -c:v " & codec & " -c:a pcm_s16le """ & fileName & """")
        Return fileName
    End Function

    ' The index of the frame whose colours a picture shows.
    Private Shared Function FrameIndexOf(ByVal color As Color) As Integer
        ' Dividing by 8 and rounding with CInt undoes the colouring and absorbs small codec
        ' errors. Frame 70 has red 6*8 = 48 and green 2*8 = 16, which read back as 6 + 32*2 = 70.
        Return CInt(color.R / 8) + 32 * CInt(color.G / 8)
    End Function

    Private Shared Function ShownFrame(ByVal form As Form1) As Integer
        ' Samples one pixel at 30, 20, inside the 64x48 frame, from the bitmap the form's viewer
        ' currently holds.
        Return FrameIndexOf(PixelOf(CType(GetField(form, "_bitmapViewer"), BitmapViewer).Bitmap, 30, 20))
    End Function

    Private Shared Function TextOf(ByVal form As Form, ByVal name As String) As String
        ' Casting to Object makes the Text access late-bound, so the same helper reads labels,
        ' text boxes and toolstrip text boxes alike.
        Return CType(GetField(form, name), Object).Text
    End Function

    ' Form1 behind its licence check, with the AVI opened through File > Open.
    Private Shared Function OpenForm(ByVal fileName As String) As Form1
        ' InitializeSample runs before Show. The open dialog is answered before the menu click,
        ' because the click is what shows it.
        Dim form As Form1 = CreateBehindLicenceCheck(Of Form1)()
        CallMethod(form, "InitializeSample")
        form.Show()
        AnswerFileDialog(CType(GetField(form, "OpenFileDialog1"), FileDialog), fileName)
        Click(form, "OpenFileMenuItem")
        Return form
    End Function

    <Fact>
    Public Sub OpeningAnAviShowsItsInformationAndFirstFrame()
        Using form As Form1 = OpenForm(MakeAvi())
            ' 12 s at 10 fps gives 120 frames.
            Assert.Equal("120", TextOf(form, "frameCountLabel"))
            Assert.Equal("64x48", TextOf(form, "frameSizeLabel"))
            Assert.Equal("00:00:12 (1200)", TextOf(form, "durationLabel"))
            Assert.Equal("0x34504d46", TextOf(form, "videoCodecLabel"))
            Assert.Equal("1", TextOf(form, "audioTrackCountLabel"))
            Assert.Equal(0, ShownFrame(form))
            ' Export is enabled because the opened file carries one audio track.
            Assert.True(CType(GetField(form, "ExportAudioMenuItem"), ToolStripItem).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheSliderGoAndSecondButtonsShowTheRightFrames()
        Using form As Form1 = OpenForm(MakeAvi())
            ' Setting the slider's value alone is enough for the form to show frame 37.
            CType(GetField(form, "_trackBar"), TrackBar).Value = 37
            Assert.Equal(37, ShownFrame(form))
            CType(GetField(form, "currentFrameTextBox"), ToolStripTextBox).Text = "15"
            Click(form, "goButton")
            Assert.Equal(15, ShownFrame(form))
            ' Ten seconds at 10 fps is 100 frames, so from 15 the view moves to 115.
            Click(form, "next10SecButton")
            Assert.Equal(115, ShownFrame(form))
            ' Here the frame buttons step ten frames each way: 115 becomes 105, and later 5
            ' becomes 15.
            Click(form, "prevFrameButton")
            Assert.Equal(105, ShownFrame(form))
            ' 105 minus 100 frames leaves frame 5.
            Click(form, "prev10SecButton")
            Assert.Equal(5, ShownFrame(form))
            Click(form, "nextFrameButton")
            Assert.Equal(15, ShownFrame(form))
            Assert.Equal("15", TextOf(form, "currentFrameTextBox"))
            ' Frame 15 lies 1.5 s in, and the label reads 00:00:02.
            Assert.Equal("00:00:02", TextOf(form, "currentTimeLabel"))
        End Using
    End Sub

    ' AVI keeps B-frames in decoding order and without times: frames are counted, not seeked to.
    <Fact>
    Public Sub AvisWithBFramesShowTheFrameOfTheNumberAskedFor()
        ' Both codec settings write B-frames, so the chunk order in the file differs from the
        ' order in which frames are shown.
        For Each codec As String In {"mpeg4 -q:v 2 -bf 2", "libx264"}
            Using form As Form1 = OpenForm(MakeAvi(codec))
                Assert.Equal(0, ShownFrame(form))
                CType(GetField(form, "_trackBar"), TrackBar).Value = 25
                ' Frame 25 must be the 26th frame shown, not the 26th chunk decoded.
                Assert.Equal(25, ShownFrame(form))
            End Using
        Next
    End Sub

    ' Frames 5 and 6 dropped: their chunks are empty and hold frame 4, as a player shows them.
    <Fact>
    Public Sub EmptyChunksShowTheFrameBeforeAndTheLaterFramesKeepTheirNumbers()
        For Each codec As String In {"mpeg4 -q:v 2 -g 25", "libx264"}
            ' The select filter leaves frames 5 and 6 out of the encode, yet the frame count still
            ' reads 120 below.
            Using form As Form1 = OpenForm(MakeAvi(codec & " -vf ""select='not(between(n,5,6))'"""))
                Assert.Equal("120", TextOf(form, "frameCountLabel"))
                ' Each pair is the slider value and the frame expected on screen. Values 5 and 6
                ' both show 4, while 7 and 119 keep their own numbers.
                For Each shown As Integer() In {New Integer() {5, 4}, New Integer() {6, 4}, New Integer() {7, 7}, New Integer() {119, 119}}
                    CType(GetField(form, "_trackBar"), TrackBar).Value = shown(0)
                    Assert.Equal(shown(1), ShownFrame(form))
                Next
            End Using
        Next
    End Sub

    ' 30 MJPEG frames whose first two or last two are dropped (their chunks empty), as capture
    ' programs write them: the first ones show the first frame, the last ones the last frame.
    <Fact>
    Public Sub EmptyChunksFirstShowTheFirstFrameAndEmptyChunksLastTheLastFrame()
        For Each empty As Integer() In {New Integer() {0, 1}, New Integer() {28, 29}}
            ' With -t 3 at 10 fps the MJPEG file has 30 frames, and each array names the two
            ' chunks that are emptied.
            Using form As Form1 = OpenForm(EmptyVideoChunks(MakeAvi("mjpeg -q:v 2 -t 3"), empty))
                Assert.Equal("30", TextOf(form, "frameCountLabel"))
                For index As Integer = 0 To 29
                    ' No message box may appear for any slider value, including those of the empty
                    ' chunks.
                    Assert.Null(MessageShownBy(Sub() CType(GetField(form, "_trackBar"), TrackBar).Value = index))
                    ' With 0 and 1 empty, indices 0 and 1 show frame 2 and the rest show their
                    ' own. With 28 and 29 empty, those two show frame 27.
                    Assert.Equal(If(empty(0) = 0, Math.Max(index, 2), Math.Min(index, 27)), ShownFrame(form))
                Next
            End Using
        Next
    End Sub

    <Fact>
    Public Sub TheShownFrameIsSavedAsAnImage()
        Using form As Form1 = OpenForm(MakeAvi())
            ' Frame 70 is red 48, green 16, and the saved PNG's pixel must decode back to 70.
            CType(GetField(form, "_trackBar"), TrackBar).Value = 70
            Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
            AnswerFileDialog(CType(GetField(form, "SaveFileDialog1"), FileDialog), fileName)
            Click(form, "SaveFrameMenuItem")
            Using saved As New System.Drawing.Bitmap(fileName)
                Assert.Equal(New Size(64, 48), saved.Size)
                Assert.Equal(70, FrameIndexOf(saved.GetPixel(30, 20)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AnAudioTrackIsExportedAsAWaveFile()
        Using form As Form1 = OpenForm(MakeAvi())
            Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".wav")
            ' ExportAudio is shown modally and Click blocks until it closes, so the answering is
            ' done by the timer's tick, run by the dialog's message loop.
            Dim answer As New Timer()
            answer.Interval = 200
            AddHandler answer.Tick, Sub(s, e)
                                        ' Stopped first so that the answer runs only once.
                                        answer.Stop()
                                        Dim dialog As ExportAudio = Application.OpenForms.OfType(Of ExportAudio)().Single()
                                        ' The duration box starts with the whole 12 s track.
                                        Assert.Equal("12000", TextOf(dialog, "durationTextBox"))
                                        ' Two numbers whose sum passes the Integer range are refused with the dialog's message.
                                        CType(GetField(dialog, "startTextBox"), TextBox).Text = "2000000000"
                                        CType(GetField(dialog, "durationTextBox"), TextBox).Text = "2000000000"
                                        ' 2,000,000,000 plus 2,000,000,000 makes 4,000,000,000,
                                        ' past Integer.MaxValue of 2,147,483,647.
                                        Assert.Equal("Specified offset and/or duration values are incorrect.", MessageShownBy(Sub() CType(GetField(dialog, "Button1"), Button).PerformClick()))
                                        ' A valid range this time: two seconds starting one second
                                        ' in.
                                        CType(GetField(dialog, "startTextBox"), TextBox).Text = "1000"
                                        CType(GetField(dialog, "durationTextBox"), TextBox).Text = "2000"
                                        AnswerFileDialog(CType(GetField(dialog, "SaveFileDialog1"), FileDialog), fileName)
                                        ' The save dialog is answered before Button2 is clicked.
                                        ' Button1 then runs the export and ends the dialog, so
                                        ' Click returns.
                                        CType(GetField(dialog, "Button2"), Button).PerformClick()
                                        CType(GetField(dialog, "Button1"), Button).PerformClick()
                                    End Sub
            answer.Start()
            Click(form, "ExportAudioMenuItem")

            Dim wave() As Byte = IO.File.ReadAllBytes(fileName)
            ' The size at offset 4 counts everything after its own eight bytes. WAVE is followed
            ' directly by the fmt chunk's id.
            Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(wave, 0, 4))
            Assert.Equal("WAVEfmt ", Text.Encoding.ASCII.GetString(wave, 8, 8))
            Assert.Equal(wave.Length - 8, BitConverter.ToInt32(wave, 4))
            ' PCM, one channel, 8000 samples a second of 16 bits.
            Assert.Equal(1, BitConverter.ToInt16(wave, 20))
            Assert.Equal(1, BitConverter.ToInt16(wave, 22))
            Assert.Equal(8000, BitConverter.ToInt32(wave, 24))
            Assert.Equal(16, BitConverter.ToInt16(wave, 34))
            ' The data chunk follows the fmt chunk, whose body starts at offset 20 and whose
            ' length is stored at 16.
            Dim data As Integer = 20 + BitConverter.ToInt32(wave, 16)
            Assert.Equal("data", Text.Encoding.ASCII.GetString(wave, data, 4))
            ' 2 s of 8000 samples of 2 bytes each makes 32000 bytes.
            Assert.Equal(32000, BitConverter.ToInt32(wave, data + 4))
            Assert.Equal(data + 8 + 32000, wave.Length)
            ' Two seconds of a 440 Hz tone cross zero 1760 times.
            Dim crossings As Integer = 0
            ' Samples start at data + 8. Starting at data + 10 lets each pass compare a sample
            ' with the one two bytes before it.
            For i As Integer = data + 10 To wave.Length - 2 Step 2
                If (BitConverter.ToInt16(wave, i - 2) < 0) <> (BitConverter.ToInt16(wave, i) < 0) Then crossings += 1
            Next
            ' The range allows for a few crossings gained or lost at the cut ends.
            Assert.InRange(crossings, 1750, 1770)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingClearsTheViewAndTheInformation()
        Using form As Form1 = OpenForm(MakeAvi())
            ' Closing must empty the viewer, clear the labels and disable the menu items that need
            ' an open file.
            Click(form, "CloseFileMenuItem")
            Assert.Null(CType(GetField(form, "_bitmapViewer"), BitmapViewer).Bitmap)
            Assert.Equal("", TextOf(form, "frameCountLabel"))
            Assert.False(CType(GetField(form, "SaveFrameMenuItem"), ToolStripItem).Enabled)
            Assert.False(CType(GetField(form, "ExportAudioMenuItem"), ToolStripItem).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AboutOpensTheAboutBoxAndExitCloses()
        Using form As Form1 = OpenForm(MakeAvi())
            ' The menu item names are passed as the form's fields are named.
            AboutThenExit(form, "AbouMenuItem", "ExitMenuItem")
        End Using
    End Sub

End Class
