Imports System.Reflection
Imports System.Runtime.InteropServices
Imports ColorManagement
Imports Dalrivex.GraphicsMill
Imports Color = System.Drawing.Color
Imports Dalrivex.GraphicsMill.WinControls

' 004 ColorManagement: the profiles come from Debian's libgs-common (Ghostscript's ICC profiles).
Public Class ColorManagementTests

    ''' <summary>
    ''' Profile files are named by appending to this folder path, so it keeps its trailing slash.
    ''' </summary>
    Private Const Profiles As String = "/usr/share/color/icc/ghostscript/"

    ' FormMain behind its licence check, with what its constructor and Load would have done.
    Private Shared Function NewForm() As FormMain
        ' The callback fills the form's two dialog fields on the new instance before it is shown.
        Dim form As FormMain = CreateBehindLicenceCheck(Of FormMain)(Sub(f)
                                                                         SetField(f, "formOpenProfile", New FormOpenProfile())
                                                                         SetField(f, "formAbout", New MultiFrameTiff.AboutForm())
                                                                     End Sub)
        form.Show()
        ' Load is invoked by hand after Show, with the form itself as the sender.
        CallMethod(form, "formMain_Load", form, EventArgs.Empty)
        Return form
    End Function

    Private Shared Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        ' Only private instance fields declared on FormMain are found. For an unknown name
        ' Type.GetField returns Nothing, and the SetValue call then throws.
        GetType(FormMain).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    ' File > Open, answered with the file.
    Private Shared Function Open(ByVal form As FormMain, ByVal fileName As String) As FormMain
        AnswerFileDialog(CType(GetField(form, "openFileDialog"), FileDialog), fileName)
        Click(form, "OpenToolStripMenuItem")
        Return form
    End Function

    Private Shared Sub Choose(ByVal form As FormMain, ByVal combo As String, ByVal index As Integer)
        CType(GetField(form, combo), ToolStripComboBox).SelectedIndex = index
    End Sub

    Private Shared Function Viewer(ByVal form As FormMain, ByVal name As String) As Bitmap
        Return CType(GetField(form, name), BitmapViewer).Bitmap
    End Function

    Private Shared Function Text(ByVal form As Form, ByVal box As String) As String
        Return CType(GetField(form, box), TextBox).Text
    End Function

    Private Shared Function FirstBytes(ByVal bitmap As Bitmap, ByVal count As Integer) As Byte()
        ' LockBits exposes the pixel data at Scan0 until UnlockBits releases it.
        Dim data As BitmapData = bitmap.LockBits()
        Try
            ' An upper bound of count - 1 makes an array of count bytes. With 4 and a 32-bit
            ' format, that is exactly the first pixel.
            Dim pixel(count - 1) As Byte
            ' Copies raw bytes from the start of the first row, in whatever layout the pixel
            ' format uses.
            Marshal.Copy(data.Scan0, pixel, 0, count)
            Return pixel
        Finally
            ' Unlocking in Finally releases the bits even if the copy throws.
            bitmap.UnlockBits(data)
        End Try
    End Function

    <Fact>
    Public Sub OpenShowsTheImageAndItsConversionFromTheEmbeddedProfile()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        ' The library first: it loads ImageMagick's native library so that it lives beside libgdiplus.
        Assert.Equal("a98", New ColorProfile(Profiles & "a98.icc").Name)
        ' A 40x30 picture of one colour, tagged with the A98 profile, gives the form an embedded
        ' profile to convert from.
        Using picture As New ImageMagick.MagickImage(New ImageMagick.MagickColor(40, 160, 60), 40, 30)
            picture.SetProfile(New ImageMagick.ColorProfile(Profiles & "a98.icc"))
            picture.Write(path)
        End Using
        Using form As FormMain = Open(NewForm(), path)
            ' The source viewer shows the stored values unconverted.
            Assert.Equal(Color.FromArgb(40, 160, 60), PixelOf(Viewer(form, "bitmapViewerSource"), 5, 5))
            Assert.Equal("Artifex Software A98 ICC Profile", Text(form, "textBoxSourceProfileDescription").Trim())
            ' Adobe RGB's green is wider than sRGB's: in sRGB the same colour is more saturated.
            Dim result As Color = PixelOf(Viewer(form, "bitmapViewerDestination"), 5, 5)
            Assert.True(result.G > 160 AndAlso result.R < 40, result.ToString())
            ' With no destination chosen, the result is in sRGB.
            Assert.Equal("sRGB IEC61966-2.1", Text(form, "textBoxDestinationProfileName"))
            Assert.Contains("Copyright", Text(form, "textBoxDestinationProfileCopyright"))
        End Using
    End Sub

    <Fact>
    Public Sub ChosenProfilesConvertTheImageAgain()
        Using form As FormMain = Open(NewForm(), SolidImageFile(40, 30, Color.FromArgb(200, 120, 40), ".png"))
            ' Index 1 of the colour space list gives 32-bit CMYK, as the next test's pixel format
            ' assertion shows.
            Choose(form, "colorSpaceToolStripComboBox", 1)
            ' These four bytes are one CMYK pixel under the default destination profile, kept to
            ' compare after the profiles change.
            Dim swop As Byte() = FirstBytes(Viewer(form, "bitmapViewerDestination"), 4)

            ' Profiles... : the dialog's Open buttons answered with Ghostscript's sRGB and CMYK profiles, then OK.
            Dim dialog As FormOpenProfile = CType(GetField(form, "formOpenProfile"), FormOpenProfile)
            Dim files As FileDialog = CType(GetField(dialog, "openFileDialog"), FileDialog)
            ' The profile form is modal, so a 200 ms timer answers it from inside the form's
            ' message loop while Click waits.
            Dim timer As New Timer() With {.Interval = 200}
            AddHandler timer.Tick, Sub(sender, e)
                                       ' Stopping first keeps the answer from running twice.
                                       timer.Stop()
                                       ' Each file dialog answer is set just before the button
                                       ' that shows that dialog.
                                       AnswerFileDialog(files, Profiles & "srgb.icc")
                                       CType(GetField(dialog, "buttonInputProfile"), Button).PerformClick()
                                       AnswerFileDialog(files, Profiles & "default_cmyk.icc")
                                       CType(GetField(dialog, "buttonOpenCmykProfile"), Button).PerformClick()
                                       ' OK ends the profile form, so Click returns to the
                                       ' asserts.
                                       CType(GetField(dialog, "buttonOk"), Button).PerformClick()
                                   End Sub
            timer.Start()
            Click(form, "ProfilesToolStripMenuItem")

            ' Source and destination now come from the chosen files.
            Assert.Equal("srgb", Text(form, "textBoxSourceProfileName"))
            Assert.Equal("default_cmyk", Text(form, "textBoxDestinationProfileName"))
            Assert.Equal("Artifex CMYK SWOP Profile", Text(form, "textBoxDestinationProfileDescription"))
            ' A different CMYK profile must give different bytes for the same colour.
            Assert.NotEqual(swop, FirstBytes(Viewer(form, "bitmapViewerDestination"), 4))
        End Using
    End Sub

    <Fact>
    Public Sub IntentAndColorSpaceChangeTheResult()
        ' A dark grey of 30 makes the effect of black point compensation visible.
        Using form As FormMain = Open(NewForm(), SolidImageFile(40, 30, Color.FromArgb(30, 30, 30), ".png"))
            Choose(form, "colorSpaceToolStripComboBox", 1)
            Assert.Equal(PixelFormat.Format32bppCmyk, Viewer(form, "bitmapViewerDestination").PixelFormat)
            Choose(form, "intentToolStripComboBox", 0)
            ' The result of intent 0 is kept to compare with intent 1.
            Dim relative As Byte() = FirstBytes(Viewer(form, "bitmapViewerDestination"), 4)
            ' Black point compensation maps sRGB's black onto the press's: dark greys come out lighter.
            Choose(form, "intentToolStripComboBox", 1)
            Dim compensated As Byte() = FirstBytes(Viewer(form, "bitmapViewerDestination"), 4)
            ' If the assertion fails, its message carries both byte values.
            Assert.True(compensated(3) < relative(3), relative(3) & " " & compensated(3))

            Choose(form, "colorSpaceToolStripComboBox", 2)
            Assert.Equal(PixelFormat.Format8bppGrayScale, Viewer(form, "bitmapViewerDestination").PixelFormat)
            ' Converted to grey, the sRGB grey of 30 reads back as 30.
            Assert.Equal(Color.FromArgb(30, 30, 30), PixelOf(Viewer(form, "bitmapViewerDestination"), 5, 5))
            Choose(form, "colorSpaceToolStripComboBox", 0)
            ' Index 0 returns to 24-bit RGB.
            Assert.Equal(PixelFormat.Format24bppRgb, Viewer(form, "bitmapViewerDestination").PixelFormat)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheConvertedImageOnceThereIsOne()
        Using form As FormMain = NewForm()
            ' Before any image is open, saving is disabled.
            Assert.False(CType(GetField(form, "SaveToolStripMenuItem"), ToolStripItem).Enabled)
            Open(form, SolidImageFile(40, 30, Color.FromArgb(90, 90, 90), ".png"))
            ' Opening enables the toolbar's save button as well as the menu item.
            Assert.True(CType(GetField(form, "saveToolStripButton"), ToolStripItem).Enabled)
            Choose(form, "colorSpaceToolStripComboBox", 1)

            Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".tif")
            AnswerFileDialog(CType(GetField(form, "saveFileDialog"), FileDialog), path)
            ' The file is written in the format of its extension, and a TIFF keeps CMYK pixels.
            Click(form, "SaveToolStripMenuItem")
            Using saved As New Bitmap(path)
                Assert.Equal(PixelFormat.Format32bppCmyk, saved.PixelFormat)
                ' The saved bytes equal the shown ones, so the TIFF holds the conversion
                ' unchanged.
                Assert.Equal(FirstBytes(Viewer(form, "bitmapViewerDestination"), 4), FirstBytes(saved, 4))
                ' The TIFF embeds the destination CMYK profile.
                Assert.Equal("U.S. Web Coated (SWOP) v2", saved.ColorProfile.Description)
            End Using
            ' A PNG holds no CMYK: it has the colours shown, and no CMYK profile.
            path = IO.Path.ChangeExtension(path, ".png")
            AnswerFileDialog(CType(GetField(form, "saveFileDialog"), FileDialog), path)
            Click(form, "SaveToolStripMenuItem")
            Using saved As New Bitmap(path)
                Assert.Equal(PixelOf(Viewer(form, "bitmapViewerDestination"), 5, 5), PixelOf(saved, 5, 5))
                Assert.Null(saved.ColorProfile)
            End Using

            ' RGB and grayscale files embed the converted image's profile too: sRGB, and then a grey
            ' picture's own. The RGB files stay RGB although their pixels look grey.
            Dim gray As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".jpg")
            Using picture As New ImageMagick.MagickImage(New ImageMagick.MagickColor(90, 90, 90), 40, 30)
                ' A grayscale colour type and an sGray profile make a true grey JPEG, unlike the
                ' grey-looking RGB image already open.
                picture.ColorType = ImageMagick.ColorType.Grayscale
                picture.SetProfile(New ImageMagick.ColorProfile(Profiles & "sgray.icc"))
                picture.Write(gray)
            End Using
            ' Space 0 saves the grey PNG already open as RGB. Space 2 first opens the grey JPEG
            ' and converts it to grayscale.
            For Each space As Integer In {0, 2}
                If space = 2 Then Open(form, gray)
                Choose(form, "colorSpaceToolStripComboBox", space)
                For Each extension As String In {".tif", ".png", ".jpg"}
                    path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
                    AnswerFileDialog(CType(GetField(form, "saveFileDialog"), FileDialog), path)
                    Click(form, "SaveToolStripMenuItem")
                    Using saved As New Bitmap(path)
                        ' The extension is appended to both sides so that a failure names the
                        ' format. With no profile, the ?. yields Nothing and the actual side is
                        ' just the extension.
                        Assert.Equal(If(space = 0, "sRGB IEC61966-2.1", "Artifex Software sGray ICC Profile") & extension, saved.ColorProfile?.Description & extension)
                    End Using
                    Using file As New ImageMagick.MagickImage(path)
                        ' ImageMagick reads the colour space from the file independently of the
                        ' library's own decoder.
                        Assert.Equal(If(space = 0, "sRGB", "Gray") & extension, file.ColorSpace.ToString() & extension)
                    End Using
                Next
            Next
        End Using
    End Sub

    ' A PNG holds its resolution in pixels per metre (300 dpi reads as 299.9994, 72 as 71.98), and
    ' libgdiplus reads none from a BMP: a JPEG, which holds whole numbers, says the nearest.
    <Fact>
    Public Sub ASavedJpegKeepsTheResolutionOfAPngOrBmp()
        Using form As FormMain = NewForm()
            ' The file's type, its pixels per centimetre across and down, and the JPEG's dots per inch.
            For Each resolution As String() In {New String() {".png", "118.11", "118.11", "300x300"}, New String() {".png", "28.34", "28.34", "72x72"},
                                                New String() {".png", "37.8", "37.8", "96x96"}, New String() {".png", "28.35", "56.69", "72x144"},
                                                New String() {".png", "47.24", "47.24", "120x120"}, New String() {".bmp", "59.06", "29.53", "150x75"}}
                ' Each row's file and its JPEG share one GUID name and differ only in extension.
                Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & resolution(0))
                Dim jpeg As String = IO.Path.ChangeExtension(file, ".jpg")
                Using picture As New ImageMagick.MagickImage(New ImageMagick.MagickColor(200, 120, 40), 40, 30)
                    ' Densities are given per centimetre. Multiplied by 2.54, 118.11 becomes
                    ' 299.999, 28.34 becomes 71.98, 56.69 becomes 143.99 and 59.06 becomes 150.01,
                    ' which the JPEG rounds to 300, 72, 144 and 150.
                    picture.Density = New ImageMagick.Density(CDbl(resolution(1)), CDbl(resolution(2)), ImageMagick.DensityUnit.PixelsPerCentimeter)
                    picture.Write(file)
                End Using
                Open(form, file)
                AnswerFileDialog(CType(GetField(form, "saveFileDialog"), FileDialog), jpeg)
                Click(form, "SaveToolStripMenuItem")
                Using saved As New ImageMagick.MagickImage(jpeg)
                    ' Whole densities print without a fraction, so the text reads like 300x300.
                    Assert.Equal(resolution(3), saved.Density.X & "x" & saved.Density.Y)
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ProgressBarFollowsTheConversion()
        Using form As FormMain = NewForm()
            ' CMYK is chosen before opening, so the open itself runs a conversion.
            Choose(form, "colorSpaceToolStripComboBox", 1)
            Dim bar As ProgressBar = CType(GetField(form, "progressBar"), ProgressBar)
            ' A maximum of 7 is set only so that the conversion's reset to 100 can be seen.
            bar.Maximum = 7
            Open(form, SolidImageFile(40, 30, Color.FromArgb(200, 120, 40), ".png"))
            Assert.Equal(100, bar.Maximum)
            ' The bar is back at zero once the conversion has finished.
            Assert.Equal(0, bar.Value)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheAboutBox()
        Using form As FormMain = NewForm()
            ' The about form is the instance that NewForm placed in the field.
            Dim about As MultiFrameTiff.AboutForm = CType(GetField(form, "formAbout"), MultiFrameTiff.AboutForm)
            Dim shown As Boolean = False
            Dim timer As New Timer() With {.Interval = 200}
            ' The About window blocks Click, so the tick records whether it is visible and closes
            ' it, letting Click return.
            AddHandler timer.Tick, Sub(sender, e)
                                       timer.Stop()
                                       shown = about.Visible
                                       about.Close()
                                   End Sub
            timer.Start()
            Click(form, "AboutToolStripMenuItem")
            Assert.True(shown)
        End Using
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        ' No Using here, because closing the main form inside the message loop disposes it.
        Dim form As FormMain = NewForm()
        Dim timer As New Timer() With {.Interval = 200}
        AddHandler timer.Tick, Sub(sender, e)
                                   timer.Stop()
                                   ' The click runs inside the loop that Application.Run starts
                                   ' below.
                                   Click(form, "ExitToolStripMenuItem")
                               End Sub
        timer.Start()
        ' The message loop that Sub Main runs; it returns once Exit has ended it.
        Application.Run(form)
        ' Exit must have closed and disposed the main form for Run to return.
        Assert.True(form.IsDisposed)
    End Sub

End Class
