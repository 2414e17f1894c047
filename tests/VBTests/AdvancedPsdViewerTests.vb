Imports AdvancedPsdViewer
Imports CSharpTests
Imports Dalrivex.GraphicsMill.WinControls

''' <summary>
''' Drives AdvancedPsdViewer's Form1 the way a user would, through menu clicks and pre-answered file
''' dialogs. Private controls are read by their field names as strings, so renaming one in Form1
''' breaks these tests only when they run.
''' </summary>
Public Class AdvancedPsdViewerTests

    ' Form1 behind its licence check, with the sample PSD (PsdTestFile.Sample) opened through
    ' File > Open.
    Private Shared Function OpenSample(ByRef path As String) As Form1
        ' path is ByRef so that callers can check the window title against it.
        path = PsdTestFile.Sample()
        Return Open(path)
    End Function

    Private Shared Function Open(ByVal path As String) As Form1
        Dim form As Form1 = CreateBehindLicenceCheck(Of Form1)()
        ' InitializeSample is called by hand, because the form is created behind its licence
        ' check.
        CallMethod(form, "InitializeSample")
        form.Show()
        ' The dialog is answered before the click that opens it, so File > Open returns this path
        ' without user input.
        AnswerFileDialog(CType(GetField(form, "openFileDialog"), FileDialog), path)
        Click(form, "OpenToolStripMenuItem")
        Return form
    End Function

    Private Shared Function Thumbnails(ByVal form As Form1) As ListView
        Return CType(GetField(form, "thumbnailsListView"), ListView)
    End Function

    Private Shared Function Viewer(ByVal form As Form1) As BitmapViewer
        Return CType(GetField(form, "bitmapViewer"), BitmapViewer)
    End Function

    ' The texts of the node's children.
    Private Shared Function Texts(ByVal node As TreeNode) As String()
        ' Only the node's direct children are read, not deeper levels.
        Return node.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
    End Function

    <Fact>
    Public Sub OpeningAPsdListsItsLayersAndTheirProperties()
        Dim path As String = Nothing
        Using form As Form1 = OpenSample(path)
            Assert.Equal("AdvancedPsdViewer - " & path, form.Text)
            Dim items As ListView = Thumbnails(form)
            ' The first item is the whole-document preview; the layers follow, numbered from 1,
            ' and the end of the layer group is listed as a layer of its own.
            Assert.Equal(New String() {"Whole PSD preview", "1: Background", "2: Square", "3: Title", "4: </Layer group>"}, items.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
            Dim images As ImageList = items.LargeImageList
            Assert.Equal(5, images.Images.Count)
            ' The background's thumbnail shows its red; the text layer's is the "T" placeholder.
            Assert.Equal(Color.Red.ToArgb(), CType(images.Images(1), System.Drawing.Bitmap).GetPixel(45, 45).ToArgb())
            Assert.Equal(Color.White.ToArgb(), CType(images.Images(3), System.Drawing.Bitmap).GetPixel(20, 45).ToArgb())

            Dim document As TreeNode = CType(GetField(form, "_infoTreeView"), TreeView).Nodes(0)
            ' Six document properties come first, then the "Layers" node at index 6, which the
            ' next line takes.
            Assert.Equal(New String() {"Document width: 80", "Document height: 60", "Pixel format: Format24bppRgb", "Color profile: ", "Horizontal resolution: 72 DPI", "Vertical resolution: 72 DPI", "Layers"}, Texts(document))
            Dim layers As TreeNode = document.Nodes(6)
            Assert.Equal(New String() {"1: Background", "2: Square", "3: Title", "4: </Layer group>"}, Texts(layers))
            ' Nodes(1) is "2: Square", a hidden 10 x 10 raster layer at (5, 5).
            Assert.Equal(New String() {"Layer left-top coordinates: (5, 5)", "Layer width: 10", "Layer height: 10", "Layer visible: False", "Layer type: Raster"}, Texts(layers.Nodes(1)))
        End Using
    End Sub

    ' A CMYK file's layers get thumbnails in the colours that the viewer shows (the plain CMYK
    ' to RGB conversion), a half-transparent layer laid over white; Save Frame writes a layer as
    ' PNG in those colours.
    <Fact>
    Public Sub ACmykPsdsThumbnailsAndSavedFramesShowTheColoursOfTheViewer()
        Dim background As New PsdTestLayer("Background", New Rectangle(0, 0, 80, 60), Color.Blue)
        Dim glass As New PsdTestLayer("Glass", New Rectangle(0, 0, 80, 60), Color.FromArgb(128, Color.Red))
        ' True asks PsdTestFile.Write for a CMYK file, which the test's name and comment require.
        Using form As Form1 = Open(PsdTestFile.Write(80, 60, True, background, glass))
            Dim images As ImageList = Thumbnails(form).LargeImageList
            ' Item 1 is the blue background, because item 0 is the whole-document preview.
            Thumbnails(form).Items(1).Selected = True
            ' DisplayBitmap is not public, so it is read through reflection to get the colours the
            ' viewer actually draws.
            Dim shown As System.Drawing.Bitmap = CType(Viewer(form).GetType().GetProperty("DisplayBitmap", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Viewer(form)), System.Drawing.Bitmap)
            Assert.Equal(Color.Blue.ToArgb(), shown.GetPixel(5, 5).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), CType(images.Images(1), System.Drawing.Bitmap).GetPixel(45, 45).ToArgb())
            ' Red at alpha 128 over white: the red channel stays 255, and green and blue become
            ' 255 × (255 − 128) / 255 = 127, giving (255, 127, 127).
            Assert.Equal(Color.FromArgb(255, 127, 127).ToArgb(), CType(images.Images(2), System.Drawing.Bitmap).GetPixel(45, 45).ToArgb())
            Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
            AnswerFileDialog(CType(GetField(form, "saveFileDialog"), FileDialog), fileName)
            Click(form, "SaveFrameToolStripMenuItem")
            Using saved As New System.Drawing.Bitmap(fileName)
                Assert.Equal(Color.Blue.ToArgb(), saved.GetPixel(5, 5).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SelectingALayerShowsItsRasterAndATextLayerItsTextProperties()
        Dim path As String = Nothing
        Using form As Form1 = OpenSample(path)
            ' Before any selection the viewer shows the whole preview, which is red at (5, 5) from
            ' the background.
            Assert.Equal(Color.Red.ToArgb(), PixelOf(Viewer(form).Bitmap, 5, 5).ToArgb())
            Thumbnails(form).Items(2).Selected = True
            ' Item 2 is the Square, shown alone at its own 10-pixel width in lime.
            Assert.Equal(10, Viewer(form).Bitmap.Width)
            Assert.Equal(Color.Lime.ToArgb(), PixelOf(Viewer(form).Bitmap, 5, 5).ToArgb())

            ' Clicking a property of the text layer in the tree shows that layer.
            Dim title As TreeNode = CType(GetField(form, "_infoTreeView"), TreeView).Nodes(0).Nodes(6).Nodes(2)
            ' Nodes(6).Nodes(2) is "3: Title", and Nodes(5) is one of its properties. Selecting it
            ' moves the thumbnail selection to item 3.
            CType(GetField(form, "_infoTreeView"), TreeView).SelectedNode = title.Nodes(5)
            Assert.Equal(3, Thumbnails(form).SelectedIndices(0))
            Assert.Equal(Color.Blue.ToArgb(), PixelOf(Viewer(form).Bitmap, 20, 6).ToArgb())
            ' Skip(4) passes over the position, width, height and visibility lines, so the list
            ' starts at the layer type.
            Assert.Equal(New String() {"Layer type: Text", "Text: ""Hello""", "Font name: DejaVuSans, 24", "Font color: (Rgb: 0, 0, 255)", "Justification: Center", "First line indent: 4", "Left indent: 1.5", "Right indent: 2", "Space before paragraph: 3", "Space after paragraph: 0.5", "Text bounding box: (X = 20, Y = 30, width = 40, height = 12)"}, Texts(title).Skip(4).ToArray())

            ' A layer of no known kind shows the "Unknown" placeholder.
            Thumbnails(form).Items(4).Selected = True
            ' Item 4 is the end of the layer group. The viewer shows a 500-pixel-wide placeholder
            ' for it.
            Assert.Equal(500, Viewer(form).Bitmap.Width)
        End Using
    End Sub

    <Fact>
    Public Sub SaveFrameSavesTheShownLayer()
        Dim path As String = Nothing
        Using form As Form1 = OpenSample(path)
            ' Item 3 is the text layer. Its saved frame is 40 x 12, the size of its text bounding
            ' box.
            Thumbnails(form).Items(3).Selected = True
            Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
            AnswerFileDialog(CType(GetField(form, "saveFileDialog"), FileDialog), fileName)
            Click(form, "SaveFrameToolStripMenuItem")
            Using saved As New System.Drawing.Bitmap(fileName)
                Assert.Equal(New Size(40, 12), saved.Size)
                Assert.Equal(Color.Blue.ToArgb(), saved.GetPixel(20, 6).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CloseEmptiesTheWindowAboutOpensTheAboutBoxAndExitCloses()
        Dim path As String = Nothing
        Using form As Form1 = OpenSample(path)
            ' Close drops the file name from the title and empties the list, the tree and the
            ' viewer.
            Click(form, "CloseToolStripMenuItem")
            Assert.Equal("AdvancedPsdViewer", form.Text)
            Assert.Equal(0, Thumbnails(form).Items.Count)
            Assert.Equal(0, CType(GetField(form, "_infoTreeView"), TreeView).Nodes.Count)
            Assert.Null(Viewer(form).Bitmap)
            Assert.False(CType(GetField(form, "SaveFrameToolStripMenuItem"), ToolStripItem).Enabled)

            Click(form, "AboutToolStripMenuItem")
            ' Single fails unless exactly one AboutForm is open.
            Dim about As MultiFrameTiff.AboutForm = Application.OpenForms.OfType(Of MultiFrameTiff.AboutForm)().Single()
            CType(GetField(about, "buttonOK"), Button).PerformClick()
            Assert.Empty(Application.OpenForms.OfType(Of MultiFrameTiff.AboutForm)())
            Click(form, "ExitToolStripMenuItem")
            ' Exit disposes the form; the Using block then disposes it again.
            Assert.True(form.IsDisposed)
        End Using
    End Sub

End Class
