Imports System.Drawing.Imaging
Imports Dalrivex.GraphicsMill.WinControls
Imports MultiFrameTiff

Public Class MultiFrameTiffTests

    ' A folder with three pictures of different sizes, and a file that is no picture.
    Private Shared Function PictureFolder() As String
        ' A fresh folder each time, so the lists show only the files made here.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        ' SolidImageFile makes the picture elsewhere. Moving it gives a name whose first letter
        ' Names reports: a, b and c in the order the Files list shows them.
        IO.File.Move(SolidImageFile(30, 10, Color.Red, ".png"), IO.Path.Combine(folder, "a.png"))
        IO.File.Move(SolidImageFile(40, 20, Color.Lime, ".jpg"), IO.Path.Combine(folder, "b.jpg"))
        IO.File.Move(SolidImageFile(50, 30, Color.Blue, ".bmp"), IO.Path.Combine(folder, "c.bmp"))
        ' Not a picture, so the Files list leaves it out: three thumbnails, not four.
        IO.File.WriteAllText(IO.Path.Combine(folder, "notes.txt"), "not a picture")
        Return folder
    End Function

    ' Form1 behind its licence check, showing the folder that the user typed (Enter in the path box).
    Private Shared Function OpenForm(ByVal folder As String) As Form1
        ' _insertItemIndex is set to -1 through the helper's callback. With -1, a drop from the
        ' Files list appends, as the drag test shows.
        Dim form As Form1 = CreateBehindLicenceCheck(Of Form1)(Sub(f) SetField(f, "_insertItemIndex", -1))
        CallMethod(form, "InitializeSample")
        form.Show()
        Dim box As TextBox = CType(GetField(form, "_textBoxDirectory"), TextBox)
        box.Text = folder
        ' Enter (char 13) in the path box is what loads the folder into the Files list.
        CallMethod(form, "_textBoxDirectory_key", box, New KeyPressEventArgs(ChrW(13)))
        Return form
    End Function

    Private Shared Function List(ByVal form As Form1, ByVal name As String) As ThumbnailListView
        Return CType(GetField(form, name), ThumbnailListView)
    End Function

    Private Shared Function Names(ByVal list As ThumbnailListView) As String
        Dim result As String = ""
        For i As Integer = 0 To list.Items.Count - 1
            ' Takes the first character of each file name in list order, so a.png, b.jpg and c.bmp
            ' give "abc". This tells pages apart only while their first letters differ.
            result &= IO.Path.GetFileName(CType(list.Items(i), ThumbnailListItem).Pidl.Path)(0)
        Next
        Return result
    End Function

    ' Selects the files at the indices in the Files list and adds them with the Add button.
    Private Shared Sub AddPages(ByVal form As Form1, ByVal ParamArray indices() As Integer)
        For Each i As Integer In indices
            ' Selections add up, so indices 0 and 2 add a and c in list order.
            List(form, "_thumbnailListViewFiles").Items(i).Selected = True
        Next
        Click(form, "_buttonAdd")
    End Sub

    Private Shared Sub Drop(ByVal form As Form1, ByVal payload() As Integer, ByVal effect As DragDropEffects)
        ' The data object carries an Integer array, and both the allowed and chosen effects are
        ' set to effect. The tests use Copy for a drop from the Files list and Move for a drop
        ' within the page list.
        Dim e As New DragEventArgs(New DataObject(payload), 0, 0, 0, effect, effect)
        CallMethod(form, "_thumbnailListViewSelectedFiles_DragDrop", List(form, "_thumbnailListViewSelectedFiles"), e)
    End Sub

    <Fact>
    Public Sub ChoosingAFolderShowsItsPicturesAsThumbnails()
        Using form As Form1 = OpenForm(PictureFolder())
            Dim files As ThumbnailListView = List(form, "_thumbnailListViewFiles")
            Assert.Equal("abc", Names(files))
            ' One image per picture; notes.txt gets none.
            Assert.Equal(3, files.LargeImageList.Images.Count)
        End Using
    End Sub

    ' A CMYK JPEG's thumbnail has the colours that the library reads, as the page preview shows
    ' them (libgdiplus swaps its red and blue).
    <Fact>
    Public Sub ACmykJpegsThumbnailHasTheColoursOfThePreview()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim fileName As String = IO.Path.Combine(folder, "cmyk.jpg")
        ' As in the program, whose form comes first: GDI+ reads its fonts and the library loads
        ' ImageMagick's native library before ImageMagick starts.
        Dim font As Font = Control.DefaultFont
        ' The library Bitmap is created before ImageMagick writes the file, in the order the
        ' comment above explains.
        Dim preview As New Dalrivex.GraphicsMill.Bitmap()
        ' A 40x20 colour written as a CMYK JPEG. The folder holds only this file, so its thumbnail
        ' is image 0.
        Using image As New ImageMagick.MagickImage(New ImageMagick.MagickColor(5, 42, 184), 40, 20)
            image.ColorSpace = ImageMagick.ColorSpace.CMYK
            image.Write(fileName, ImageMagick.MagickFormat.Jpeg)
        End Using
        preview.Load(fileName)
        ' Converted to RGB, as the preview shows it.
        preview.ColorManagement.ConvertToContinuous(Dalrivex.GraphicsMill.ColorSpace.Rgb)
        Using form As Form1 = OpenForm(folder)
            Dim thumbnail As System.Drawing.Bitmap = CType(List(form, "_thumbnailListViewFiles").LargeImageList.Images(0), System.Drawing.Bitmap)
            ' The preview's centre (20,10) and the thumbnail pixel at (50,50) are compared
            ' exactly, as ARGB values.
            Assert.Equal(PixelOf(preview, 20, 10).ToArgb(), thumbnail.GetPixel(50, 50).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub PagesAreAddedByButtonMenuAndDrag()
        Using form As Form1 = OpenForm(PictureFolder())
            AddPages(form, 0, 2)
            Assert.Equal("ac", Names(List(form, "_thumbnailListViewSelectedFiles")))
            List(form, "_thumbnailListViewFiles").Items(1).Selected = True
            ' The menu's Add works like the button and appends b after a and c.
            Click(form, "_menuItemAdd")
            Assert.Equal("acb", Names(List(form, "_thumbnailListViewSelectedFiles")))
            ' Dragging the first file from the Files list copies it to the end.
            Drop(form, New Integer() {0, 111}, DragDropEffects.Copy)
            Assert.Equal("acba", Names(List(form, "_thumbnailListViewSelectedFiles")))
            ' Copying leaves the Files list unchanged.
            Assert.Equal("abc", Names(List(form, "_thumbnailListViewFiles")))
        End Using
    End Sub

    <Fact>
    Public Sub ASelectedPageIsRemoved()
        Using form As Form1 = OpenForm(PictureFolder())
            AddPages(form, 0, 1, 2)
            List(form, "_thumbnailListViewSelectedFiles").Items(1).Selected = True
            Click(form, "_buttonRemove")
            Assert.Equal("ac", Names(List(form, "_thumbnailListViewSelectedFiles")))
            ' Removing index 1 before index 0 keeps the second index valid as the list shrinks: c
            ' goes first, then a.
            For Each remaining As Integer In {1, 0}
                List(form, "_thumbnailListViewSelectedFiles").Items(remaining).Selected = True
                Click(form, "_buttonRemove")
            Next
            Assert.Equal("", Names(List(form, "_thumbnailListViewSelectedFiles")))
        End Using
    End Sub

    <Fact>
    Public Sub PagesAreReorderedByShiftButtonsAndByDragWithinTheList()
        Using form As Form1 = OpenForm(PictureFolder())
            AddPages(form, 0, 1, 2)
            Dim pages As ThumbnailListView = List(form, "_thumbnailListViewSelectedFiles")
            pages.Items(0).Selected = True
            ' Down moves the selected a one place, so abc becomes bac. Up, with a still selected,
            ' puts it back.
            Click(form, "_buttonDown")
            Assert.Equal("bac", Names(pages))
            Click(form, "_buttonUp")
            Assert.Equal("abc", Names(pages))
            ' Dragging the last page before the first moves it there.
            pages.Items(0).Selected = False
            SetField(form, "_insertItemIndex", 0)
            ' Moving page 2 (c) to index 0 gives cab.
            Drop(form, New Integer() {2, 222}, DragDropEffects.Move)
            Assert.Equal("cab", Names(pages))
        End Using
    End Sub

    <Fact>
    Public Sub TheListIsSavedAsOneMultiPageTiffInItsOrder()
        ' With an 8-bit palette GIF and a 1-bit PNG beside the 24-bit pictures.
        Dim folder As String = PictureFolder()
        ' Bitmap(60, 10) saved as GIF becomes an 8-bit palette picture, and e.png keeps 1 bit per
        ' pixel.
        Using palette As New Bitmap(60, 10), bits As New Bitmap(70, 10, PixelFormat.Format1bppIndexed)
            palette.Save(IO.Path.Combine(folder, "d.gif"), ImageFormat.Gif)
            bits.Save(IO.Path.Combine(folder, "e.png"), ImageFormat.Png)
        End Using
        ' c.bmp a BMP of 150x75 dpi (5906x2953 pixels per metre), which libgdiplus reads as 0.
        Using blue As New Bitmap(50, 30, PixelFormat.Format24bppRgb), file As New IO.MemoryStream()
            blue.Save(file, ImageFormat.Bmp)
            Dim bytes As Byte() = file.ToArray()
            ' Offsets 38 and 42 of a BMP file are the info header's horizontal and vertical
            ' pixels-per-metre fields. 5906 x 0.0254 gives 150 dpi and 2953 x 0.0254 gives 75.
            BitConverter.GetBytes(5906).CopyTo(bytes, 38)
            BitConverter.GetBytes(2953).CopyTo(bytes, 42)
            IO.File.WriteAllBytes(IO.Path.Combine(folder, "c.bmp"), bytes)
        End Using
        Using form As Form1 = OpenForm(folder)
            ' Pages a, b, c, d and e, with widths 30, 40, 50, 60 and 70.
            AddPages(form, 0, 1, 2, 3, 4)
            Dim pages As ThumbnailListView = List(form, "_thumbnailListViewSelectedFiles")
            pages.Items(2).Selected = True
            ' Up on page 2 gives a, c, b, d, e. So the widths read 30 50 40 60 70, and frame 1 is
            ' c.bmp.
            Click(form, "_buttonUp")
            CType(GetField(form, "_menuItemCompression"), ToolStripMenuItem).Checked = True
            ' The TIFF is written outside the picture folder, so the folder's contents stay as
            ' they were.
            Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".tif")
            AnswerFileDialog(CType(GetField(form, "_saveFileDialog"), FileDialog), fileName)
            Click(form, "_buttonSave")

            Using tiff As Image = Image.FromFile(fileName)
                Assert.Equal(5, tiff.GetFrameCount(FrameDimension.Page))
                Dim widths As String = ""
                For i As Integer = 0 To 4
                    tiff.SelectActiveFrame(FrameDimension.Page, i)
                    widths &= tiff.Width & " "
                Next
                Assert.Equal("30 50 40 60 70 ", widths)
                tiff.SelectActiveFrame(FrameDimension.Page, 1)
                ' Frame 1 keeps the resolution carried in the BMP's header.
                Assert.Equal("150x75", Math.Round(tiff.HorizontalResolution) & "x" & Math.Round(tiff.VerticalResolution))
            End Using
            ' Each page is compressed as its pixel format asks: JPEG, LZW, CCITT Group 4 (1 bit).
            Using tiff As New ImageMagick.MagickImageCollection(fileName)
                Assert.Equal("JPEG 8, JPEG 8, JPEG 8, LZW 8, Group4 1", String.Join(", ", tiff.Select(Function(page) page.Compression.ToString() & " " & page.Depth)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TheViewMenuSwitchesTheFilesListMode()
        Using form As Form1 = OpenForm(PictureFolder())
            Dim files As ThumbnailListView = List(form, "_thumbnailListViewFiles")
            ' What right-clicking the list does before the menu pops up.
            SetField(GetField(form, "_contextMenuThumbnailView"), "src_control", files)
            CType(GetField(form, "_menuItemDetailedInfo"), MenuItem).PerformClick()
            Assert.Equal(Dalrivex.GraphicsMill.WinControls.View.Detailed, files.View)
            ' The library's Detailed view is the Details mode of the underlying ListView.
            Assert.Equal(System.Windows.Forms.View.Details, CType(files, ListView).View)
            Assert.True(CType(GetField(form, "_menuItemDetailedInfo"), MenuItem).Checked)
            CType(GetField(form, "_menuItemList"), MenuItem).PerformClick()
            Assert.Equal(Dalrivex.GraphicsMill.WinControls.View.List, files.View)
            ' Choosing List unchecks Detailed.
            Assert.False(CType(GetField(form, "_menuItemDetailedInfo"), MenuItem).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub APagePreviewZoomsAndPans()
        Dim fileName As String = SolidImageFile(800, 600, Color.Red, ".png")
        Dim preview As Form2 = CreateBehindLicenceCheck(Of Form2)()
        Dim zoom As ComboBox = CType(GetField(preview, "_comboBoxZoom"), ComboBox)
        ' The zoom is chosen before the form is shown.
        zoom.SelectedIndex = 3
        Dim viewer As BitmapViewer = CType(GetField(preview, "_bitmapViewer"), BitmapViewer)
        ' ShowModal blocks until the preview closes. So every check runs from this timer's tick,
        ' 300 ms into the modal loop.
        Dim closer As New Timer()
        closer.Interval = 300
        AddHandler closer.Tick, Sub(s, e)
                                    closer.Stop()
                                    Assert.Equal(800, viewer.Bitmap.Width)
                                    zoom.SelectedIndex = 1
                                    ' Index 1 of the zoom list gives 2x.
                                    Assert.Equal(2.0F, viewer.Zoom)
                                    ' Dragging the picture with the pan navigator scrolls it.
                                    CallMethod(viewer, "OnMouseDown", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, 300, 300, 0))
                                    CallMethod(viewer, "OnMouseMove", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 0, 200, 250, 0))
                                    CallMethod(viewer, "OnMouseUp", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, 200, 250, 0))
                                    ' Starting from the top-left at 2x, dragging from (300,300) to
                                    ' (200,250) scrolls by (100,50).
                                    Assert.Equal(New Point(100, 50), viewer.ScrollingPosition)
                                    zoom.SelectedIndex = 9
                                    ' Index 9 gives a zoom below 100%.
                                    Assert.True(viewer.Zoom < 1.0F)
                                    ' Closing ends ShowModal, which lets the final assertion run.
                                    preview.Close()
                                End Sub
        closer.Start()
        preview.ShowModal(fileName)
        Assert.False(preview.Visible)
    End Sub

    <Fact>
    Public Sub AboutOpensTheAboutBoxAndExitCloses()
        Using form As Form1 = OpenForm(PictureFolder())
            Click(form, "AboutToolStripMenuItem")
            ' The About box is found right after the click returns, so this form shows it without
            ' blocking.
            Dim about As AboutForm = Application.OpenForms.OfType(Of AboutForm)().Single()
            Assert.True(CType(GetField(about, "buttonOK"), Button).Visible)
            Assert.Contains("dalrivex.com", CType(GetField(about, "linkLabelDalrivexLink"), LinkLabel).Text)
            Click(about, "buttonOK")
            Assert.Empty(Application.OpenForms.OfType(Of AboutForm)())
            Click(form, "_menuItemExit")
            Assert.True(form.IsDisposed)
        End Using
    End Sub

End Class
