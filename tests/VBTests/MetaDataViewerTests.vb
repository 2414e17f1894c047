Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.WinControls
Imports MetaDataViewer
Imports Color = System.Drawing.Color

' 006 MetaDataViewer: files with metadata are made by ImageMagick; what the program saves is read back
' through the library's readers.
Public Class MetaDataViewerTests

    ''' <summary>
    ''' XMP packet written into every sample except PSD. Its single dc:format property is what the
    ''' first test finds as the first child of the dc node in the XMP tree.
    ''' </summary>
    Private Const Xmp As String = "<x:xmpmeta xmlns:x='adobe:ns:meta/'><rdf:RDF xmlns:rdf='http://www.w3.org/1999/02/22-rdf-syntax-ns#'>" &
        "<rdf:Description rdf:about='' xmlns:dc='http://purl.org/dc/elements/1.1/'><dc:format>image/jpeg</dc:format></rdf:Description></rdf:RDF></x:xmpmeta>"

    ' The tests' files, in a folder of their own where the file dialogs start: Mono's dialog can
    ' hang as it closes while it still makes thumbnails of a large folder's pictures.
    Private Shared ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName

    ''' <summary>
    ''' Each call makes a new GUID name in the shared folder, so tests never reuse one another's
    ''' files.
    ''' </summary>
    Private Shared Function NewPath(ByVal extension As String) As String
        Return IO.Path.Combine(Folder, Guid.NewGuid().ToString("N") & extension)
    End Function

    ' mainForm behind its licence check, with what its constructor does after InitializeComponent.
    Private Shared Function NewForm() As mainForm
        Dim form As mainForm = CreateBehindLicenceCheck(Of mainForm)()
        ' emptyBitmap must be set before EmptyContent runs. The Close test expects this same
        ' object back in the image viewer once the form is emptied.
        SetField(form, "emptyBitmap", New Bitmap(RgbColor.White, 155, 115, PixelFormat.Format24bppRgb))
        CallMethod(form, "EmptyContent")
        ' All three dialogs start in the tests' own folder, for the reason given at Folder.
        For Each dialog As String In {"openFileDialog", "openThumbnailFileDialog", "saveFileDialog"}
            CType(GetField(form, dialog), FileDialog).InitialDirectory = Folder
        Next
        form.Show()
        Return form
    End Function

    Private Shared Function Picture(ByVal width As Integer, ByVal height As Integer) As String
        Dim path As String = NewPath(".png")
        ' Save with only a path writes PNG for a bitmap made in memory, which matches the .png
        ' extension. The result is a solid blue picture used as a replacement thumbnail.
        Using blue As New System.Drawing.Bitmap(width, height, Imaging.PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(blue)
            g.Clear(Color.Blue)
            blue.Save(path)
        End Using
        Return path
    End Function

    ' A red picture (64 x 48) with EXIF (Make, Orientation 6, 300 dpi), IPTC (City, two keywords)
    ' and XMP, as ImageMagick writes them (the orientation and resolution from the image's); a PSD
    ' file holds EXIF and IPTC as image resources.
    Private Shared Function Sample(ByVal extension As String, Optional ByVal width As Integer = 64, Optional ByVal height As Integer = 48) As String
        Dim path As String = NewPath(extension)
        Dim exif As New ImageMagick.ExifProfile()
        exif.SetValue(ImageMagick.ExifTag.Make, "Acme")
        exif.SetValue(ImageMagick.ExifTag.Orientation, CUShort(6))
        exif.SetValue(ImageMagick.ExifTag.XResolution, New ImageMagick.Rational(300, 1))
        exif.SetValue(ImageMagick.ExifTag.YResolution, New ImageMagick.Rational(300, 1))
        exif.SetValue(ImageMagick.ExifTag.ResolutionUnit, CUShort(2))
        Dim iptc As New ImageMagick.IptcProfile()
        iptc.SetValue(ImageMagick.IptcTag.City, "Oslo")
        iptc.SetValue(ImageMagick.IptcTag.Keyword, "Alps")
        iptc.SetValue(ImageMagick.IptcTag.Keyword, "Snow")
        Using picture As New ImageMagick.MagickImage(ImageMagick.MagickColors.Red, width, height)
            ' ImageMagick takes the orientation and density from the image, so these two lines are
            ' what keep Orientation 6 and 300 dpi in the file. The save test reads them back as
            ' "6" and "300/1".
            picture.Orientation = ImageMagick.OrientationType.RightTop
            picture.Density = New ImageMagick.Density(300, ImageMagick.DensityUnit.PixelsPerInch)
            ' The PSD branch gets no XMP, which is why the first test expects an empty XMP tree
            ' for PSD. EXIF and IPTC travel inside one 8bim profile built from two resource
            ' blocks.
            If extension = ".psd" Then
                ' IPTC goes under resource id &H404 and EXIF under &H422. The first six bytes of
                ' ImageMagick's EXIF bytes are dropped before wrapping.
                Dim resources As New List(Of Byte)(Resource(&H404, iptc.ToByteArray()))
                resources.AddRange(Resource(&H422, exif.ToByteArray().Skip(6).ToArray()))
                picture.SetProfile(New ImageMagick.ImageProfile("8bim", resources.ToArray()))
            Else
                picture.SetProfile(exif)
                picture.SetProfile(iptc)
                picture.SetProfile(New ImageMagick.XmpProfile(Text.Encoding.UTF8.GetBytes(Xmp)))
            End If
            ' The extension picks the format ImageMagick writes: JPEG, TIFF or PSD in these tests.
            picture.Write(path)
        End Using
        Return path
    End Function

    ' A Photoshop image resource block.
    Private Shared Function Resource(ByVal id As Integer, ByVal data As Byte()) As Byte()
        ' A block is laid out as the 8BIM signature, the id as two big-endian bytes, two zero
        ' bytes for an empty name padded to even length, the size as four big-endian bytes, then
        ' the data.
        Dim block As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("8BIM"))
        block.AddRange(New Byte() {CByte(id >> 8), CByte(id And 255), 0, 0})
        ' BitConverter gives the host's byte order, which is little-endian on the usual platforms.
        ' Reversing it yields big-endian, so a size of 5 is written as 00 00 00 05.
        block.AddRange(BitConverter.GetBytes(data.Length).Reverse())
        block.AddRange(data)
        ' Odd data is padded by one byte: 5 data bytes give a block of 4 + 2 + 2 + 4 + 5 + 1 = 18
        ' bytes, so the next block starts at an even offset.
        If data.Length Mod 2 = 1 Then block.Add(0)
        Return block.ToArray()
    End Function

    ' File > Open, answered with the file.
    Private Shared Function Open(ByVal form As mainForm, ByVal fileName As String) As mainForm
        ' The dialog's answer is arranged before the click, because the click returns only once
        ' the dialog has been dealt with.
        AnswerFileDialog(CType(GetField(form, "openFileDialog"), FileDialog), fileName)
        Click(form, "OpenToolStripMenuItem")
        Return form
    End Function

    Private Shared Function List(ByVal form As mainForm) As ListView
        Return CType(GetField(form, "metaListView"), ListView)
    End Function

    ' The list row of the tag named so, or Nothing.
    Private Shared Function Row(ByVal form As mainForm, ByVal name As String) As ListViewItem
        ' Column 1 holds the tag's description and column 2 its value. Rows with fewer than three
        ' columns are skipped, and the first match wins if a description repeats.
        Return List(form).Items.Cast(Of ListViewItem)().FirstOrDefault(Function(item) item.SubItems.Count > 2 AndAlso item.SubItems(1).Text = name)
    End Function

    Private Shared Function Value(ByVal form As mainForm, ByVal name As String) As String
        ' Throws when no row has the name, so a missing tag fails the test here; use Row to check
        ' absence. Spaces around the value are trimmed.
        Return Row(form, name).SubItems(2).Text.Trim()
    End Function

    Private Shared Function Viewer(ByVal form As mainForm, ByVal name As String) As BitmapViewer
        ' Controls are looked up by their field names as strings, so renaming one in the form
        ' fails only when the test runs.
        Return CType(GetField(form, name), BitmapViewer)
    End Function

    ' Whether a decoded JPEG colour is the one written, within the loss of its compression.
    Private Shared Sub AssertNear(ByVal expected As Color, ByVal actual As Color)
        ' The sum of the channel differences must stay below 12. For expected (255,0,0), (250,3,2)
        ' gives 5 + 3 + 2 = 10 and passes, while (245,2,1) gives 13 and fails.
        Assert.True(Math.Abs(CInt(expected.R) - actual.R) + Math.Abs(CInt(expected.G) - actual.G) + Math.Abs(CInt(expected.B) - actual.B) < 12, actual.ToString())
    End Sub

    Private Shared Function Label(ByVal form As mainForm, ByVal name As String) As String
        Return CType(GetField(form, name), Control).Text
    End Function

    ' Answers the next form of the type (and class name) once it shows.
    Private Shared Sub Answer(Of T As Form)(ByVal answer As Action(Of T), Optional ByVal name As String = Nothing)
        ' A WinForms timer ticks on the UI thread, even while a dialog runs its own message loop.
        ' That lets it reach a form opened by the very click the test is waiting on; it polls
        ' every 100 ms.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub(sender, e)
                                   ' Only a visible form counts. The optional class name tells
                                   ' apart forms that share a base type, as with the message box,
                                   ' which is looked up only as Form.
                                   Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (name Is Nothing OrElse f.GetType().Name = name))
                                   If dialog Is Nothing Then Return
                                   ' Stopping before answering means one timer answers one form
                                   ' and does not tick again while the answer runs. A form that
                                   ' never shows leaves the timer polling.
                                   timer.Stop()
                                   answer(dialog)
                               End Sub
        timer.Start()
    End Sub

    ' Answers the next Add Tag dialog: the tag chosen by its description, the value typed, OK.
    Private Shared Sub AnswerTagDialog(ByVal tag As String, ByVal value As String)
        ' Must be set up before the click that opens the dialog. The tag is matched by its exact
        ' display text, and text not in the combo box gives index -1.
        Answer(Of AddNewTagDialog)(Sub(dialog)
                                       Dim combo As ComboBox = CType(GetField(dialog, "tagComboBox"), ComboBox)
                                       combo.SelectedIndex = combo.Items.IndexOf(tag)
                                       CType(GetField(dialog, "valueTextBox"), TextBox).Text = value
                                       CType(GetField(dialog, "buttonOk"), Button).PerformClick()
                                   End Sub)
    End Sub

    ' Answers the next message box with OK; the function gives its text once it has shown.
    Private Shared Function AnswerMessageBox() As Func(Of String)
        Dim message As String = Nothing
        Answer(Of Form)(Sub(box)
                            ' The box's text is read before it is closed, and closing it lets the
                            ' code that raised it carry on.
                            message = CStr(GetField(box, "msgbox_text"))
                            box.Close()
                        End Sub, "MessageBoxForm")
        ' Read the result only after the click returns; until the box has shown, the function
        ' gives Nothing.
        Return Function() message
    End Function

    <Fact>
    Public Sub OpenShowsTheMetadataImageAndPropertiesOfJpegTiffAndPsd()
        Using form As mainForm = Open(NewForm(), Sample(".jpg"))
            Assert.Equal("Acme", Value(form, "Camera manufacturer"))
            Assert.Equal("1010F", Row(form, "Camera manufacturer").Text)
            Assert.Equal("Oslo", Value(form, "City"))
            Dim tree As TreeView = CType(GetField(form, "xmpTreeView"), TreeView)
            ' The top-level node named dc carries the dc:format property from Xmp as its first
            ' child.
            Assert.Equal("format: image/jpeg", tree.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "dc").Nodes(0).Text)
            ' Compared loosely, because JPEG compression shifts the red written by Sample.
            AssertNear(Color.Red, PixelOf(Viewer(form, "imageBitmapViewer").Bitmap, 10, 10))
            Assert.Equal("64x48", Label(form, "imageSizeLabel"))
            Assert.Equal("JPEG Files", Label(form, "fileFormatLabel"))
            Assert.Equal("Format24bppRgb", Label(form, "pixelFormatLabel"))
            Assert.Equal("Rgb", Label(form, "colorSpaceFormatLabel"))

            ' A TIFF file's own tags are its EXIF.
            Open(form, Sample(".tif"))
            ' A TIFF's own tags, such as its 64-pixel width, appear among the EXIF rows.
            Assert.Equal("64", Value(form, "Image width"))
            Assert.Equal("Oslo", Value(form, "City"))
            ' The XMP written to the TIFF gives one top-level node.
            Assert.Equal(1, tree.Nodes.Count)
            Assert.Equal("TIFF Files", Label(form, "fileFormatLabel"))

            ' A PSD file holds no XMP here: none of the TIFF's is left.
            Open(form, Sample(".psd"))
            ' Reopening in the same form must replace the earlier file's rows and tree; tree is
            ' still the same control.
            Assert.Equal("Acme", Value(form, "Camera manufacturer"))
            Assert.Equal("Oslo", Value(form, "City"))
            Assert.Equal(0, tree.Nodes.Count)
            Assert.Equal("Photoshop Files", Label(form, "fileFormatLabel"))
            AssertNear(Color.Red, PixelOf(Viewer(form, "imageBitmapViewer").Bitmap, 10, 10))
        End Using
    End Sub

    <Fact>
    Public Sub AddsExifAndIptcTagsAndRefusesAValueOfTheWrongType()
        Using form As mainForm = Open(NewForm(), Sample(".jpg"))
            ' A fraction such as 1/250 is accepted for Exposure time and shown as typed.
            AnswerTagDialog("Exposure time", "1/250")
            Click(form, "menuItemAddExifTag")
            Assert.Equal("1/250", Value(form, "Exposure time"))
            AnswerTagDialog("Headline", "Northern lights")
            Click(form, "menuItemAddIptcTag")
            Assert.Equal("Northern lights", Value(form, "Headline"))

            AnswerTagDialog("Lens focal length", "50mm")
            ' Two answers now wait side by side: the Add Tag dialog, matched by type, and the
            ' error box, matched by class name. Each timer stops at the first form it matches.
            Dim message As Func(Of String) = AnswerMessageBox()
            Click(form, "menuItemAddExifTag")
            ' "50mm" is refused with the parser's message, and the tag gets no row.
            Assert.Equal("Cannot parse input string.", message())
            Assert.Null(Row(form, "Lens focal length"))
        End Using
    End Sub

    <Fact>
    Public Sub EditsAValueInPlaceAndDeletesSelectedTags()
        Using form As mainForm = Open(NewForm(), Sample(".jpg"))
            Row(form, "Camera manufacturer").Selected = True
            ' The key handler is called directly for Enter on the selected row. It puts a TextBox
            ' editor over the list as the list's only TextBox child.
            CallMethod(form, "metaListView_KeyDown", List(form), New KeyEventArgs(Keys.Enter))
            Dim editor As TextBox = List(form).Controls.OfType(Of TextBox)().Single()
            Assert.Equal("Acme", editor.Text)
            editor.Text = "Zeta"
            ' Char 13 (Enter) commits the edit. The editor is disposed afterwards, so messages are
            ' pumped until then before the row is checked.
            CallMethod(form, "changeMetaDataValueTextBox_KeyPress", editor, New KeyPressEventArgs(ChrW(13)))
            PumpUntil(Function() editor.IsDisposed)
            Assert.Equal("Zeta", Value(form, "Camera manufacturer"))

            Row(form, "City").Selected = True
            ' The edited row is still selected together with City, so one delete removes both
            ' rows.
            Click(form, "menuItemDeleteTag")
            Assert.Null(Row(form, "Camera manufacturer"))
            Assert.Null(Row(form, "City"))

            ' Escape leaves the two keywords as they were, not joined into one.
            Row(form, "Keywords").Selected = True
            CallMethod(form, "metaListView_KeyDown", List(form), New KeyEventArgs(Keys.Enter))
            editor = List(form).Controls.OfType(Of TextBox)().Single()
            ' Char 27 (Escape) cancels the edit of the Keywords row.
            CallMethod(form, "changeMetaDataValueTextBox_KeyPress", editor, New KeyPressEventArgs(ChrW(27)))
            PumpUntil(Function() editor.IsDisposed)
            ' The row's Tag is the key into iptcData. GetItemArray still gives both keywords that
            ' Sample wrote.
            Assert.Equal(2, CType(GetField(form, "iptcData"), IptcDictionary).GetItemArray(Row(form, "Keywords").Tag).Length)
        End Using
    End Sub

    <Fact>
    Public Sub ReplacesTheThumbnailAndSavesIt()
        Using form As mainForm = Open(NewForm(), Sample(".jpg"))
            ' The thumbnail dialog is answered with a 40x30 blue PNG before the button opens it.
            AnswerFileDialog(CType(GetField(form, "openThumbnailFileDialog"), FileDialog), Picture(40, 30))
            CType(GetField(form, "changeThumbnailButton"), Button).PerformClick()
            Assert.Equal(40, Viewer(form, "thumbnailBitmapViewer").Bitmap.Width)
            ' The value column names the thumbnail by kind and size.
            Assert.Equal("Bitmap 40x30", Value(form, "Thumbnail image"))

            Dim path As String = NewPath(".tif")
            AnswerFileDialog(CType(GetField(form, "saveFileDialog"), FileDialog), path)
            CType(GetField(form, "saveThumbnailButton"), Button).PerformClick()
            ' Read back with the library's Bitmap, and the blue is compared exactly, unlike the
            ' JPEG checks.
            Using saved As New Bitmap(path)
                Assert.Equal(30, saved.Height)
                Assert.Equal(Color.FromArgb(0, 0, 255), PixelOf(saved, 5, 5))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SavedFilesKeepTheEditedTagsAndTheThumbnail()
        Using form As mainForm = Open(NewForm(), Sample(".jpg"))
            AnswerTagDialog("Person who created the image", "Ann")
            Click(form, "menuItemAddExifTag")
            ' With "Fit to 160x120" a larger thumbnail is made smaller as the file is saved.
            CType(GetField(form, "resizeThumbnailCheck"), CheckBox).Checked = True
            ' 320x240 fitted into 160x120 is halved to 160x120. So the reopened JPEG's thumbnail
            ' is 160 wide, and (80, 60) is its centre.
            AnswerFileDialog(CType(GetField(form, "openThumbnailFileDialog"), FileDialog), Picture(320, 240))
            Click(form, "menuItemChangeThumbnail")

            ' Both formats are saved from the same edited form. Each one is checked in a new form,
            ' so nothing carries over from the editing form.
            For Each extension As String In {".jpg", ".tif"}
                Dim path As String = NewPath(extension)
                AnswerFileDialog(CType(GetField(form, "saveFileDialog"), FileDialog), path)
                Click(form, "menuItemSave")
                Using reopened As mainForm = Open(NewForm(), path)
                    Assert.Equal("Ann", Value(reopened, "Person who created the image"))
                    Assert.Equal("Acme", Value(reopened, "Camera manufacturer"))
                    Assert.Equal("Oslo", Value(reopened, "City"))
                    ' Orientation and resolution come back as Sample wrote them: 6, 300/1 and unit
                    ' 2.
                    Assert.Equal("6", Value(reopened, "Orientation of image"))
                    Assert.Equal("300/1", Value(reopened, "Image resolution in width direction"))
                    Assert.Equal("2", Value(reopened, "Unit of X and Y resolution"))
                    ' The XMP still gives its one dc node after saving.
                    Assert.Equal(1, CType(GetField(reopened, "xmpTreeView"), TreeView).Nodes.Count)
                    Assert.Equal("64x48", Label(reopened, "imageSizeLabel"))
                    If extension = ".jpg" Then
                        ' A TIFF file keeps no EXIF thumbnail.
                        Assert.Equal(160, Viewer(reopened, "thumbnailBitmapViewer").Bitmap.Width)
                        AssertNear(Color.Blue, PixelOf(Viewer(reopened, "thumbnailBitmapViewer").Bitmap, 80, 60))
                    End If
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ImageToolBarPansAndZooms()
        Using form As mainForm = Open(NewForm(), Sample(".jpg", 400, 300))
            CType(GetField(form, "tabControl"), TabControl).SelectedIndex = 2
            Dim image As BitmapViewer = Viewer(form, "imageBitmapViewer")
            ' press calls the toolbar handler for a named button. mouse calls the viewer's
            ' protected mouse methods directly, with the left button at the given point.
            Dim press As Action(Of String) = Sub(button) CallMethod(form, "imageToolBar_ButtonClick", GetField(form, "imageToolBar"), New ToolBarButtonClickEventArgs(CType(GetField(form, button), ToolBarButton)))
            Dim mouse As Action(Of String, Integer, Integer) = Sub(name, x, y) CallMethod(image, name, New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
            ' fit is the zoom after loading, and every later zoom is measured against it.
            Dim fit As Single = image.Zoom

            press("zoomInToolBarButton")
            ' In zoom-in mode a click doubles the zoom and in zoom-out mode halves it, compared to
            ' three decimal places.
            mouse("OnMouseUp", 50, 50)
            Assert.Equal(fit * 2, image.Zoom, 3)
            press("zoomOutToolBarButton")
            mouse("OnMouseUp", 50, 50)
            Assert.Equal(fit, image.Zoom, 3)
            press("zoomRectToolBarButton")
            ' Dragging a 40x30 rectangle from (20,20) to (60,50) zooms to more than three times
            ' fit.
            mouse("OnMouseDown", 20, 20)
            mouse("OnMouseMove", 60, 50)
            mouse("OnMouseUp", 60, 50)
            Assert.True(image.Zoom > fit * 3, image.Zoom.ToString())

            press("panToolBarButton")
            ' Pan and rectangle zoom exclude each other, so pressing pan releases the rectangle
            ' button.
            Assert.True(CType(GetField(form, "panToolBarButton"), ToolBarButton).Pushed)
            Assert.False(CType(GetField(form, "zoomRectToolBarButton"), ToolBarButton).Pushed)
            Dim start As Point = image.ScrollingPosition
            mouse("OnMouseDown", 100, 100)
            mouse("OnMouseMove", 80, 90)
            mouse("OnMouseUp", 80, 90)
            ' Dragging by (-20,-10), from (100,100) to (80,90), scrolls by (+20,+10): the picture
            ' follows the mouse.
            Assert.Equal(New Point(start.X + 20, start.Y + 10), image.ScrollingPosition)
        End Using
    End Sub

    <Fact>
    Public Sub CloseEmptiesTheFormAboutShowsTheAboutBoxAndExitCloses()
        ' Not in a Using block, because Exit disposes the form itself, as the last assertion
        ' checks.
        Dim form As mainForm = Open(NewForm(), Sample(".jpg"))
        Click(form, "menuItemClose")
        Assert.Empty(List(form).Items)
        Assert.Same(GetField(form, "emptyBitmap"), Viewer(form, "imageBitmapViewer").Bitmap)
        Assert.Equal("", Label(form, "imageSizeLabel"))
        ' Save is disabled once nothing is open.
        Assert.False(CType(GetField(form, "menuItemSave"), ToolStripItem).Enabled)

        Dim shown As Boolean = False
        ' The About box is caught and closed by the polling timer; shown records that it appeared.
        Answer(Of MultiFrameTiff.AboutForm)(Sub(about)
                                 shown = True
                                 about.Close()
                             End Sub)
        Click(form, "AboutToolStripMenuItem")
        Assert.True(shown)
        Click(form, "ExitToolStripMenuItem")
        Assert.True(form.IsDisposed)
    End Sub

End Class
