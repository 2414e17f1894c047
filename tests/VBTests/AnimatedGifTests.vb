Imports AnimatedGif
Imports ImageMagick

' 008 AnimatedGif, behind its licence check. The test GIF is made with ImageMagick: three frames
' of their own sizes and offsets on a 60 x 40 screen, with delays 10, 20, 30 and two playbacks.
Public Class AnimatedGifTests

    ''' <summary>
    ''' Frame i is drawn in Colors(i): red, lime, blue.
    ''' </summary>
    Private Shared ReadOnly Colors As MagickColor() = {MagickColors.Red, MagickColors.Lime, MagickColors.Blue}

    Private Shared Function MakeGif() As String
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".gif")
        ' The library loads ImageMagick's native code the way it runs beside GDI+ (Bitmap's type initialiser).
        Dim loadsImageMagick As New Dalrivex.GraphicsMill.Bitmap()
        Using frames As New MagickImageCollection()
            For i As Integer = 0 To 2
                ' Frame sizes grow by 10 x 5 per frame: 20 x 10, 30 x 15, 40 x 20.
                Dim frame As New MagickImage(Colors(i), CUInt(20 + 10 * i), CUInt(10 + 5 * i))
                ' Each frame sits on a 60 x 40 page at offset (5i, 2i): (0, 0), (5, 2), (10, 4).
                frame.Page = New MagickGeometry(5 * i, 2 * i, 60UI, 40UI)
                ' Delays 10, 20, 30 let ReadBack tell the frames apart after they are resized or
                ' optimised.
                frame.AnimationDelay = CUInt(10 * (i + 1))
                frame.GifDisposeMethod = GifDisposeMethod.Background
                frames.Add(frame)
            Next
            ' The loop count belongs to the whole file, so it is set once, on the first frame.
            ' ReadBack reports it as "x2".
            frames(0).AnimationIterations = 2UI
            frames.Write(fileName, MagickFormat.Gif)
        End Using
        Return fileName
    End Function

    ' Form1 with what its constructor does after the licence check, and the GIF opened from the menu.
    Private Shared Function OpenForm(ByVal fileName As String) As Form1
        ' A ResizeOptionsFrame is put in _transformDialog so that the tests can reach its controls
        ' through GetField.
        Dim form As Form1 = CreateBehindLicenceCheck(Of Form1)(Sub(f) SetField(f, "_transformDialog", New ResizeOptionsFrame()))
        CallMethod(form, "InitializeSample")
        CType(GetField(form, "_openFileDialog"), OpenFileDialog).Filter = Dalrivex.GraphicsMill.Codecs.FormatManager.GetFormatDescription(7L) & "|" & Dalrivex.GraphicsMill.Codecs.FormatManager.GetFilterString(7L)
        CallMethod(form, "CloseGif")
        form.Show()
        AnswerFileDialog(CType(GetField(form, "_openFileDialog"), FileDialog), fileName)
        Click(form, "_openMenuItem")
        Return form
    End Function

    Private Shared Function Shown(ByVal form As Form1) As Dalrivex.GraphicsMill.Bitmap
        Return CType(GetField(form, "_bitmapViewer"), Dalrivex.GraphicsMill.WinControls.BitmapViewer).Bitmap
    End Function

    Private Shared Function ReadBack(ByVal fileName As String) As String
        Dim result As String = ""
        Using reader As New Dalrivex.GraphicsMill.Codecs.GifReader(fileName)
            ' For the GIF made above, this reads as "60x40 x2: 20x10+0+0/10 30x15+5+2/20
            ' 40x20+10+4/30", one entry per frame giving size, offset and delay.
            result = reader.Width & "x" & reader.Height & " x" & reader.PlaybackCount & ":"
            For i As Integer = 0 To reader.FrameCount - 1
                Dim frame As Dalrivex.GraphicsMill.Codecs.GifFrame = CType(reader.LoadFrame(i), Dalrivex.GraphicsMill.Codecs.GifFrame)
                result &= " " & frame.Width & "x" & frame.Height & "+" & frame.Left & "+" & frame.Top & "/" & frame.Delay
            Next
        End Using
        Return result
    End Function

    ' A dialog answered as a user would: set it up, then press the button.
    Private Shared Sub AnswerDialog(ByVal dialog As Form, ByVal setUp As Action, ByVal button As String)
        ' The setup and the button click run only once the dialog is actually shown, because the
        ' menu click that follows opens it modally.
        WhenShown(Function() dialog, Sub()
                                         setUp()
                                         CType(GetField(dialog, button), Button).PerformClick()
                                     End Sub)
    End Sub

    <Fact>
    Public Sub OpeningShowsThumbnailsTheInfoTreeAndTheFirstFrame()
        Using form As Form1 = OpenForm(MakeGif())
            Assert.Equal(3, CType(GetField(form, "_thumbnailsListView"), ListView).Items.Count)
            Dim thumbnails As ImageList = CType(GetField(form, "_thumbnailsImageList"), ImageList)
            Assert.Equal(3, thumbnails.Images.Count)
            ' Frame 0 (20 x 10) keeps its proportions: 90 x 45 in the middle of its 90 x 90 thumbnail.
            Dim thumbnail As System.Drawing.Bitmap = CType(thumbnails.Images(0), System.Drawing.Bitmap)
            ' (45, 10) lies in the white band above the frame, which covers roughly rows 22 to 67.
            Assert.Equal(System.Drawing.Color.White.ToArgb(), thumbnail.GetPixel(45, 10).ToArgb())
            Assert.Equal(System.Drawing.Color.Red.ToArgb(), thumbnail.GetPixel(45, 45).ToArgb())
            Assert.Equal(3, CType(GetField(form, "_layersRootNode"), TreeNode).Nodes.Count)
            Assert.Contains("Width", CType(GetField(form, "_infoTreeView"), TreeView).Nodes(0).Nodes(0).Text)
            ' Only the first frame is shown, at its own 20-pixel width rather than the 60 x 40
            ' screen.
            Assert.Equal(20, Shown(form).Width)
            Assert.Equal(System.Drawing.Color.Red.ToArgb(), PixelOf(Shown(form), 1, 1).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub FramesAreBrowsedFromTheThumbnailsAndTheTree()
        Using form As Form1 = OpenForm(MakeGif())
            ' Item 2 is the 40 x 20 blue frame.
            CType(GetField(form, "_thumbnailsListView"), ListView).Items(2).Selected = True
            Assert.Equal(40, Shown(form).Width)
            Assert.Equal(System.Drawing.Color.Blue.ToArgb(), PixelOf(Shown(form), 1, 1).ToArgb())
            Dim root As TreeNode = CType(GetField(form, "_layersRootNode"), TreeNode)
            root.Expand()
            ' Choosing frame 1 in the tree shows that 30-wide frame and also selects its
            ' thumbnail.
            CType(GetField(form, "_infoTreeView"), TreeView).SelectedNode = root.Nodes(1)
            Assert.Equal(30, Shown(form).Width)
            Assert.True(CType(GetField(form, "_thumbnailsListView"), ListView).Items(1).Selected)
        End Using
    End Sub

    <Fact>
    Public Sub ResizingKeepsProportionsAndDelaysOfEveryFrame()
        Using form As Form1 = OpenForm(MakeGif())
            Dim options As ResizeOptionsFrame = CType(GetField(form, "_transformDialog"), ResizeOptionsFrame)
            ' With proportions kept, width 120 makes the screen 120 x 80. Sizes and offsets of
            ' every frame double, for example 30x15+5+2 becoming 60x30+10+4, and the delays stay
            ' the same.
            AnswerDialog(options, Sub()
                                      CType(GetField(options, "_proportionsCheckBox"), CheckBox).Checked = True
                                      CType(GetField(options, "_optimizationFlag"), CheckBox).Checked = False
                                      CType(GetField(options, "_widthTextBox"), TextBox).Text = "120"
                                      CType(GetField(options, "_qualityComboBox"), ComboBox).SelectedIndex = 0
                                  End Sub, "_okButton")
            ' The resized GIF goes to a temporary file, which is read back below, and Save becomes
            ' available.
            Click(form, "ResizeGifToolStripMenuItem")
            Dim temp As String = CStr(GetField(form, "_tempFileName"))
            Assert.Equal("120x80 x2: 40x20+0+0/10 60x30+10+4/20 80x40+20+8/30", ReadBack(temp))
            Assert.True(CType(GetField(form, "_saveMenuItem"), ToolStripMenuItem).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OptimizingKeepsTheScreenTheFramesAndTheirDelays()
        Dim fileName As String = MakeGif()
        Using form As Form1 = OpenForm(fileName)
            ' Optimising may change frame sizes and offsets, so only the screen, loop count, frame
            ' count and delays are matched exactly.
            Click(form, "OptimizeGifToolStripMenuItem")
            Dim optimized As String = ReadBack(CStr(GetField(form, "_tempFileName")))
            Assert.Matches("^60x40 x2: \S+/10 \S+/20 \S+/30$", optimized)
            Assert.Equal(3, CType(GetField(form, "_thumbnailsListView"), ListView).Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SavingOverwritesTheOriginalAndSaveAsWritesANewFile()
        Dim fileName As String = MakeGif()
        Using form As Form1 = OpenForm(fileName)
            Dim options As ResizeOptionsFrame = CType(GetField(form, "_transformDialog"), ResizeOptionsFrame)
            ' Only the width is set. The read-back screen of 30 x 20 is half of 60 x 40.
            AnswerDialog(options, Sub() CType(GetField(options, "_widthTextBox"), TextBox).Text = "30", "_okButton")
            Click(form, "ResizeGifToolStripMenuItem")
            ' Save writes the temporary result over the file that was opened.
            Click(form, "_saveMenuItem")
            Assert.StartsWith("30x20 x2:", ReadBack(fileName))

            Dim copy As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".gif")
            AnswerFileDialog(CType(GetField(form, "_saveFileDialog"), FileDialog), copy)
            Click(form, "_saveAsMenuItem")
            Assert.Equal(ReadBack(fileName), ReadBack(copy))
            ' After Save As, the copy becomes the file that later saves go to.
            Assert.Equal(copy, CStr(GetField(form, "_originalFileName")))
        End Using
    End Sub

    <Fact>
    Public Sub SavingAsTheOpenFileKeepsItAndTheProgramWorking()
        Dim fileName As String = MakeGif()
        Dim before() As Byte = IO.File.ReadAllBytes(fileName)
        Using form As Form1 = OpenForm(fileName)
            ' The user chooses the open file and confirms overwriting it.
            Dim dialog As SaveFileDialog = CType(GetField(form, "_saveFileDialog"), SaveFileDialog)
            ' With the prompt off, the answered dialog returns the open file at once, as if the
            ' user had confirmed overwriting it.
            dialog.OverwritePrompt = False
            AnswerFileDialog(dialog, fileName)
            ' No message may appear, the bytes must not change because nothing was edited, and
            ' frames can still be browsed afterwards.
            Assert.Null(MessageShownBy(Sub() Click(form, "_saveAsMenuItem")))
            Assert.Equal(before, IO.File.ReadAllBytes(fileName))
            CType(GetField(form, "_thumbnailsListView"), ListView).Items(2).Selected = True
            Assert.Equal(40, Shown(form).Width)
        End Using
    End Sub

    <Fact>
    Public Sub TheShownFrameIsExportedAsARasterFile()
        Using form As Form1 = OpenForm(MakeGif())
            ' Frame 1 is 30 x 15 lime, and it is exported at its own size rather than the
            ' screen's.
            CType(GetField(form, "_thumbnailsListView"), ListView).Items(1).Selected = True
            Dim png As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
            AnswerFileDialog(CType(GetField(form, "_saveFileDialog"), FileDialog), png)
            Click(form, "_saveFrameAsMenuItem")
            Using saved As New System.Drawing.Bitmap(png)
                Assert.Equal(New System.Drawing.Size(30, 15), saved.Size)
                Assert.Equal(System.Drawing.Color.Lime.ToArgb(), saved.GetPixel(3, 3).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CloseClearsAboutShowsAndExitCloses()
        Using form As Form1 = OpenForm(MakeGif())
            Click(form, "_closeMenuItem")
            Assert.Null(Shown(form))
            Assert.Equal(0, CType(GetField(form, "_thumbnailsListView"), ListView).Items.Count)
            Assert.False(CType(GetField(form, "_saveAsMenuItem"), ToolStripMenuItem).Enabled)
            ' Checks About and then Exit through the given menu item fields.
            AboutThenExit(form, "_aboutMenuItem", "_exitMenuItem")
        End Using
    End Sub

End Class
