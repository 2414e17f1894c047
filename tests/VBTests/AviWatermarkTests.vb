Imports Dalrivex.GraphicsMill.WinControls
Imports Form1 = AviWatermark.Form1

Public Class AviWatermarkTests

    ' A 2 s AVI (FFV1 video, 160x120 at 10 fps) with a 440 Hz tone (8 kHz, 16-bit mono PCM).
    ' Frame n is coloured red n * 8, green and blue 255.
    Private Shared Function MakeAvi() As String
        ' Each call writes a new GUID-named file under the temporary folder.
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")
        ' 2 s at 10 fps gives frames 0 to 19, with red running from 0 to 152 in steps of 8. FFV1
        ' is lossless, so the source colours come back exactly.
        Run("ffmpeg", "-v error -f lavfi -i ""color=c=white:s=160x120:r=10:d=2,geq=r='N*8':g=255:b=255"" " &
            "-f lavfi -i ""sine=frequency=440:sample_rate=8000:duration=2"" -c:v ffv1 -c:a pcm_s16le """ & fileName & """")
        Return fileName
    End Function

    ' A 32x32 picture of red at half transparency.
    Private Shared Function HalfRedPng() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        ' The 32-bit ARGB format keeps the alpha channel through the PNG save, so the watermark
        ' blends with the frame rather than covering it.
        Using picture As New System.Drawing.Bitmap(32, 32, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(picture)
                ' An alpha of 128 out of 255 is close to half.
                g.Clear(Color.FromArgb(128, 255, 0, 0))
            End Using
            picture.Save(path)
        End Using
        Return path
    End Function

    Private Shared Sub SetText(ByVal form As Form, ByVal name As String, ByVal text As String)
        CType(GetField(form, name), TextBox).Text = text
    End Sub

    ' Ticks the check box as a click does.
    Private Shared Sub Check(ByVal form As Form, ByVal name As String)
        ' OnClick toggles the box, so calling this twice would untick it again.
        CallMethod(GetField(form, name), "OnClick", EventArgs.Empty)
    End Sub

    Private Shared Function Preview(ByVal form As Form1) As Dalrivex.GraphicsMill.Bitmap
        Return CType(GetField(form, "previewBitmapViewer"), BitmapViewer).Bitmap
    End Function

    ' The pixels of the 100 x 30 area at the left edge from row top that are nearly black.
    Private Shared Function DarkPixels(ByVal bitmap As Dalrivex.GraphicsMill.Bitmap, ByVal top As Integer) As Integer
        Dim count As Integer = 0
        ' GetPixel needs a GDI+ bitmap, so the library bitmap is converted first and the copy is
        ' disposed afterwards.
        Using pixels As System.Drawing.Bitmap = bitmap.ToGdiplusBitmap()
            For y As Integer = top To top + 29
                For x As Integer = 0 To 99
                    ' The frame's green and blue are 255, so its HSL brightness is at least 0.5,
                    ' and the blended red stays near 0.65. Only drawn text falls below 0.3. The
                    ' area holds 100 x 30 = 3000 pixels, which is the upper bound used in the
                    ' asserts.
                    If pixels.GetPixel(x, y).GetBrightness() < 0.3 Then count += 1
                Next
            Next
        End Using
        Return count
    End Function

    ' Form1 behind its licence check, with the AVI opened through File > Open.
    Private Shared Function OpenForm(ByVal fileName As String) As Form1
        Dim form As Form1 = CreateBehindLicenceCheck(Of Form1)()
        CallMethod(form, "InitializeSample")
        form.Show()
        ' The open dialog is answered before the menu click that shows it.
        AnswerFileDialog(CType(GetField(form, "aviOpenFileDialog"), FileDialog), fileName)
        Click(form, "OpenToolStripMenuItem")
        Return form
    End Function

    ' Image watermark (placed by a click on the preview at the picture's pixel 100, 10), text
    ' watermark at 0, 85 in a 14 pt font and timer (time and frame) at 0, 50 in a 10 pt font,
    ' both chosen in the font dialogs.
    Private Shared Sub SetWatermarks(ByVal form As Form1)
        ' Each option is ticked before its settings are filled in.
        Check(form, "drawImageWatermarkCheckBox")
        AnswerFileDialog(CType(GetField(form, "imageWatermarkOpenFileDialog"), FileDialog), HalfRedPng())
        ' The browse button shows the image dialog, which is already answered with the half-red
        ' PNG.
        CType(GetField(form, "browseImageButton"), Button).PerformClick()
        Check(form, "pointImageWatermarkCheckBox")
        Dim viewer As BitmapViewer = CType(GetField(form, "previewBitmapViewer"), BitmapViewer)
        ' The preview draws the 160x120 frame unscaled and centred, so the click point is the
        ' frame's margin plus 100, 10. In a 400x300 client area that is 220, 100.
        Dim point As New Point((viewer.ClientSize.Width - 160) \ 2 + 100, (viewer.ClientSize.Height - 120) \ 2 + 10)
        ' Left button, one click, no wheel delta.
        CallMethod(viewer, "OnMouseDown", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, point.X, point.Y, 0))

        Check(form, "drawTextWatermarkCheckBox")
        SetText(form, "textWatermarkTextBox", "Watermark")
        SetText(form, "textYOffsetTextBox", "85")
        ' The text lands 85 pixels down from the frame's top, at x 0.
        ChooseFontSize(form, "textWatermarkFontDialog", "textFontButton", 14)

        Check(form, "drawTimerWatermarkCheckBox")
        ' An empty prefix leaves only the time and frame in the timer.
        SetText(form, "timerPrefixTextBox", "")
        SetText(form, "timerYOffsetTextBox", "50")
        CType(GetField(form, "timerStyleComboBox"), ComboBox).SelectedItem = "FancyTime"
        ChooseFontSize(form, "timerWatermarkFontDialog", "timerFontButton", 10)
    End Sub

    ' Clicks the font button and answers its font dialog with the size.
    Private Shared Sub ChooseFontSize(ByVal form As Form1, ByVal dialogName As String, ByVal buttonName As String, ByVal size As Integer)
        Dim dialog As FontDialog = CType(GetField(form, dialogName), FontDialog)
        ' The answer is set up before the button is clicked, because the click shows the font
        ' dialog and waits until it closes.
        WhenShown(Function() CType(GetField(dialog, "form"), Form),
                  Sub()
                      ' The size list holds its entries as strings, so the number is converted
                      ' before it is selected.
                      CType(GetField(dialog, "fontsizeListBox"), ListBox).SelectedItem = size.ToString()
                      CType(GetField(dialog, "okButton"), Button).PerformClick()
                  End Sub)
        CType(GetField(form, buttonName), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub OpeningAnAviPreviewsItsFrame25OrItsLast()
        Using form As Form1 = OpenForm(MakeAvi())
            ' The sample at 5, 5 is untouched frame colour.
            Dim pixel As Color = PixelOf(Preview(form), 5, 5)
            Assert.Equal(New Size(160, 120), New Size(Preview(form).Width, Preview(form).Height))
            ' With only 20 frames, the preview falls back on the last one, frame 19, whose red is
            ' 19 x 8 = 152.
            Assert.InRange(CInt(pixel.R), 148, 156)
            Assert.True(CType(GetField(form, "applyMenuItem"), ToolStripItem).Enabled)
            Assert.True(CType(GetField(form, "drawImageWatermarkCheckBox"), CheckBox).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ThePreviewShowsTheImageTextAndTimerWatermarksWhereTheyArePut()
        Using form As Form1 = OpenForm(MakeAvi())
            SetWatermarks(form)
            ' The click on the preview fills in the image offsets, 100 and 10.
            Assert.Equal("100", CType(GetField(form, "imageXOffsetTextBox"), TextBox).Text)
            Assert.Equal("10", CType(GetField(form, "imageYOffsetTextBox"), TextBox).Text)
            ' The library font is converted to a System.Drawing font to read its size, and the
            ' size is rounded to absorb point conversion.
            Assert.Equal(14.0, Math.Round(CType(CType(GetField(form, "_textFont"), Dalrivex.GraphicsMill.Drawing.Font), Font).SizeInPoints))
            Assert.Equal(10.0, Math.Round(CType(CType(GetField(form, "_timerFont"), Dalrivex.GraphicsMill.Drawing.Font), Font).SizeInPoints))

            ' Half transparent red over the frame.
            Dim pixel As Color = PixelOf(Preview(form), 110, 20)
            ' Half of red 255 over the frame's red 152 gives about 204, and half of green 0 over
            ' 255 gives about 128.
            Assert.InRange(CInt(pixel.R), 195, 215)
            Assert.InRange(CInt(pixel.G), 120, 135)
            ' x 99 is one pixel left of the watermark, which spans x 100 to 131 and y 10 to 41, so
            ' green stays at 255.
            Assert.InRange(CInt(PixelOf(Preview(form), 99, 20).G), 250, 255)
            ' The timer lies in rows 50 to 79 and the text in rows 85 to 114. In each, at least 30
            ' of the 3000 pixels must be dark.
            Assert.InRange(DarkPixels(Preview(form), 50), 30, 3000)
            Assert.InRange(DarkPixels(Preview(form), 85), 30, 3000)
            ' Rows 15 to 44 of the first 100 columns hold neither text nor the image, which starts
            ' at x 100.
            Assert.Equal(0, DarkPixels(Preview(form), 15))
        End Using
    End Sub

    <Fact>
    Public Sub ApplyingWritesEveryFrameWatermarkedAtTheSameRateWithTheAudio()
        ' The source is kept so that its audio can be compared with the written file's.
        Dim source As String = MakeAvi()
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")
        Using form As Form1 = OpenForm(source)
            SetWatermarks(form)
            ' The save dialog is answered before Apply, which shows it.
            AnswerFileDialog(CType(GetField(form, "aviSaveFileDialog"), FileDialog), fileName)
            Click(form, "applyMenuItem")
        End Using

        Using reader As New Dalrivex.GraphicsMill.Codecs.AviReader(fileName), original As New Dalrivex.GraphicsMill.Codecs.AviReader(source)
            ' All 20 frames are written, at the source's 10 fps.
            Assert.Equal(20, reader.FrameCount)
            Assert.Equal(10, reader.FramesPerSecond)
            ' FFV1 isn't among the compressors, so the program falls back on Microsoft Video 1.
            Assert.Equal(Dalrivex.GraphicsMill.Codecs.AviCompressor.MSVideo1, reader.CompressorHandler)
            Dim previousTimer As New List(Of Boolean)
            For i As Integer = 0 To 19
                Dim frame As New Dalrivex.GraphicsMill.Bitmap()
                reader.LoadFrame(i).GetBitmap(frame)
                ' Microsoft Video 1 is lossy, so the blended green gets a wider range here than in
                ' the preview.
                Assert.InRange(CInt(PixelOf(frame, 110, 20).G), 110, 145)
                Assert.InRange(DarkPixels(frame, 85), 30, 3000)
                ' The timer's text (hh:mm:ss.frame) changes from frame to frame.
                Dim timer As New List(Of Boolean)
                Using pixels As System.Drawing.Bitmap = frame.ToGdiplusBitmap()
                    ' The timer area is the full 160-pixel width across rows 50 to 79, recorded as
                    ' one dark-or-not flag per pixel.
                    For x As Integer = 0 To 159
                        For y As Integer = 50 To 79
                            timer.Add(pixels.GetPixel(x, y).GetBrightness() < 0.3)
                        Next
                    Next
                End Using
                Assert.Contains(True, timer)
                ' On the first pass the previous list is empty, so the two differ trivially. From
                ' then on, each frame's timer must draw differently from the one before.
                Assert.NotEqual(previousTimer, timer)
                previousTimer = timer
            Next

            Assert.Equal(1, reader.AudioManager.AudioStreamCount)
            ' The 2 s track reports 2000, the same length as the source's.
            Assert.Equal(2000, reader.AudioManager.GetDuration(0))
            Dim written As New IO.MemoryStream(), copied As New IO.MemoryStream()
            reader.AudioManager.ExportAudioStream(0, written)
            original.AudioManager.ExportAudioStream(0, copied)
            ' The written track must be byte for byte the same as the source's exported track.
            Assert.Equal(copied.ToArray(), written.ToArray())
        End Using
    End Sub

    ' 30 MJPEG frames whose last two are dropped (their chunks empty), as capture programs write them.
    <Fact>
    Public Sub ApplyingWritesEveryFrameOfAnAviWhoseLastChunksAreEmpty()
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")
        ' The MJPEG file comes from the viewer tests' generator, with chunks 28 and 29 emptied.
        Using form As Form1 = OpenForm(EmptyVideoChunks(AviViewerTests.MakeAvi("mjpeg -q:v 2 -t 3"), 28, 29))
            ' Only the text watermark is ticked, with its text left as the form set it.
            Check(form, "drawTextWatermarkCheckBox")
            AnswerFileDialog(CType(GetField(form, "aviSaveFileDialog"), FileDialog), fileName)
            ' Applying must finish without any message box.
            Assert.Null(MessageShownBy(Sub() Click(form, "applyMenuItem")))
        End Using
        Using reader As New Dalrivex.GraphicsMill.Codecs.AviReader(fileName)
            ' The two empty chunks still count, so the output keeps all 30 frames.
            Assert.Equal(30, reader.FrameCount)
        End Using
    End Sub

    <Fact>
    Public Sub ApplyingWithNoWatermarkAndOpeningAnAviWithoutVideoShowTheirMessages()
        Using form As Form1 = OpenForm(MakeAvi())
            AnswerFileDialog(CType(GetField(form, "aviSaveFileDialog"), FileDialog), IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi"))
            ' No watermark box has been ticked on this form, so applying is refused with this
            ' message.
            Assert.Equal("Error. Cannot apply watermark. Please select at least one watermark.", MessageShownBy(Sub() Click(form, "applyMenuItem")))

            Dim sound As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".avi")
            ' The lavfi sine source on its own gives an AVI with an audio stream and no video.
            Run("ffmpeg", "-v error -f lavfi -i sine=duration=1 -c:a pcm_s16le """ & sound & """")
            AnswerFileDialog(CType(GetField(form, "aviOpenFileDialog"), FileDialog), sound)
            Assert.Equal("Sample error. Cannot open specified AVI file.", MessageShownBy(Sub() Click(form, "OpenToolStripMenuItem")))
        End Using
    End Sub

    <Fact>
    Public Sub AboutOpensTheAboutBoxAndExitCloses()
        Using form As Form1 = OpenForm(MakeAvi())
            AboutThenExit(form, "AboutToolStripMenuItem", "ExitToolStripMenuItem")
        End Using
    End Sub

End Class
