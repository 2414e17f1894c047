Imports Dalrivex.GraphicsMill.WinControls

Public Class PrintingTests

    ''' <summary>
    ''' Each test gets a fresh form whose open dialog starts in that test's own folder. The combo
    ''' boxes start at their first entries and UpdateUI runs before the form is shown.
    ''' </summary>
    Private Shared Function OpenForm(ByVal folder As String) As Printing.Form1
        Dim form As Printing.Form1 = CreateBehindLicenceCheck(Of Printing.Form1)()
        ' What the constructor does after InitializeComponent.
        For Each name As String In {"layoutComboBox", "printSizeComboBox", "printModeComboBox"}
            CType(GetField(form, name), ComboBox).SelectedIndex = 0
        Next
        CallMethod(form, "UpdateUI")
        ' The file dialog opens in the test's own folder: Mono's dialog deadlocks when Open is
        ' clicked while it still makes thumbnails of a folder full of pictures.
        CType(GetField(form, "openFileDialog1"), FileDialog).InitialDirectory = folder
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Each test gets its own folder under the temp path, which keeps its pictures and folder
    ''' listings apart from other tests.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' The extension of name picks the format SolidImageFile writes; the file is then moved under
    ''' that name, which is how the list shows it. The size defaults to 400 × 300.
    ''' </summary>
    Private Shared Function Picture(ByVal folder As String, ByVal name As String, ByVal color As Color, Optional ByVal width As Integer = 400, Optional ByVal height As Integer = 300) As String
        Dim path As String = IO.Path.Combine(folder, name)
        IO.File.Move(SolidImageFile(width, height, color, IO.Path.GetExtension(name)), path)
        Return path
    End Function

    ' Calls answer on the message loop of the modal dialog that is about to run, once ready holds.
    Private Shared Sub WhenReady(ByVal ready As Func(Of Boolean), ByVal answer As Action)
        ' This polls like AnswerDialog in the editor tests. The Windows Forms timer ticks inside
        ' the modal dialog's loop and checks ready every 100 ms; once ready holds, it stops for
        ' good before calling answer once.
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub(sender, e)
                                   If Not ready() Then Return
                                   timer.Stop()
                                   timer.Dispose()
                                   answer()
                               End Sub
        timer.Start()
    End Sub

    Private Shared Function Shown(ByVal dialog As CommonDialog) As Func(Of Boolean)
        ' The condition becomes true once the form kept in the dialog's private "form" field is
        ' showing.
        Return Function() CType(GetField(dialog, "form"), Form).Visible
    End Function

    Private Shared Sub AddFile(ByVal form As Printing.Form1, ByVal fileName As String)
        ' The dialog is armed before the button is clicked, because the click opens it modally.
        AnswerFileDialog(CType(GetField(form, "openFileDialog1"), FileDialog), fileName)
        Click(form, "addFilesButton")
    End Sub

    Private Shared Function List(ByVal form As Printing.Form1) As ThumbnailListView
        Return CType(GetField(form, "filesListView"), ThumbnailListView)
    End Function

    Private Shared Function Paths(ByVal form As Printing.Form1) As List(Of String)
        Dim result As New List(Of String)
        For Each item As ThumbnailListItem In List(form).Items
            ' The asserts compare each item's Pidl.Path in the view's item order, so that order is
            ' what they test.
            result.Add(item.Pidl.Path)
        Next
        Return result
    End Function

    Private Shared Sub Choose(ByVal form As Printing.Form1, ByVal layout As Integer, ByVal size As Integer, ByVal mode As Integer)
        CType(GetField(form, "layoutComboBox"), ComboBox).SelectedIndex = layout
        CType(GetField(form, "printSizeComboBox"), ComboBox).SelectedIndex = size
        CType(GetField(form, "printModeComboBox"), ComboBox).SelectedIndex = mode
    End Sub

    ' Clicks Print and returns the PDF that the CUPS PDF printer writes into ~/PDF for the job.
    Private Shared Function PrintToPdf(ByVal form As Printing.Form1) As String
        ' The folder is created in case it does not exist yet. Its existing PDFs are listed before
        ' the click so that only a file from this job counts.
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        IO.Directory.CreateDirectory(folder)
        Dim before As New List(Of String)(IO.Directory.GetFiles(folder, "*.pdf"))
        Click(form, "printButton")
        Dim deadline As DateTime = DateTime.Now.AddSeconds(60)
        Do
            ' The folder is polled every 250 ms for up to 60 seconds. A new file is returned only
            ' when running pdfinfo on it yields a result; otherwise it is looked at again on the
            ' next round.
            Threading.Thread.Sleep(250)
            For Each file As String In IO.Directory.GetFiles(folder, "*.pdf")
                If Not before.Contains(file) AndAlso Run("pdfinfo", """" & file & """") IsNot Nothing Then Return file
            Next
        Loop Until DateTime.Now > deadline
        Throw New TimeoutException("No PDF came out of the printer.")
    End Function

    Private Shared Function PdfInfo(ByVal pdf As String, ByVal key As String) As String
        ' For key "Pages" and the line "Pages:          2", the group captures "2"; Trim drops any
        ' trailing spaces or carriage return.
        Return Text.RegularExpressions.Regex.Match(Run("pdfinfo", """" & pdf & """"), key & ":\s+(.*)").Groups(1).Value.Trim()
    End Function

    ' Each image of the PDF as "page width height x-ppi", in page order.
    Private Shared Function Images(ByVal pdf As String) As List(Of String)
        Dim result As New List(Of String)
        ' The two skipped lines are pdfimages' column header and its dashed rule. Cells 0, 3, 4
        ' and 12 are page, width, height and x-ppi, so "1 0 image 400 300 rgb 3 8 image no 9 0 67
        ' 67" becomes "1 400 300 67".
        For Each line As String In Run("pdfimages", "-list """ & pdf & """").Split(ChrW(10)).Skip(2)
            Dim cells As String() = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Lines with 13 or fewer cells, such as the empty one after the final newline, are
            ' dropped.
            If cells.Length > 13 Then result.Add(String.Join(" ", cells(0), cells(3), cells(4), cells(12)))
        Next
        Return result
    End Function

    ' The pages, rendered at 50 dpi: a pixel is two hundredths of an inch.
    Private Shared Function RenderPages(ByVal pdf As String) As List(Of System.Drawing.Bitmap)
        Dim folder As String = NewFolder()
        ' pdftoppm writes one PNG per page, named from the "page" prefix and the page number;
        ' ordering the names puts the bitmaps in page order.
        Run("pdftoppm", "-r 50 -png """ & pdf & """ " & IO.Path.Combine(folder, "page"))
        Return IO.Directory.GetFiles(folder).OrderBy(Function(f) f).Select(Function(f) New System.Drawing.Bitmap(f)).ToList()
    End Function

    ' The colour in the middle of each page, each channel rounded to 0 or 255.
    Private Shared Function PageColours(ByVal pdf As String) As List(Of Color)
        Return RenderPages(pdf).Select(Function(page)
                                           Dim c As Color = page.GetPixel(page.Width \ 2, page.Height \ 2)
                                           ' Integer division by 128 maps 0–127 to 0 and 128–255
                                           ' to 1. So a rendered (250, 6, 3) becomes pure red, and
                                           ' small shifts from the print path do not fail the
                                           ' asserts.
                                           Return Color.FromArgb((c.R \ 128) * 255, (c.G \ 128) * 255, (c.B \ 128) * 255)
                                       End Function).ToList()
    End Function

    <Fact>
    Public Sub AddFilesAndAFoldersPictures()
        Dim folder As String = NewFolder()
        Using form As Printing.Form1 = OpenForm(folder)
            ' An empty list leaves Print disabled, and the first added picture enables it.
            Assert.False(CType(GetField(form, "printButton"), Button).Enabled)
            Dim added As String = Picture(folder, "single.png", Color.Red)
            AddFile(form, added)

            Dim pictures As String = IO.Path.Combine(folder, "pictures")
            IO.Directory.CreateDirectory(pictures)
            For Each name As String In {"a.bmp", "b.png", "c.jpg"}
                Picture(pictures, name, Color.Blue)
            Next
            ' A text file sits among the pictures, so the folder add is seen to take pictures
            ' only.
            IO.File.WriteAllText(IO.Path.Combine(pictures, "notes.txt"), "not a picture")
            Dim dialog As FolderBrowserDialog = CType(GetField(form, "folderBrowserDialog1"), FolderBrowserDialog)
            dialog.SelectedPath = pictures
            ' The selected path is set before the dialog opens, and the timer presses OK once the
            ' browser's form is showing.
            WhenReady(Shown(dialog), Sub() CType(GetField(dialog, "okButton"), Button).PerformClick())
            Click(form, "addFolderButton")

            ' The single file stays first, the folder's pictures follow as c, b, a, and notes.txt
            ' is not added.
            Assert.Equal({added, IO.Path.Combine(pictures, "c.jpg"), IO.Path.Combine(pictures, "b.png"), IO.Path.Combine(pictures, "a.bmp")}, Paths(form))
            Assert.True(CType(GetField(form, "printButton"), Button).Enabled)
        End Using
    End Sub

    ' Red, lime and blue pictures added to the list in that order.
    Private Shared Function AddRedLimeBlue(ByVal form As Printing.Form1, ByVal folder As String) As String()
        ' The pictures are added in the order red, lime, blue, and the callers compare against
        ' these paths by index.
        Dim pictures As String() = {Picture(folder, "a.png", Color.Red), Picture(folder, "b.png", Color.Lime), Picture(folder, "c.png", Color.Blue)}
        For Each file As String In pictures
            AddFile(form, file)
        Next
        Return pictures
    End Function

    <Fact>
    Public Sub RemoveSelectedByButtonAndDeleteKeyThenRemoveAll()
        Dim folder As String = NewFolder()
        Using form As Printing.Form1 = OpenForm(folder)
            Dim pictures As String() = AddRedLimeBlue(form, folder)
            ' Removing the selected middle item, lime, leaves red and blue.
            List(form).Items(1).Selected = True
            Click(form, "removeSelectedButton")
            Assert.Equal({pictures(0), pictures(2)}, Paths(form))

            List(form).Items(0).Selected = True
            ' The Delete key goes through the list's own OnKeyDown and removes the selected red
            ' item.
            CallMethod(List(form), "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Equal({pictures(2)}, Paths(form))
            ' What the print reads: the list as a CollectionBase.
            Assert.Equal(1, CType(List(form).Items, Collections.CollectionBase).Count)

            ' Clear all empties the list and disables Print again.
            Click(form, "clearAllButton")
            Assert.Empty(Paths(form))
            Assert.False(CType(GetField(form, "printButton"), Button).Enabled)
        End Using
    End Sub

    ' The first picture is dragged onto the lower half of the last one, the list's drag handlers
    ' called as the runtime calls them with what the list hands it to drag (its selected indices).
    <Fact>
    Public Sub DraggingAPictureMovesItWhereItIsDroppedAndPrintFollows()
        Dim folder As String = NewFolder()
        Using form As Printing.Form1 = OpenForm(folder)
            Dim pictures As String() = AddRedLimeBlue(form, folder)
            Dim view As ThumbnailListView = List(form)
            CType(view.Items(0), ListViewItem).Selected = True
            Dim target As Rectangle = CType(view.Items(2), ListViewItem).Bounds
            ' DragEventArgs carries screen coordinates, so the point just inside the last item's
            ' bottom edge is converted with PointToScreen.
            Dim point As Point = view.PointToScreen(New Point(target.Left + 5, target.Bottom - 2))
            ' Move is allowed and no effect is set yet. The same args object passes through all
            ' three handlers, so the Move effect set in DragOver is still there for the drop.
            Dim e As New DragEventArgs(New DataObject(view.SelectedIndices), 0, point.X, point.Y, DragDropEffects.Move, DragDropEffects.None)
            CallMethod(view, "OnDragEnter", e)
            CallMethod(view, "OnDragOver", e)
            Assert.Equal(DragDropEffects.Move, e.Effect)
            CallMethod(view, "OnDragDrop", e)
            Assert.Equal({pictures(1), pictures(2), pictures(0)}, Paths(form))
            ' The printed pages follow the new list order: lime, blue, red.
            Assert.Equal({Color.Lime.ToArgb(), Color.Blue.ToArgb(), Color.Red.ToArgb()}, PageColours(PrintToPdf(form)).Select(Function(c) c.ToArgb()))
        End Using
    End Sub

    <Fact>
    Public Sub ContextMenuSwitchesThumbnailsAndDetails()
        Dim folder As String = NewFolder()
        Using form As Printing.Form1 = OpenForm(folder)
            AddFile(form, Picture(folder, "a.png", Color.Red))
            Click(form, "ThumbnailsMenuItem")
            Assert.Equal(View.Thumbnails, List(form).View)
            ' The library's Thumbnails view appears in the underlying ListView as LargeIcon with
            ' 100 × 100 images.
            Assert.Equal(System.Windows.Forms.View.LargeIcon, CType(List(form), ListView).View)
            Assert.Equal(New Size(100, 100), CType(List(form), ListView).LargeImageList.ImageSize)
            Click(form, "DetailsMenuItem")
            Assert.Equal(System.Windows.Forms.View.Details, CType(List(form), ListView).View)
            ' In Details view, the item text is the file name.
            Assert.Equal("a.png", CType(List(form).Items(0), ListViewItem).Text)
        End Using
    End Sub

    <Fact>
    Public Sub PrintSizeAndFitModeSizeEachPicture()
        Dim folder As String = NewFolder()
        Using form As Printing.Form1 = OpenForm(folder)
            AddFile(form, Picture(folder, "a.png", Color.Red))
            AddFile(form, Picture(folder, "b.png", Color.Lime))
            ' Multiple images a page, 10 x 15 cm turned to landscape for the 400 x 300 pictures
            ' (4.17 x 3.12 inches at 96 dpi): crop fills 6 inches, shrink keeps the real size,
            ' resize fills 4 inches of height.
            For Each modeAndPpi As Integer() In {New Integer() {0, 67}, New Integer() {1, 96}, New Integer() {2, 75}}
                ' The layout and size are the same on each pass; only the mode changes. Crop
                ' spreads 400 pixels over about 6 inches, giving 67 ppi. Resize spreads 300 pixels
                ' over 4 inches, giving 75 ppi.
                Choose(form, 1, 1, modeAndPpi(0))
                Dim pdf As String = PrintToPdf(form)
                Assert.Equal("1", PdfInfo(pdf, "Pages"))
                ' Both pictures land on page 1 and keep their 400 × 300 pixels, so only the ppi
                ' tells the modes apart.
                Assert.Equal({"1 400 300 " & modeAndPpi(1), "1 400 300 " & modeAndPpi(1)}, Images(pdf))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ContactSheetPrintsEveryPictureInItsCellWithItsName()
        Dim folder As String = NewFolder()
        Using form As Printing.Form1 = OpenForm(folder)
            For Each name As String In {"first.png", "second.png", "third.png"}
                AddFile(form, Picture(folder, name, Color.Red))
            Next
            ' This layout disables the print size box, which the next line checks.
            Choose(form, 2, 0, 1)
            Assert.False(CType(GetField(form, "printSizeComboBox"), ComboBox).Enabled)
            Dim pdf As String = PrintToPdf(form)
            ' All three pictures print on a single page.
            Assert.Equal("1", PdfInfo(pdf, "Pages"))
            Assert.Equal(3, Images(pdf).Count)
            ' Cells of 180 x 230 in a row from the top left margin (1 inch); each picture's name is
            ' under it, in the bottom 17 hundredths of its cell.
            Dim page As System.Drawing.Bitmap = RenderPages(pdf)(0)
            For cell As Integer = 0 To 2
                ' Cell n starts 100 + 190n hundredths of an inch from the left: a 1-inch margin,
                ' then 180-wide cells 10 apart. At two hundredths per pixel, cell 1 starts at
                ' pixel 145, and 90 pixels span one cell.
                Dim left As Integer = (100 + cell * 190) \ 2
                ' Rows 157 to 164 end just above pixel 165, the cell bottom at (100 + 230) / 2.
                ' Any pixel there with brightness under 0.5 shows the name was printed.
                Dim footer = From x In Enumerable.Range(left, 90) From y In Enumerable.Range(157, 8) Select brightness = page.GetPixel(x, y).GetBrightness()
                Assert.Contains(footer, Function(b) b < 0.5F)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PreviewAndPageSetup()
        Dim folder As String = NewFolder()
        Using form As Printing.Form1 = OpenForm(folder)
            AddFile(form, Picture(folder, "a.png", Color.Red))
            AddFile(form, Picture(folder, "b.png", Color.Blue))
            Dim preview As PrintPreviewDialog = CType(GetField(form, "printPreviewDialog1"), PrintPreviewDialog)
            Dim pages As Integer = 0
            Dim firstPage As Color
            ' The preview has built its pages once page_infos on the preview control is set. The
            ' answer then reads those pages and closes the preview, which lets the click return.
            WhenReady(Function() GetField(preview.PrintPreviewControl, "page_infos") IsNot Nothing,
                      Sub()
                          Dim infos As System.Drawing.Printing.PreviewPageInfo() = CType(GetField(preview.PrintPreviewControl, "page_infos"), System.Drawing.Printing.PreviewPageInfo())
                          pages = infos.Length
                          ' This reads the middle pixel of the first page, which is red because
                          ' a.png was added first.
                          Dim image As System.Drawing.Bitmap = CType(infos(0).Image, System.Drawing.Bitmap)
                          firstPage = image.GetPixel(image.Width \ 2, image.Height \ 2)
                          preview.Close()
                      End Sub)
            Click(form, "previewButton")
            Assert.Equal(2, pages)
            Assert.Equal(Color.Red.ToArgb(), firstPage.ToArgb())

            Dim pageSetup As PageSetupDialog = CType(GetField(form, "pageSetupDialog1"), PageSetupDialog)
            WhenReady(Shown(pageSetup), Sub()
                                            ' Landscape and then OK are clicked from inside the
                                            ' page setup dialog's own loop.
                                            CType(GetField(pageSetup, "radio_landscape"), RadioButton).PerformClick()
                                            CType(GetField(pageSetup, "button_ok"), Button).PerformClick()
                                        End Sub)
            Click(form, "PageSetupToolStripMenuItem")

            ' The preview left the pictures ready to print again, now on landscape pages.
            Dim pdf As String = PrintToPdf(form)
            ' pdfinfo reports "W x H pts", so cells 0 and 2 are the width and height.
            ' InvariantCulture reads their decimal points whatever the machine's culture.
            Dim pageSize As String() = PdfInfo(pdf, "Page size").Split(" "c)
            Assert.True(Double.Parse(pageSize(0), Globalization.CultureInfo.InvariantCulture) > Double.Parse(pageSize(2), Globalization.CultureInfo.InvariantCulture))
            ' (CUPS turns the later pages of a landscape job once more, so only the first is looked at.)
            Assert.Equal("2", PdfInfo(pdf, "Pages"))
            Assert.Equal(Color.Red.ToArgb(), PageColours(pdf)(0).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub PrintPutsEveryReadablePictureOnItsOwnPage()
        Dim folder As String = NewFolder()
        Using form As Printing.Form1 = OpenForm(folder)
            AddFile(form, Picture(folder, "red.png", Color.Red))
            Dim broken As String = IO.Path.Combine(folder, "broken.png")
            ' A text file named .png is added to the list like any other file.
            IO.File.WriteAllText(broken, "not a picture")
            AddFile(form, broken)
            ' A BMP that holds no resolution prints at 96 dpi.
            Dim lime As String = IO.Path.Combine(folder, "lime.bmp")
            Using source As New System.Drawing.Bitmap(Picture(folder, "lime.png", Color.Lime, 300, 400))
                source.Save(lime, Imaging.ImageFormat.Bmp)
            End Using
            Dim bytes As Byte() = IO.File.ReadAllBytes(lime)
            ' In a BMP with a 14-byte file header and a 40-byte info header, bytes 38 to 45 hold
            ' the horizontal and vertical pixels-per-metre fields. Zeroing them leaves the file
            ' with no resolution.
            Array.Clear(bytes, 38, 8)
            IO.File.WriteAllBytes(lime, bytes)
            AddFile(form, lime)
            AddFile(form, Picture(folder, "blue.gif", Color.Blue))
            Dim pdf As String = PrintToPdf(form)
            ' Four files give three pages: the broken file is skipped, and the rest keep their
            ' order.
            Assert.Equal({Color.Red.ToArgb(), Color.Lime.ToArgb(), Color.Blue.ToArgb()}, PageColours(pdf).Select(Function(c) c.ToArgb()))
            ' The lime BMP, saved at 300 × 400, prints on page 2 at 96 ppi like the others.
            Assert.Equal({"1 400 300 96", "2 300 400 96", "3 400 300 96"}, Images(pdf))
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheAboutBoxAndExitCloses()
        ' There is no Using here because Exit disposes the form itself, which the last assert
        ' checks.
        Dim form As Printing.Form1 = OpenForm(NewFolder())
        Dim about As Form = Nothing
        ' The about box is found by its type in OpenForms and closed from inside its own modal
        ' loop. Recording it in about lets the test assert it appeared.
        WhenReady(Function() Application.OpenForms.OfType(Of MultiFrameTiff.AboutForm)().Any(),
                  Sub()
                      about = Application.OpenForms.OfType(Of MultiFrameTiff.AboutForm)().First()
                      about.Close()
                  End Sub)
        Click(form, "AboutToolStripMenuItem")
        Assert.NotNull(about)
        Click(form, "ExitToolStripMenuItem")
        Assert.True(form.IsDisposed)
    End Sub

End Class
