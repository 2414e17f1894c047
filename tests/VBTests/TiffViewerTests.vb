Imports System.Drawing.Printing
Imports Dalrivex.GraphicsMill.WinControls
Imports ImageMagick
Imports TiffViewer

Public Class TiffViewerTests

    ' A TIFF whose pages have one colour each: 60 x 40, but the third 40 x 60; each with the profile.
    Private Shared Function TiffFile(ByVal profile As IColorProfile, ByVal ParamArray colors() As MagickColor) As String
        ' As in the program, whose form comes first: GDI+ reads its fonts, and the library loads
        ' ImageMagick's native library its own way, before ImageMagick starts.
        Dim font As Font = Control.DefaultFont
        Dim native As New Dalrivex.GraphicsMill.Bitmap()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".tif")
        Using pages As New MagickImageCollection()
            For i As Integer = 0 To colors.Length - 1
                Dim page As New MagickImage(colors(i), If(i = 2, 40UI, 60UI), If(i = 2, 60UI, 40UI))
                If profile IsNot Nothing Then page.SetProfile(profile)
                pages.Add(page)
            Next
            pages.Write(path, MagickFormat.Tiff)
        End Using
        Return path
    End Function

    Private Shared Function RedLimeBlue() As String
        Return TiffFile(Nothing, MagickColors.Red, MagickColors.Lime, MagickColors.Blue)
    End Function

    ' MainForm behind its licence check as its constructor leaves it, showing the file that the
    ' user opened with the toolbar's Open button.
    Private Shared Function OpenViewer(ByVal fileName As String) As MainForm
        Dim form As MainForm = CreateBehindLicenceCheck(Of MainForm)(Sub(f) SetField(f, "copiesCount", 1))
        CallMethod(form, "InitializeForm")
        form.Show()
        AnswerFileDialog(CType(GetField(form, "openFileDialog"), FileDialog), fileName)
        Click(form, "openToolStripButton")
        Return form
    End Function

    Private Shared Function Item(ByVal form As Form, ByVal name As String) As ToolStripButton
        Return CType(GetField(form, name), ToolStripButton)
    End Function

    Private Shared Function Viewer(ByVal form As Form) As BitmapViewer
        Return CType(GetField(form, "bitmapViewerMainView"), BitmapViewer)
    End Function

    Private Shared Function Thumbnails(ByVal form As Form) As ListView
        Return CType(GetField(form, "thumbnailsView"), ListView)
    End Function

    ' The colour of the shown page, as the viewer paints it at its centre.
    Private Shared Function Shown(ByVal viewer As BitmapViewer) As Color
        Using screen As New System.Drawing.Bitmap(viewer.Width, viewer.Height)
            viewer.DrawToBitmap(screen, New Rectangle(0, 0, viewer.Width, viewer.Height))
            Return screen.GetPixel(viewer.ClientSize.Width \ 2, viewer.ClientSize.Height \ 2)
        End Using
    End Function

    ' The message box that the program shows.
    Private Shared Function MessageBoxWindow() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
    End Function

    Private Shared Sub Mouse(ByVal viewer As BitmapViewer, ByVal handler As String, ByVal x As Integer, ByVal y As Integer)
        CallMethod(viewer, handler, New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ' "R", "G" or "B": the strongest channel of a colour; "-" for grey or white.
    Private Shared Function Channel(ByVal color As Color) As String
        If color.R > color.G AndAlso color.R > color.B Then Return "R"
        If color.G > color.R AndAlso color.G > color.B Then Return "G"
        Return If(color.B > color.R AndAlso color.B > color.G, "B", "-")
    End Function

    ' The number of the last job of the CUPS PDF printer (Mono names every job "Untitled").
    Private Shared Function LastPrintJob() As Integer
        Return Text.RegularExpressions.Regex.Matches(Run("lpstat", "-W all -o PDF"), "^PDF-(\d+)", Text.RegularExpressions.RegexOptions.Multiline).Cast(Of Text.RegularExpressions.Match)().Select(Function(m) CInt(m.Groups(1).Value)).DefaultIfEmpty(0).Max()
    End Function

    ' The PDF that the CUPS PDF printer wrote for the job (in ~/PDF, named with the job's number),
    ' once the file is complete.
    Private Shared Function PrintedPdf(ByVal job As Integer) As String
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim pdf As String = Nothing
        Dim deadline As DateTime = DateTime.Now.AddSeconds(60)
        Do
            Threading.Thread.Sleep(500)
            pdf = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "*-job_" & job & ".pdf").FirstOrDefault(), Nothing)
        Loop Until (pdf IsNot Nothing AndAlso Run("pdfinfo", """" & pdf & """") IsNot Nothing) OrElse DateTime.Now > deadline
        Assert.NotNull(pdf)
        Return pdf
    End Function

    ' The strongest channel at the centre of each page of the PDF printed for the job.
    Private Shared Function PrintedPages(ByVal job As Integer) As String()
        Dim pdf As String = PrintedPdf(job)
        Dim prefix As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Assert.NotNull(Run("pdftoppm", "-r 20 -png """ & pdf & """ """ & prefix & """"))
        Return IO.Directory.GetFiles(IO.Path.GetTempPath(), IO.Path.GetFileName(prefix) & "-*.png").OrderBy(Function(f) f).Select(
            Function(f)
                Using page As New System.Drawing.Bitmap(f)
                    Return Channel(page.GetPixel(page.Width \ 2, page.Height \ 2))
                End Using
            End Function).ToArray()
    End Function

    <Fact>
    Public Sub OpeningATiffShowsItsPagesAsThumbnailsAndTheFirstPage()
        Using form As MainForm = OpenViewer(RedLimeBlue())
            Assert.Equal({"Page 1", "Page 2", "Page 3"}, Thumbnails(form).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
            ' The 40 x 60 page is drawn 200 high in a black frame, centred on white.
            Using third As New System.Drawing.Bitmap(Thumbnails(form).LargeImageList.Images(2))
                Assert.Equal(Color.Blue.ToArgb(), third.GetPixel(100, 100).ToArgb())
                Assert.Equal(Color.White.ToArgb(), third.GetPixel(10, 100).ToArgb())
                Assert.Equal(Color.Black.ToArgb(), third.GetPixel(100, 0).ToArgb())
            End Using
            Assert.Equal(Color.Red.ToArgb(), PixelOf(Viewer(form).Bitmap, 30, 20).ToArgb())
            Assert.Equal(Color.Red.ToArgb(), Shown(Viewer(form)).ToArgb())
            Assert.True(Item(form, "zoomInToolStripButton").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AFileThatIsNoTiffShowsTheErrorAndLeavesTheToolsOff()
        Dim notTiff As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".tif")
        IO.File.WriteAllText(notTiff, "not a picture")
        Dim form As MainForm = CreateBehindLicenceCheck(Of MainForm)(Sub(f) SetField(f, "copiesCount", 1))
        CallMethod(form, "InitializeForm")
        form.Show()
        Dim caption As String = Nothing
        WhenShown(AddressOf MessageBoxWindow,
                  Sub()
                      caption = MessageBoxWindow().Text
                      MessageBoxWindow().Close()
                  End Sub)
        AnswerFileDialog(CType(GetField(form, "openFileDialog"), FileDialog), notTiff)
        Click(form, "openToolStripButton")
        Using form
            Assert.Equal("Open file error", caption)
            Assert.False(Item(form, "zoomInToolStripButton").Enabled)
            Assert.True(Viewer(form).Bitmap.IsEmpty)
        End Using
    End Sub

    <Fact>
    Public Sub PagesAreChosenByNextPreviousAndTheirThumbnails()
        Using form As MainForm = OpenViewer(RedLimeBlue())
            Click(form, "nextToolStripButton")
            Assert.Equal(Color.Lime.ToArgb(), Shown(Viewer(form)).ToArgb())
            ' A click on the third thumbnail selects it alone.
            Thumbnails(form).SelectedItems.Clear()
            Thumbnails(form).Items(2).Selected = True
            Assert.Equal(Color.Blue.ToArgb(), Shown(Viewer(form)).ToArgb())
            Assert.Equal(40, Viewer(form).Bitmap.Width)
            Assert.False(Item(form, "nextToolStripButton").Enabled)
            Click(form, "prevToolStripButton")
            Assert.Equal(Color.Lime.ToArgb(), Shown(Viewer(form)).ToArgb())
            Assert.True(Item(form, "nextToolStripButton").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheToolsZoomAndPanThePage()
        Using form As MainForm = OpenViewer(RedLimeBlue())
            Dim view As BitmapViewer = Viewer(form)
            Dim zoomBox As ToolStripComboBox = CType(GetField(form, "zoomToolStripComboBox"), ToolStripComboBox)
            Dim x As Integer = view.ClientSize.Width \ 2
            Dim y As Integer = view.ClientSize.Height \ 2
            Click(form, "zoomInToolStripButton")
            Assert.True(Item(form, "zoomInToolStripButton").Checked)
            Assert.False(Item(form, "arrowToolStripButton").Checked)
            Mouse(view, "OnMouseUp", x, y)
            Assert.Equal(2.0F, view.Zoom)
            Assert.Equal("200%", zoomBox.Text)
            Click(form, "zoomOutToolStripButton")
            Mouse(view, "OnMouseUp", x, y)
            Assert.Equal("100%", zoomBox.Text)
            ' A 40 x 20 rectangle dragged over the page is zoomed to fill the view.
            Click(form, "zoomRectToolStripButton")
            Mouse(view, "OnMouseDown", x - 20, y - 10)
            Mouse(view, "OnMouseMove", x + 20, y + 10)
            Mouse(view, "OnMouseUp", x + 20, y + 10)
            Assert.Equal(Math.Min(view.ClientSize.Width / 40.0F, view.ClientSize.Height / 20.0F), view.Zoom, 1)
            Click(form, "panToolStripButton")
            Dim start As Point = view.ScrollingPosition
            Mouse(view, "OnMouseDown", 60, 80)
            Mouse(view, "OnMouseMove", 100, 100)
            Mouse(view, "OnMouseUp", 100, 100)
            Assert.Equal(New Point(start.X - 40, start.Y - 20), view.ScrollingPosition)
            Click(form, "arrowToolStripButton")
            Assert.Null(view.Navigator)
            Assert.False(Item(form, "panToolStripButton").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub TheZoomBoxTakesFitModesAndPercentsAndRejectsOtherText()
        Using form As MainForm = OpenViewer(RedLimeBlue())
            Dim view As BitmapViewer = Viewer(form)
            Dim zoomBox As ToolStripComboBox = CType(GetField(form, "zoomToolStripComboBox"), ToolStripComboBox)
            zoomBox.SelectedIndex = 1
            Assert.Equal(ZoomMode.FitToWidth, view.ZoomMode)
            Assert.Equal(view.ClientSize.Width / 60.0F, view.Zoom, 2)
            zoomBox.Text = "250"
            CallMethod(form, "comboBoxZoom_KeyPressed", zoomBox, New KeyPressEventArgs(ChrW(13)))
            Assert.Equal(ZoomMode.Normal, view.ZoomMode)
            Assert.Equal(2.5F, view.Zoom)
            Dim message As String = Nothing
            WhenShown(AddressOf MessageBoxWindow,
                      Sub()
                          message = CStr(GetField(MessageBoxWindow(), "msgbox_text"))
                          MessageBoxWindow().Close()
                      End Sub)
            zoomBox.Text = "huge"
            CallMethod(form, "comboBoxZoom_KeyPressed", zoomBox, New KeyPressEventArgs(ChrW(13)))
            Assert.Equal("Enter Best Fit, Fit to Width, Fit to Height or a zoom from 1% to 3200%.", message)
            Assert.Equal(2.5F, view.Zoom)
            ' Leaving the box after the message, with the text corrected, takes the new zoom.
            zoomBox.Text = "huge"
            Assert.Equal(message, MessageShownBy(Sub() CallMethod(form, "comboBoxZoom_LostFocus", zoomBox, EventArgs.Empty)))
            zoomBox.Text = "300"
            CallMethod(form, "comboBoxZoom_LostFocus", zoomBox, EventArgs.Empty)
            Assert.Equal(3.0F, view.Zoom)
            zoomBox.SelectedIndex = 7
            Assert.Equal(1.0F, view.Zoom)
        End Using
    End Sub

    <Fact>
    Public Sub ColourManagementShowsAnAdobeRgbPageInTheDisplaysColours()
        Using form As MainForm = OpenViewer(TiffFile(ColorProfiles.AdobeRGB1998, MagickColor.FromRgb(64, 160, 64)))
            Assert.Equal(Color.FromArgb(64, 160, 64).ToArgb(), Shown(Viewer(form)).ToArgb())
            Click(form, "profileToolStripButton")
            Assert.True(Viewer(form).ColorManagementEnabled)
            ' Adobe RGB's green is purer than sRGB's: in sRGB this one has hardly any red.
            Dim managed As Color = Shown(Viewer(form))
            Assert.True(managed.R < 16 AndAlso managed.G > 150, managed.ToString())
            Click(form, "profileToolStripButton")
            Assert.Equal(Color.FromArgb(64, 160, 64).ToArgb(), Shown(Viewer(form)).ToArgb())
        End Using
    End Sub

    ' Pages 2 and 3, two copies: collated they come in turn, else each page twice.
    <Theory>
    <InlineData(True, "GBGB")>
    <InlineData(False, "GGBB")>
    Public Sub PrintingPagesTwoToThreeTwicePrintsThemToThePdfPrinter(ByVal collate As Boolean, ByVal pages As String)
        Using form As MainForm = OpenViewer(RedLimeBlue())
            Dim dialog As PrintDialog = CType(GetField(form, "printDialog"), PrintDialog)
            WhenShown(Function() CType(GetField(dialog, "form"), Form),
                      Sub()
                          CType(GetField(dialog, "radio_pages"), RadioButton).Checked = True
                          CType(GetField(dialog, "txtFrom"), TextBox).Text = "2"
                          CType(GetField(dialog, "txtTo"), TextBox).Text = "3"
                          CType(GetField(dialog, "updown_copies"), NumericUpDown).Value = 2
                          CType(GetField(dialog, "chkbox_collate"), CheckBox).Checked = collate
                          CType(GetField(dialog, "accept_button"), Button).PerformClick()
                      End Sub)
            Dim before As Integer = LastPrintJob()
            Click(form, "printToolStripButton")
            Assert.Equal(before + 1, LastPrintJob())
            Assert.Equal(pages, String.Concat(PrintedPages(before + 1)))
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewShowsEveryPageAsPageSetupLaysItOut()
        Using form As MainForm = OpenViewer(RedLimeBlue())
            Dim setup As PageSetupDialog = CType(GetField(form, "PageSetupDialog1"), PageSetupDialog)
            WhenShown(Function() CType(GetField(setup, "form"), Form),
                      Sub()
                          CType(GetField(setup, "radio_landscape"), RadioButton).Checked = True
                          CType(GetField(setup, "button_ok"), Button).PerformClick()
                      End Sub)
            Click(form, "PageSetupToolStripMenuItem")
            ' Each page is printed at its own size, in the middle of the landscape page's margins.
            Dim page As Rectangle = CType(GetField(form, "printDocument"), ImagePrintDocument).DefaultPageSettings.Bounds
            Dim pages As String() = Nothing
            Dim preview As PrintPreviewDialog = CType(GetField(form, "PrintPreviewDialog1"), PrintPreviewDialog)
            WhenShown(Function() preview,
                      Sub()
                          Dim control As PrintPreviewControl = preview.PrintPreviewControl
                          PumpUntil(Function() GetField(control, "page_infos") IsNot Nothing)
                          pages = CType(GetField(control, "page_infos"), PreviewPageInfo()).Select(
                              Function(p) Channel(CType(p.Image, System.Drawing.Bitmap).GetPixel(page.X + page.Width \ 2, page.Y + page.Height \ 2))).ToArray()
                          preview.Close()
                      End Sub)
            Click(form, "PrintPreviewToolStripMenuItem")
            Assert.True(page.Width > page.Height)
            Assert.Equal({"R", "G", "B"}, pages)
        End Using
    End Sub

    ' Print Preview from the menu: the strongest channel in the middle of each page it shows.
    Private Shared Function Preview(ByVal form As MainForm) As String
        Dim pages As String = Nothing
        Dim dialog As PrintPreviewDialog = CType(GetField(form, "PrintPreviewDialog1"), PrintPreviewDialog)
        WhenShown(Function() dialog,
                  Sub()
                      PumpUntil(Function() GetField(dialog.PrintPreviewControl, "page_infos") IsNot Nothing)
                      pages = String.Concat(CType(GetField(dialog.PrintPreviewControl, "page_infos"), PreviewPageInfo()).Select(
                          Function(p) Channel(CType(p.Image, System.Drawing.Bitmap).GetPixel(p.Image.Width \ 2, p.Image.Height \ 2))))
                      dialog.Close()
                  End Sub)
        Click(form, "PrintPreviewToolStripMenuItem")
        Return pages
    End Function

    ' Print from the toolbar, the Print dialog's OK taking every page once; the job's number.
    Private Shared Function PrintAll(ByVal form As MainForm) As Integer
        Dim dialog As PrintDialog = CType(GetField(form, "printDialog"), PrintDialog)
        WhenShown(Function() CType(GetField(dialog, "form"), Form), Sub() CType(GetField(dialog, "accept_button"), Button).PerformClick())
        Click(form, "printToolStripButton")
        Return LastPrintJob()
    End Function

    ' Print, then Preview twice, twice over: each Print sends one job, each Preview shows the pages
    ' and sends none.
    <Fact>
    Public Sub PreviewAfterAPrintShowsThePagesAndPrintsNothing()
        Using form As MainForm = OpenViewer(RedLimeBlue())
            Dim job As Integer = LastPrintJob()
            For round As Integer = 1 To 2
                job += 1
                Assert.Equal(job, PrintAll(form))
                Assert.Equal("RGB", Preview(form))
                Assert.Equal("RGB", Preview(form))
                Assert.Equal(job, LastPrintJob())
            Next
            Assert.Equal({"R", "G", "B"}, PrintedPages(job))
        End Using
    End Sub

    Private Shared ReadOnly CmykCyan As New MagickColor(255, 0, 0, 0, 255)

    ' A cyan CMYK page with the SWOP profile: plain cyan, or through its profile as ImageMagick
    ' converts it, about (0, 175, 239). Its thumbnail is plain cyan; the RGB page after it is
    ' shown as it is.
    <Fact>
    Public Sub ColourManagementShowsACmykPageThroughItsProfile()
        Using form As MainForm = OpenViewer(TiffFile(ColorProfiles.USWebCoatedSWOP, CmykCyan, MagickColors.Red))
            Using thumbnail As New System.Drawing.Bitmap(Thumbnails(form).LargeImageList.Images(0))
                Assert.Equal(Color.Cyan.ToArgb(), thumbnail.GetPixel(100, 100).ToArgb())
            End Using
            Assert.Equal(Color.Cyan.ToArgb(), Shown(Viewer(form)).ToArgb())
            Click(form, "profileToolStripButton")
            Dim managed As Color = Shown(Viewer(form))
            Assert.True(managed.R < 8 AndAlso Math.Abs(managed.G - 175) < 8 AndAlso Math.Abs(managed.B - 239) < 8, managed.ToString())
            Click(form, "profileToolStripButton")
            Assert.Equal(Color.Cyan.ToArgb(), Shown(Viewer(form)).ToArgb())
            Click(form, "nextToolStripButton")
            Assert.Equal(Color.Red.ToArgb(), Shown(Viewer(form)).ToArgb())
        End Using
    End Sub

    ' Printed, that page is converted through its profile too, and keeps its 300 dpi.
    <Fact>
    Public Sub ACmykPagePrintsThroughItsProfileAtItsResolution()
        Dim file As String = TiffFile(ColorProfiles.USWebCoatedSWOP, CmykCyan)
        Using page As New MagickImage(file)
            page.Density = New Density(300)
            page.Write(file)
        End Using
        Using form As MainForm = OpenViewer(file)
            Dim job As Integer = PrintAll(form)
            Assert.Equal({"B"}, PrintedPages(job))
            Dim image As String() = Run("pdfimages", "-list """ & PrintedPdf(job) & """").Split(ChrW(10))(2).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal("300", image(12))
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheAboutBoxAndExitClosesTheViewer()
        Dim form As MainForm = CreateBehindLicenceCheck(Of MainForm)()
        CallMethod(form, "InitializeForm")
        form.Show()
        AboutThenExit(form, "AboutToolStripMenuItem", "ExitToolStripMenuItem")
        ' The quit message that Exit posts ends no later test's message loop.
        Application.DoEvents()
    End Sub

End Class
