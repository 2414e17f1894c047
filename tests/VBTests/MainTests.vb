Imports Dalrivex.GraphicsMill.Transforms
Imports Main

' The effects program: each effect through its menu item, its page in the dialog and OK.
Public Class MainTests

    ''' <summary>
    ''' Red and Blue are always compared through ToArgb below, since Color equality also checks
    ''' whether a colour is named, so Color.Red and FromArgb(255, 0, 0) would not be equal.
    ''' </summary>
    Private Shared ReadOnly Red As Color = Color.FromArgb(255, 0, 0)
    Private Shared ReadOnly Blue As Color = Color.FromArgb(0, 0, 255)

    ' A 60x40 picture of red and blue stripes, 5 pixels wide, red first, opened as the menu's
    ' Open does once its dialog returns the file.
    Private Shared Function OpenForm() As MainForm
        ' A fresh GUID name in the temp folder gives each call its own picture file, so tests
        ' running side by side never read each other's file.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        Using picture As New System.Drawing.Bitmap(60, 40)
            For x As Integer = 0 To 59
                For y As Integer = 0 To 39
                    ' x \ 5 numbers the stripes and an even stripe is red: columns 0 to 4 are red
                    ' and 5 to 9 blue. So column 2 and column 32 (stripe 6) are red, and column 59
                    ' (stripe 11) is blue, which the assertions below rely on.
                    picture.SetPixel(x, y, If((x \ 5) Mod 2 = 0, Red, Blue))
                Next
            Next
            picture.Save(path)
        End Using
        Dim form As New MainForm()
        form.Show()
        CallMethod(form, "OpenImage", path)
        Return form
    End Function

    Private Shared Function Shown(ByVal form As MainForm) As Dalrivex.GraphicsMill.Bitmap
        ' Every assertion on a result reads this viewer's Bitmap, so the tests check the image as
        ' shown, not any file.
        Return CType(GetField(form, "BitmapViewer1"), Dalrivex.GraphicsMill.WinControls.BitmapViewer).Bitmap
    End Function

    ' Runs the action; when it shows its dialog, sets the page's controls and presses OK (or
    ' Cancel).
    Private Shared Sub Answer(Of T As Control)(ByVal action As Action, ByVal setUp As Action(Of T), Optional ByVal ok As Boolean = True)
        ' A Windows Forms timer ticks on the UI thread from the message loop, and that loop keeps
        ' running while action waits in the modal dialog. So this handler can reach the dialog
        ' that action itself opened and is still waiting on.
        Dim timer As New Timer()
        timer.Interval = 20
        AddHandler timer.Tick, Sub()
                                   ' A tick may come before the dialog exists or is visible; the
                                   ' handler then returns and tries again 20 ms later, until a
                                   ' visible PropertyPageForm appears.
                                   Dim dialog As PropertyPageForm = Application.OpenForms.OfType(Of PropertyPageForm)().FirstOrDefault()
                                   If dialog Is Nothing OrElse Not dialog.Visible Then Return
                                   ' The timer is stopped before setUp so that no later tick acts
                                   ' on the same dialog again, either while the page is being set
                                   ' or after OK closes it.
                                   timer.Stop()
                                   ' Single needs exactly one control of type T directly on the
                                   ' dialog, so a different page type throws rather than setting
                                   ' the wrong page.
                                   setUp(dialog.Controls.OfType(Of T)().Single())
                                   ' OK applies the effect with the page's settings, while Cancel
                                   ' leaves the image as it was.
                                   If ok Then dialog.AcceptButton.PerformClick() Else dialog.CancelButton.PerformClick()
                               End Sub
        timer.Start()
        ' action returns only once the dialog has closed, so the timer is disposed after the page
        ' has been answered.
        action()
        timer.Dispose()
    End Sub

    Private Shared Sub RunEffect(Of T As Control)(ByVal form As MainForm, ByVal menuItem As String, ByVal setUp As Action(Of T), Optional ByVal ok As Boolean = True)
        ' The menu item is found by its field name on the form; PerformClick raises its Click
        ' handler, which shows the effect's dialog.
        Answer(Of T)(Sub() CType(GetField(form, menuItem), MenuItem).PerformClick(), setUp, ok)
    End Sub

    Private Shared Function Slider(ByVal page As Control, ByVal name As String) As TrackBarText
        Return CType(GetField(page, name), TrackBarText)
    End Function

    <Fact>
    Public Sub GlowSurroundsTheImageWithABlueHalo()
        Using form As MainForm = OpenForm()
            ' This run is cancelled with a spread of 20, so the width must stay 60.
            RunEffect(Of GlowPropertyPage)(form, "MenuItemGlow", Sub(page) Slider(page, "TrackBarTextSpread").Value = 20, False)
            Assert.Equal(60, Shown(form).Width)

            RunEffect(Of GlowPropertyPage)(form, "MenuItemGlow", Sub(page)
                                                                     Slider(page, "TrackBarTextIntensity").Value = 10
                                                                     Slider(page, "TrackBarTextSpread").Value = 5
                                                                 End Sub)
            ' A spread of 5 adds 5 pixels on each side: 60 + 2 * 5 = 70 wide and 40 + 2 * 5 = 50
            ' high.
            Assert.Equal(70, Shown(form).Width)
            Assert.Equal(50, Shown(form).Height)
            ' Row 25 is source row 20 moved down by the margin. Column 3 lies inside the 5-pixel
            ' halo, and column 5 is the source's column 0, which is red.
            Assert.Equal(Blue.ToArgb(), PixelOf(Shown(form), 3, 25).ToArgb())
            Assert.Equal(Red.ToArgb(), PixelOf(Shown(form), 5, 25).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub WaddleSwaysTheStripesTheWayEachArrowPoints()
        Dim pictures As New List(Of String)
        For Each arrow As Direction In {Direction.UpLeft, Direction.UpRight, Direction.DownLeft, Direction.DownRight}
            ' Each arrow gets a fresh form and picture, so the sways never pile up on one another.
            Using form As MainForm = OpenForm()
                RunEffect(Of WaddlePropertyPage)(form, "MenuItemWaddle", Sub(page)
                                                                             Slider(page, "TrackBarTextRadius").Value = 20
                                                                             CType(GetField(page, "DirectionSelector1"), DirectionSelector).Direction = arrow
                                                                         End Sub)
                ' Only the up-right arrow gets exact pixel checks; the other three are checked
                ' only by differing.
                If arrow = Direction.UpRight Then
                    ' Column 2 was all red; swayed along the up-right diagonal it shows blue at row 6 and
                    ' red at row 16.
                    Assert.Equal(Blue.ToArgb(), PixelOf(Shown(form), 2, 6).ToArgb())
                    Assert.Equal(Red.ToArgb(), PixelOf(Shown(form), 2, 16).ToArgb())
                End If
                Using copy As System.Drawing.Bitmap = Shown(form).ToGdiplusBitmap()
                    ' Column 30's 40 pixels, joined as ARGB numbers, make one comparable string
                    ' per arrow. The GDI+ copy exists so that GetPixel can read it, and it is
                    ' disposed each round.
                    pictures.Add(String.Join(",", Enumerable.Range(0, 40).Select(Function(y) copy.GetPixel(30, y).ToArgb())))
                End Using
            End Using
        Next
        ' Each arrow its own picture: opposite arrows sway the stripes opposite ways.
        Assert.Equal(4, pictures.Distinct().Count())
    End Sub

    <Fact>
    Public Sub ButtonizeLightsTheEdgesFacingTheLightAndShadesTheOthers()
        Using form As MainForm = OpenForm()
            RunEffect(Of ButtonizePropertyPage)(form, "MenuItemButtonize", Sub(page)
                                                                               ' The host limited the border to half the shorter side.
                                                                               Assert.Equal(20, Slider(page, "TrackBarTextBorderWidth").Maximum)
                                                                               Slider(page, "TrackBarTextBorderWidth").Value = 5
                                                                               CType(GetField(page, "RadioButtonFlat"), RadioButton).Checked = True
                                                                               CType(GetField(page, "DirectionSelectorLight"), DirectionSelector).Direction = Direction.DownRight
                                                                           End Sub)
            ' Lit from the lower right: the left edge (red) is shaded, the right edge (blue) lit.
            Assert.Equal(Color.FromArgb(128, 0, 0).ToArgb(), PixelOf(Shown(form), 4, 20).ToArgb())
            ' Border width 5 makes columns 0 to 4 and 55 to 59 the edges. Column 4 in the red
            ' stripe is halved to (128, 0, 0). Column 55 lies in stripe 11, which is blue, and
            ' goes halfway to white, (128, 128, 255).
            Assert.Equal(Color.FromArgb(128, 128, 255).ToArgb(), PixelOf(Shown(form), 55, 20).ToArgb())
            ' Column 5 lies just inside the border, so it keeps its plain source blue.
            Assert.Equal(Blue.ToArgb(), PixelOf(Shown(form), 5, 20).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub WaterDropRipplesAroundTheCentreOnly()
        Using form As MainForm = OpenForm()
            RunEffect(Of WaterDropPropertyPage)(form, "MenuItemWaterDrop", Sub(page)
                                                                               ' "30" is half of the 60-pixel width, which is what
                                                                               ' the page offers before any change.
                                                                               Assert.Equal("30", CType(GetField(page, "TextBoxCenterX"), TextBox).Text)
                                                                               CType(GetField(page, "TextBoxCenterX"), TextBox).Text = "12"
                                                                               Slider(page, "TrackBarTextAmplitude").Value = 3
                                                                               Slider(page, "TrackBarTextWaveLength").Value = 20
                                                                               CType(GetField(page, "RadioButtonLow"), RadioButton).Checked = True
                                                                           End Sub)
            ' Two pixels right of (12, 20) the first ring pushes the red edge of a stripe 1.6 pixels
            ' out, into the blue; beyond the radius of 30 nothing moves.
            Assert.Equal(Blue.ToArgb(), PixelOf(Shown(form), 14, 20).ToArgb())
            ' (40, 0) is red in the source (stripe 8). It lies sqrt(28 * 28 + 20 * 20), about 34.4
            ' pixels, from (12, 20), so it keeps its colour.
            Assert.Equal(Red.ToArgb(), PixelOf(Shown(form), 40, 0).ToArgb())
            ' A centre too large for an Integer is taken as 0, as text that is no number.
            RunEffect(Of WaterDropPropertyPage)(form, "MenuItemWaterDrop", Sub(page) CType(GetField(page, "TextBoxCenterX"), TextBox).Text = "99999999999")
        End Using
    End Sub

    <Fact>
    Public Sub SwirlTwistsTheStripesWithinReach()
        Using form As MainForm = OpenForm()
            RunEffect(Of SwirlPropertyPage)(form, "MenuItemSwirl", Sub(page)
                                                                       ' "20" is half of the 40-pixel height, which is the
                                                                       ' centre the page offers.
                                                                       Assert.Equal("20", CType(GetField(page, "TextBoxCenterY"), TextBox).Text)
                                                                       ' A number too large for an Integer goes back to the last one.
                                                                       CType(GetField(page, "TextBoxCenterY"), TextBox).Text = "99999999999"
                                                                       ' This is checked right after the assignment, so the
                                                                       ' box itself rejects the number before OK is
                                                                       ' pressed.
                                                                       Assert.Equal("20", CType(GetField(page, "TextBoxCenterY"), TextBox).Text)
                                                                       Slider(page, "TrackBarTextScale").Value = 50
                                                                       CType(GetField(page, "RadioButtonHigh"), RadioButton).Checked = True
                                                                   End Sub)
            ' Column 32 was all red; twisted round (30, 20) it takes in blue. The corners lie
            ' beyond the reach of 30 pixels.
            Assert.Contains(Blue.ToArgb(), Enumerable.Range(0, 40).Select(Function(y) PixelOf(Shown(form), 32, y).ToArgb()))
            ' (0, 0) lies sqrt(30 * 30 + 20 * 20), about 36 pixels, from (30, 20), and (59, 39)
            ' about 34.7. They keep the red of stripe 0 and the blue of stripe 11.
            Assert.Equal(Red.ToArgb(), PixelOf(Shown(form), 0, 0).ToArgb())
            Assert.Equal(Blue.ToArgb(), PixelOf(Shown(form), 59, 39).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub WaveBendsTheImageAndEnlargesItToFit()
        Using form As MainForm = OpenForm()
            RunEffect(Of WavePropertyPage)(form, "MenuItemWave", Sub(page)
                                                                     Slider(page, "TrackBarTextHorizontalAmplitude").Value = 4
                                                                     Slider(page, "TrackBarTextVerticalAmplitude").Value = 6
                                                                     CType(GetField(page, "RadioButtonSquare"), RadioButton).Checked = True
                                                                     CType(GetField(page, "CheckBoxEnlargeToFit"), CheckBox).Checked = True
                                                                 End Sub)
            ' 6 pixels more on the left and right, 4 above and below; the corner is background.
            Assert.Equal(72, Shown(form).Width)
            Assert.Equal(48, Shown(form).Height)
            Assert.Equal(Color.White.ToArgb(), PixelOf(Shown(form), 0, 0).ToArgb())
            ' The square wave shifts the rows 6 pixels one way or the other: at x 20, row 6 shows
            ' the source's column 20 (red), row 22 its column 8 (blue).
            Assert.Equal(Red.ToArgb(), PixelOf(Shown(form), 20, 6).ToArgb())
            ' With the 6-pixel left margin, shown column 20 is source column 14. The square wave
            ' moves it by 6 either way, to column 20 (stripe 4, red) or column 8 (stripe 1, blue).
            Assert.Equal(Blue.ToArgb(), PixelOf(Shown(form), 20, 22).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub WaveKeepsTheStartPhaseBelowTheWaveLengthOnTheSliderInUse()
        Using form As MainForm = OpenForm()
            RunEffect(Of WavePropertyPage)(form, "MenuItemWave", Sub(page)
                                                                     Dim phase As TrackBarText = Slider(page, "TrackBarTextHorizontalStartPhase")
                                                                     phase.Value = 100
                                                                     ' The slider's TrackBar has no focus yet, so 100 is
                                                                     ' kept as set.
                                                                     Assert.Equal(100, phase.Value)
                                                                     phase.Controls.OfType(Of TrackBar)().Single().Focus()
                                                                     phase.Value = 101
                                                                     ' Once the TrackBar has focus, 101 is not kept but
                                                                     ' replaced by 29. The dialog is then cancelled, so
                                                                     ' no wave is applied.
                                                                     Assert.Equal(29, phase.Value)
                                                                 End Sub, False)
        End Using
    End Sub

    <Fact>
    Public Sub PageCurlCurlsTheChosenCorner()
        Using form As MainForm = OpenForm()
            ' This page exposes the radio button as a member, so it is set directly rather than
            ' through GetField.
            RunEffect(Of PageCurlPropertyPage)(form, "MenuItemPageCurl", Sub(page) page.RadioButtonUpLeftHorizontal.Checked = True)
            ' The curled up-left corner shows white at (0, 0), while the far corner (59, 39) keeps
            ' the source's blue.
            Assert.Equal(Color.White.ToArgb(), PixelOf(Shown(form), 0, 0).ToArgb())
            Assert.Equal(Blue.ToArgb(), PixelOf(Shown(form), 59, 39).ToArgb())
        End Using
    End Sub

    ' The picture as the viewer shows it over white: a CMYK one converted by formula.
    Private Shared Function Viewed(ByVal form As MainForm) As Color()
        ' A clone is converted so that the viewer's own bitmap stays as shown for the steps that
        ' follow.
        Using copy As Dalrivex.GraphicsMill.Bitmap = Shown(form).Clone()
            If copy.HasAlpha Then copy.Channels.DiscardAlpha(Dalrivex.GraphicsMill.RgbColor.White)
            copy.ColorManagement.ConvertToContinuous(Dalrivex.GraphicsMill.ColorSpace.Rgb)
            Using view As System.Drawing.Bitmap = copy.ToGdiplusBitmap()
                ' Pixels come out row by row, with index i at (i Mod width, i \ width); at width
                ' 60, index 61 is pixel (1, 1).
                Return Enumerable.Range(0, view.Width * view.Height).Select(Function(i) view.GetPixel(i Mod view.Width, i \ view.Width)).ToArray()
            End Using
        End Using
    End Function

    ' A sky of 90% cyan and 20% magenta: each effect gives on the CMYK picture what it gives on
    ' its RGB view, as the viewer shows them.
    <Fact>
    Public Sub EffectsOnACmykPictureGiveWhatTheyGiveOnItsRgbView()
        Dim rgb As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        ' Both files share one GUID name, with the CMYK copy as a JPEG next to the PNG.
        Dim cmyk As String = IO.Path.ChangeExtension(rgb, ".jpg")
        Using form As MainForm = OpenForm()
            ' The same solid colour is written as an RGB PNG, then switched to CMYK and written as
            ' a JPEG at quality 100, so little JPEG loss adds to the conversion.
            Using picture As New ImageMagick.MagickImage(New ImageMagick.MagickColor(24, 204, 255), 60, 40)
                picture.Write(rgb)
                picture.ColorSpace = ImageMagick.ColorSpace.CMYK
                picture.Quality = 100
                picture.Write(cmyk)
            End Using
            For Each effect As Action In {Sub() RunEffect(Of GlowPropertyPage)(form, "MenuItemGlow", Sub(page) Slider(page, "TrackBarTextSpread").Value = 5),
                                          Sub() RunEffect(Of WavePropertyPage)(form, "MenuItemWave", Sub(page)
                                                                                                         Slider(page, "TrackBarTextHorizontalAmplitude").Value = 4
                                                                                                         CType(GetField(page, "CheckBoxEnlargeToFit"), CheckBox).Checked = True
                                                                                                     End Sub),
                                          Sub() RunEffect(Of PageCurlPropertyPage)(form, "MenuItemPageCurl", Sub(page) page.RadioButtonUpLeftHorizontal.Checked = True)}
                Dim views As New List(Of Color())
                For Each file As String In {rgb, cmyk}
                    ' For each effect the RGB file is opened and the effect applied, then the CMYK
                    ' file is opened and the same effect applied, so every run starts from a file
                    ' rather than from the last result.
                    CallMethod(form, "OpenImage", file)
                    effect()
                    views.Add(Viewed(form))
                Next
                Assert.Equal(views(0).Length, views(1).Length)
                For i As Integer = 0 To views(0).Length - 1
                    ' For each pixel the red, green and blue differences are summed, and at most 6
                    ' in all is allowed: for example 2 in each channel, or 6 in one.
                    Assert.InRange(Math.Abs(CInt(views(0)(i).R) - views(1)(i).R) + Math.Abs(CInt(views(0)(i).G) - views(1)(i).G) + Math.Abs(CInt(views(0)(i).B) - views(1)(i).B), 0, 6)
                Next
            Next
        End Using
    End Sub

    ' An effect's result keeps the picture's resolution, which Save As writes.
    <Fact>
    Public Sub AnEffectKeepsTheResolutionThatSaveAsWrites()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        Using form As MainForm = OpenForm()
            Using picture As New ImageMagick.MagickImage(New ImageMagick.MagickColor(200, 120, 40), 60, 40)
                ' 300 pixels per inch goes into the PNG; after the wave and Save As to JPEG, the
                ' same 300 must come back from the saved file.
                picture.Density = New ImageMagick.Density(300, ImageMagick.DensityUnit.PixelsPerInch)
                picture.Write(path)
            End Using
            CallMethod(form, "OpenImage", path)
            RunEffect(Of WavePropertyPage)(form, "MenuItemWave", Sub(page) Slider(page, "TrackBarTextHorizontalAmplitude").Value = 4)
            CallMethod(form, "SaveAs", IO.Path.ChangeExtension(path, ".jpg"))
        End Using
        Using saved As New ImageMagick.MagickImage(IO.Path.ChangeExtension(path, ".jpg"))
            Assert.Equal(300.0, saved.Density.X)
        End Using
    End Sub

    ' Save As writes a CMYK picture as PNG in the colours that the viewer shows.
    <Fact>
    Public Sub SaveAsWritesACmykPictureAsPngInTheColoursShown()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".jpg")
        Using form As MainForm = OpenForm()
            Using picture As New ImageMagick.MagickImage(New ImageMagick.MagickColor(24, 204, 255), 60, 40)
                picture.ColorSpace = ImageMagick.ColorSpace.CMYK
                picture.Write(path)
            End Using
            CallMethod(form, "OpenImage", path)
            CallMethod(form, "SaveAs", IO.Path.ChangeExtension(path, ".png"))
            Using saved As New System.Drawing.Bitmap(IO.Path.ChangeExtension(path, ".png"))
                ' Viewed(form)(0) is pixel (0, 0) of the viewer's RGB view, compared here with the
                ' saved PNG's own pixel (0, 0).
                Assert.Equal(Viewed(form)(0).ToArgb(), saved.GetPixel(0, 0).ToArgb())
            End Using
        End Using
    End Sub

    ' A file that isn't a picture, then a format that the library doesn't write: each time a
    ' message box tells why, and the picture opened before stays, unsaved.
    <Fact>
    Public Sub OpenAndSaveAsShowTheLibrarysErrorAndGoOn()
        Dim notPicture As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        IO.File.WriteAllText(notPicture, "not a picture")
        Dim xyz As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xyz")
        Using form As MainForm = OpenForm()
            ' The exact text is asserted, so the box must carry the library's message for a file
            ' that is not a picture.
            Assert.Equal("The media data is corrupted.", MessageShownBy(Sub() CallMethod(form, "OpenImage", notPicture)))
            Assert.Equal("The media format is not supported.", MessageShownBy(Sub() CallMethod(form, "SaveAs", xyz)))
            ' After both failures the 60x40 striped picture from OpenForm is still shown, and
            ' column 2 lies in the first, red stripe.
            Assert.Equal(60, Shown(form).Width)
            Assert.Equal(Red.ToArgb(), PixelOf(Shown(form), 2, 20).ToArgb())
            Assert.False(IO.File.Exists(xyz))
        End Using
    End Sub

    ' Save As, once its dialog returns the file name; the SWF page sets the compression.
    Private Shared Function SavedAsSwf(ByVal jpeg As Boolean) As Byte()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".swf")
        Using form As MainForm = OpenForm()
            Answer(Of SwfPropertyPage)(Sub() CallMethod(form, "SaveAs", path), Sub(page)
                                                                                   ' The quality slider starts disabled and follows the
                                                                                   ' JPEG choice, enabled only while JPEG compression
                                                                                   ' is picked.
                                                                                   Assert.False(Slider(page, "TrackBarTextQuality").Enabled)
                                                                                   CType(GetField(page, "RadioButtonJpeg"), RadioButton).Checked = jpeg
                                                                                   Assert.Equal(jpeg, Slider(page, "TrackBarTextQuality").Enabled)
                                                                               End Sub)
        End Using
        Dim swf As Byte() = IO.File.ReadAllBytes(path)
        ' FWS marks an uncompressed SWF, and bytes 4 to 7 hold the whole file length as a
        ' little-endian Int32.
        Assert.Equal("FWS", Text.Encoding.ASCII.GetString(swf, 0, 3))
        Assert.Equal(swf.Length, BitConverter.ToInt32(swf, 4))
        ' The frame's rectangle: 5 bits give the size of the four fields, Xmin, Xmax, Ymin, Ymax,
        ' in twips (20 to the pixel).
        Dim bits As String = String.Concat(swf.Skip(8).Take(8).Select(Function(b) Convert.ToString(b, 2).PadLeft(8, "0"c)))
        Dim size As Integer = Convert.ToInt32(bits.Substring(0, 5), 2)
        ' Xmax comes after the size field and Xmin; 60 pixels are 1200 twips and 40 pixels are
        ' 800.
        Assert.Equal(60 * 20, Convert.ToInt32(bits.Substring(5 + size, size), 2))
        ' Ymax comes 3 * size bits after the size field. The rectangle ends at 5 + 4 * size bits,
        ' which the return rounds up to whole bytes before skipping the 2-byte frame rate and the
        ' 2-byte frame count. For example, size 12 gives 53 bits, or 7 bytes, so the tag starts at
        ' 8 + 7 + 4 = 19.
        Assert.Equal(40 * 20, Convert.ToInt32(bits.Substring(5 + 3 * size, size), 2))
        ' The first tag after the header holds the picture: its code and body from here on.
        Return swf.Skip(8 + (5 + 4 * size + 7) \ 8 + 4).ToArray()
    End Function

    <Fact>
    Public Sub SaveAsSwfWithZipKeepsThePixels()
        Dim tag As Byte() = SavedAsSwf(False)
        ' The tag's first UInt16 holds the code in its upper 10 bits and a short length in its
        ' lower 6, so shifting right by 6 leaves the code the zip choice writes.
        Assert.Equal(20, BitConverter.ToUInt16(tag, 0) >> 6)
        ' After the 2-byte code, the 4-byte long length and the 2-byte character id, byte 8 is the
        ' bitmap format and bytes 9 and 10 hold the width.
        Assert.Equal(60, BitConverter.ToUInt16(tag, 9))
        ' Zlib data after 2 bytes of header: 0RGB pixels, red first, blue from the sixth on.
        Dim pixels(23) As Byte
        ' The zlib stream begins at byte 13, after the 2-byte height. Skipping its 2-byte header,
        ' at offset 15, leaves raw deflate data for DeflateStream.
        Using inflate As New IO.Compression.DeflateStream(New IO.MemoryStream(tag, 15, tag.Length - 15), IO.Compression.CompressionMode.Decompress)
            inflate.Read(pixels, 0, 24)
        End Using
        ' The 24 bytes are the first six 4-byte pixels of row 0: the first is red, and the sixth,
        ' source column 5, is blue.
        Assert.Equal(New Byte() {0, 255, 0, 0}, pixels.Take(4).ToArray())
        Assert.Equal(New Byte() {0, 0, 0, 255}, pixels.Skip(20).ToArray())
    End Sub

    <Fact>
    Public Sub SaveAsSwfWithJpegHoldsAJpegOfTheImage()
        Dim tag As Byte() = SavedAsSwf(True)
        ' Here the length is in long form, an Int32 at byte 2, which the next line uses.
        Assert.Equal(21, BitConverter.ToUInt16(tag, 0) >> 6)
        ' The JPEG data starts at byte 8, after the 2-byte character id, so its length is the tag
        ' length less 2.
        Using picture As New System.Drawing.Bitmap(New IO.MemoryStream(tag, 8, BitConverter.ToInt32(tag, 2) - 2))
            Assert.Equal(New Size(60, 40), picture.Size)
            ' JPEG is lossy, so column 2's red is checked loosely, as high red and low blue,
            ' rather than exactly.
            Assert.True(picture.GetPixel(2, 20).R > 200 AndAlso picture.GetPixel(2, 20).B < 60)
        End Using
    End Sub
End Class
