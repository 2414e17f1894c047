Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.WinControls
Imports MediaDataViewer

Public Class MediaDataViewerTests

    ''' <summary>
    ''' The folder is created once per run of the class; CreateDirectory returns the existing folder
    ''' if it is already there.
    ''' </summary>
    Private Shared ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "MediaDataViewerTests")).FullName

    ' A 12 s movie (64x48 at 10 fps or the rate given, titled "Sea" by "Ann", with a tone if asked):
    ' frame n is coloured red (n Mod 32) * 8, green (n \ 32) * 8. ".mov" is QuickTime (MPEG-4 video),
    ' ".wmv" Windows Media.
    Friend Shared Function MakeMovie(ByVal extension As String, Optional ByVal rate As Integer = 10, Optional ByVal withSound As Boolean = False) As String
        Dim fileName As String = IO.Path.Combine(Folder, Guid.NewGuid().ToString("N") & extension)
        ' geq paints each frame from its number N, so frame 37 is red 5 * 8 = 40 and green 1 * 8 =
        ' 8. At 10 fps the 12 s give 120 frames, 0 to 119. The -g 25 option sets a keyframe at
        ' least every 25 frames.
        Run("ffmpeg", "-v error -f lavfi -i ""color=c=black:s=64x48:r=" & rate & ":d=12,geq=r='mod(N,32)*8':g='floor(N/32)*8':b=128"" " &
            If(withSound, "-f lavfi -i sine=duration=12 ", "") & If(extension = ".wmv", "-c:v wmv2", "-c:v mpeg4") & " -q:v 2 -g 25 -metadata title=Sea -metadata artist=Ann """ & fileName & """")
        Return fileName
    End Function

    ' ffmpeg's MP3 behind an ID3v2.3 tag written here: title "Song", a cover picture and lyrics
    ' "Hello" at 500 ms, "World" at 1500 ms.
    Friend Shared Function MakeSongWithLyrics() As String
        Dim audio As String = IO.Path.Combine(Folder, Guid.NewGuid().ToString("N") & ".mp3")
        ' With -id3v2_version 0 ffmpeg writes no tag of its own, so the tag built below is the
        ' only one in front of the audio.
        Run("ffmpeg", "-v error -f lavfi -i sine=duration=2 -id3v2_version 0 """ & audio & """")
        Dim latin As Text.Encoding = Text.Encoding.GetEncoding(28591)
        Dim frames As New List(Of Byte)
        For Each frame As KeyValuePair(Of String, Byte()) In {New KeyValuePair(Of String, Byte())("TIT2", latin.GetBytes(ChrW(0) & "Song")),
                New KeyValuePair(Of String, Byte())("APIC", latin.GetBytes(ChrW(0) & "image/png" & ChrW(0) & ChrW(3) & ChrW(0)).Concat(IO.File.ReadAllBytes(SolidImageFile(16, 16, Color.Blue, ".png"))).ToArray()),
                New KeyValuePair(Of String, Byte())("SYLT", latin.GetBytes(ChrW(0) & "eng" & ChrW(2) & ChrW(1) & ChrW(0) & "Hello" & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(1) & ChrW(&HF4) & "World" & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(5) & ChrW(&HDC)))}
            ' Each frame is its 4-character id, a 4-byte size, 2 flag bytes and then its body.
            frames.AddRange(latin.GetBytes(frame.Key))
            ' BitConverter gives the Int32 in the machine's little-endian order; reversed, the
            ' size is written most significant byte first.
            frames.AddRange(BitConverter.GetBytes(frame.Value.Length).Reverse())
            frames.AddRange({0, 0})
            frames.AddRange(frame.Value)
        Next
        ' The size fills only the last two header bytes, 7 bits each: 300 bytes give 300 >> 7 = 2
        ' and 300 And 127 = 44, and 2 * 128 + 44 = 300. CByte throws once frames.Count >> 7 passes
        ' 255.
        Dim tag As Byte() = {&H49, &H44, &H33, 3, 0, 0, 0, 0, CByte(frames.Count >> 7), CByte(frames.Count And 127)}
        Dim fileName As String = IO.Path.ChangeExtension(audio, ".lyrics.mp3")
        ' The tag is put in front of all of ffmpeg's MP3 under a new name, so the plain file is
        ' left as written.
        IO.File.WriteAllBytes(fileName, tag.Concat(frames).Concat(IO.File.ReadAllBytes(audio)).ToArray())
        Return fileName
    End Function

    ' The index of the frame whose colours the viewer shows.
    Private Shared Function ShownFrame(ByVal form As Form1) As Integer
        Dim color As Color = PixelOf(CType(GetField(form, "_bitmapViewer"), BitmapViewer).Bitmap, 30, 20)
        ' This inverts MakeMovie's colouring, and the rounding absorbs small codec errors. Red 41
        ' and green 7 give CInt(5.125) = 5 and CInt(0.875) = 1, so the frame is 5 + 32 * 1 = 37.
        Return CInt(color.R / 8) + 32 * CInt(color.G / 8)
    End Function

    Private Shared Function TextOf(ByVal form As Form, ByVal name As String) As String
        Return CType(GetField(form, name), Control).Text
    End Function

    Private Shared Function Rows(ByVal form As Form, ByVal name As String) As String()
        ' Each row becomes its text and first subitem joined by "=", as in "Title=Sea".
        Return CType(GetField(form, name), ListView).Items.Cast(Of ListViewItem)().Select(Function(row) row.Text & "=" & row.SubItems(1).Text).ToArray()
    End Function

    ' Form1 behind its licence check: the field initialisers and the constructor's indexer.
    Private Shared Function NewForm() As Form1
        Dim form As Form1 = CreateBehindLicenceCheck(Of Form1)(Sub(f)
                                                                   SetField(f, "_timeLabels", New ArrayList)
                                                                   SetField(f, "_aboutForm", New MultiFrameTiff.AboutForm)
                                                                   SetField(f, "_indexingDialog", New IndexingDialog)
                                                               End Sub)
        ' _asfIndexer is assigned as a non-public instance property, not through SetField.
        form.GetType().GetProperty("_asfIndexer", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(form, New AsfIndexer, Nothing)
        form.Show()
        Return form
    End Function

    ' File > Open with the reader that the Codec menu item chooses.
    Private Shared Sub Open(ByVal form As Form1, ByVal codec As String, ByVal fileName As String)
        ' The codec menu item is clicked first so that Open uses the reader it chose, and the
        ' dialog's answer is prepared before Open shows it.
        Click(form, codec)
        AnswerFileDialog(CType(GetField(form, "_openFileDialog"), FileDialog), fileName)
        Click(form, "_openMenuItem")
    End Sub

    <Fact>
    Public Sub EachReaderOpensItsFilesAndCloseReleasesThem()
        Using form As Form1 = NewForm()
            ' Each triple is the codec menu item, the movie's extension and the reader name
            ' expected in the label. Auto picks Quick Time for .mov and Windows Media for .wmv.
            For Each opening As String() In {New String() {"_autoMenuItem", ".mov", "Quick Time"}, New String() {"_autoMenuItem", ".wmv", "Windows Media"},
                                             New String() {"_qtMenuItem", ".mov", "Quick Time"}, New String() {"_wmMenuItem", ".wmv", "Windows Media"},
                                             New String() {"_dsMenuItem", ".wmv", "Direct Show"}}
                Dim fileName As String = MakeMovie(opening(1))
                Open(form, opening(0), fileName)
                Assert.Equal(opening(2), TextOf(form, "_readerValueLabel"))
                Assert.Equal(fileName, TextOf(form, "_fileNameTextBox"))
                ' Every open starts at frame 0, even with the previous movie still loaded.
                Assert.Equal(0, ShownFrame(form))
            Next
            Click(form, "_closeMenuItem")
            Assert.True(CType(GetField(form, "_bitmapViewer"), BitmapViewer).Bitmap.IsEmpty)
            Assert.Equal("", TextOf(form, "_readerValueLabel"))
            Assert.Equal("", TextOf(form, "_fileNameTextBox"))
            Assert.False(CType(GetField(form, "_next1FrameButton"), Button).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheTrackbarFrameAndSecondButtonsAndGoToShowTheRightFrames()
        Using form As Form1 = NewForm()
            Open(form, "_autoMenuItem", MakeMovie(".mov"))
            ' Setting the track bar's Value moves to frame 37 without any click.
            CType(GetField(form, "_trackBar"), TrackBar).Value = 37
            Assert.Equal(37, ShownFrame(form))
            CType(GetField(form, "_currentFrameTextBox"), TextBox).Text = "15"
            Click(form, "_loadFrameButton")
            Assert.Equal(15, ShownFrame(form))
            CType(GetField(form, "_currentFrameTextBox"), TextBox).Text = "abc"
            ' Text that does not parse shows the message and leaves frame 15 in place.
            Assert.Equal("Cannot parse entered index value.", MessageShownBy(Sub() Click(form, "_loadFrameButton")))
            Assert.Equal(15, ShownFrame(form))
            ' At 10 fps a second is 10 frames. From 15: +10 s is 115, -1 frame 114, -10 frames
            ' 104, -10 s 4, +1 frame 5, +10 frames 15, +1 s 25, -1 s 15.
            For Each stepping As KeyValuePair(Of String, Integer) In {New KeyValuePair(Of String, Integer)("_next10SecButton", 115),
                    New KeyValuePair(Of String, Integer)("_prev1FrameButton", 114), New KeyValuePair(Of String, Integer)("_prev10FramesButton", 104),
                    New KeyValuePair(Of String, Integer)("_prev10SecButton", 4), New KeyValuePair(Of String, Integer)("_next1FrameButton", 5),
                    New KeyValuePair(Of String, Integer)("_next10FramesButton", 15), New KeyValuePair(Of String, Integer)("_next1SecButton", 25),
                    New KeyValuePair(Of String, Integer)("_prev1SecButton", 15)}
                Click(form, stepping.Key)
                Assert.Equal(stepping.Value, ShownFrame(form))
            Next
            ' Frame 15 at 10 fps is 1.5 s, which the label shows as 00:00:02.
            Assert.Equal("Current Time: 00:00:02", TextOf(form, "_currentTimeLabel"))

            ' The DirectShow reader steps forward only.
            Open(form, "_dsMenuItem", MakeMovie(".mov"))
            ' With the DirectShow reader only the forward buttons stay usable.
            Assert.False(CType(GetField(form, "_prev1FrameButton"), Button).Enabled)
            Click(form, "_next1FrameButton")
            Click(form, "_next1FrameButton")
            Assert.Equal(2, ShownFrame(form))
            Assert.Equal("2", TextOf(form, "_currentFrameTextBox"))
        End Using
    End Sub

    <Fact>
    Public Sub AWindowsMediaFileWhoseVideoStartsAfterItsSoundShowsTheRightFrames()
        Using form As Form1 = NewForm()
            ' The video starts 46 ms after the sound, more than a frame at 25 fps.
            Open(form, "_autoMenuItem", MakeMovie(".wmv", 25, True))
            CType(GetField(form, "_trackBar"), TrackBar).Value = 60
            ' Frame 60 is red (60 Mod 32) * 8 = 224 and green 8, so the sound's head start must
            ' not shift the frame shown.
            Assert.Equal(60, ShownFrame(form))

            ' Direct Show gives each frame once, numbered as the other readers number them.
            Open(form, "_dsMenuItem", MakeMovie(".wmv", 25, True))
            Click(form, "_next1FrameButton")
            Click(form, "_next1FrameButton")
            Assert.Equal(2, ShownFrame(form))
        End Using
    End Sub

    <Fact>
    Public Sub TheInformationDataAndLyricsTabsShowWhatTheFileHolds()
        Using form As Form1 = NewForm()
            Open(form, "_autoMenuItem", MakeMovie(".wmv"))
            Assert.Equal("ASF (Advanced / Active Streaming Format)", TextOf(form, "_fileFormatValueLabel"))
            Assert.Equal("00:00:12", TextOf(form, "_durationValueLabel"))
            ' 120 frames are 12 s at 10 fps.
            Assert.Equal("120", TextOf(form, "_frameCountValueLabel"))
            Assert.Equal("10", TextOf(form, "_fpsValueLabel"))
            Assert.Equal("64", TextOf(form, "_widthValueLabel"))
            Assert.Equal("48", TextOf(form, "_heightValueLabel"))
            Assert.Equal("Format24bppRgb", TextOf(form, "_pixelFormatValueLabel"))
            ' Rows starting with "Encoder=" are dropped, so only the title and artist given to
            ' ffmpeg are compared.
            Assert.Equal({"Artist=Ann", "Title=Sea"}, Rows(form, "_metaDataListView").Where(Function(row) Not row.StartsWith("Encoder=")).ToArray())

            ' The cover is no video.
            Assert.Null(MessageShownBy(Sub() Open(form, "_autoMenuItem", MakeSongWithLyrics())))
            ' The song is read by Windows Media, and with no frames its cover picture is not taken
            ' as video.
            Assert.Equal("Windows Media", TextOf(form, "_readerValueLabel"))
            Assert.Equal("0", TextOf(form, "_frameCountValueLabel"))
            Assert.Contains("Title=Song", Rows(form, "_metaDataListView"))
            ' Each lyrics row gives its time in milliseconds and its text, in the order the file
            ' holds them.
            Assert.Equal({"500 ms=Hello", "1500 ms=World"}, Rows(form, "_lyricsListView"))
        End Using
    End Sub

    ' An ASF file without its index: the Simple Index Object at its end is cut off.
    Private Shared Function MakeUnindexedAsf() As String
        Dim fileName As String = MakeMovie(".wmv")
        Dim data As Byte() = IO.File.ReadAllBytes(fileName)
        ' Only the bytes before the index's GUID are kept, so the file ends where the index began.
        IO.File.WriteAllBytes(fileName, data.Take(SimpleIndexAt(data)).ToArray())
        Assert.Equal(-1, SimpleIndexAt(IO.File.ReadAllBytes(fileName)))
        Return fileName
    End Function

    Private Shared Function SimpleIndexAt(ByVal data As Byte()) As Integer
        Dim guid As Byte() = New Guid("33000890-E5B1-11CF-89F4-00A0C90349CB").ToByteArray()
        ' Every offset where 16 bytes still fit is tried, data.Length - 15 of them; the first
        ' match wins, and -1 comes back when there is none.
        Return Enumerable.Range(0, data.Length - 15).Where(Function(i) data.Skip(i).Take(16).SequenceEqual(guid)).DefaultIfEmpty(-1).First()
    End Function

    <Fact>
    Public Sub IndexAsfWritesAnIndexedCopyWithProgressAndCancelStopsIt()
        Using form As Form1 = NewForm()
            Dim source As String = MakeUnindexedAsf()
            Dim destination As String = IO.Path.Combine(Folder, Guid.NewGuid().ToString("N") & ".wmv")
            AnswerFileDialog(CType(GetField(form, "_indexOpenFileDialog"), FileDialog), source)
            AnswerFileDialog(CType(GetField(form, "_indexSaveFileDialog"), FileDialog), destination)
            Click(form, "_indexMenuItem")
            ' The index's entries, one a second (interval in 100 ns), cover the 12 s and the 3.1 s
            ' preroll.
            Dim indexed As Byte() = IO.File.ReadAllBytes(destination)
            Dim index As Integer = SimpleIndexAt(indexed)
            ' In the ASF layout the index's GUID, 8-byte size and 16-byte file id take 40 bytes,
            ' and the entry interval follows: 10000000 * 100 ns = 1 s.
            Assert.Equal(10000000L, BitConverter.ToInt64(indexed, index + 40))
            ' A 4-byte packet count comes next, then the entry count: 12 s + 3.1 s = 15.1 s,
            ' rounded up to 16 one-second entries.
            Assert.Equal(16, BitConverter.ToInt32(indexed, index + 52))
            Dim dialog As IndexingDialog = CType(GetField(form, "_indexingDialog"), IndexingDialog)
            Dim bar As ProgressBar = CType(GetField(dialog, "_progressBar"), ProgressBar)
            ' The bar counts milliseconds, 12000 for the 12 s movie, and ends full.
            Assert.Equal(12000, bar.Maximum)
            Assert.Equal(12000, bar.Value)
            Assert.False(dialog.Visible)

            ' Cancel pressed in the progress dialog.
            Dim cancelled As String = IO.Path.Combine(Folder, Guid.NewGuid().ToString("N") & ".wmv")
            ' The handler presses Cancel at the first Progress event, so indexing stops before it
            ' finishes.
            AddHandler CType(GetField(form, "_asfIndexer"), AsfIndexer).Progress, Sub(sender, e) Click(dialog, "_cancelButton")
            AnswerFileDialog(CType(GetField(form, "_indexOpenFileDialog"), FileDialog), source)
            AnswerFileDialog(CType(GetField(form, "_indexSaveFileDialog"), FileDialog), cancelled)
            Assert.Equal("The operation was cancelled.", MessageShownBy(Sub() Click(form, "_indexMenuItem")))
            Assert.False(IO.File.Exists(cancelled))
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheAboutBoxAndExitCloses()
        Using form As Form1 = NewForm()
            Dim about As Form = CType(GetField(form, "_aboutForm"), Form)
            ' The close is arranged before About is clicked, so the box is closed once it shows
            ' and the test can go on.
            WhenShown(Function() about, Sub() about.Close())
            Click(form, "_aboutMenuItem")
            Assert.IsType(Of MultiFrameTiff.AboutForm)(about)
            Click(form, "_exitMenuItem")
            ' Exit disposes the form, so the Using then disposes a form that is already disposed.
            Assert.True(form.IsDisposed)
        End Using
    End Sub

End Class
