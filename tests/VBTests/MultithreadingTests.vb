Imports Dalrivex.GraphicsMill.WinControls

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The assembly attribute above runs every test one after another. These tests show forms and
''' answer dialogs through the one message loop and Application.OpenForms.
''' </summary>
Public Class MultithreadingTests

    Private Shared Function OpenForm(ByVal fileName As String) As Multithreading.MainForm
        Dim form As New Multithreading.MainForm()
        form.Show()
        ' The file dialog is armed before Load is clicked, because the click opens it modally.
        AnswerFileDialog(CType(GetField(form, "OpenFileDialog1"), FileDialog), fileName)
        CType(GetField(form, "ButtonLoad"), Button).PerformClick()
        Return form
    End Function

    Private Shared Function Shown(ByVal form As Multithreading.MainForm) As Color
        ' The colour at (5, 5) of the viewer's bitmap stands for the whole picture, since each
        ' test here loads a single-colour image.
        Return PixelOf(CType(GetField(form, "_bitmapViewer"), BitmapViewer).Bitmap, 5, 5)
    End Function

    Private Shared Function Contrast(ByVal form As Multithreading.MainForm) As Dalrivex.GraphicsMill.Transforms.Contrast
        Return CType(GetField(form, "contrast"), Dalrivex.GraphicsMill.Transforms.Contrast)
    End Function

    <Fact>
    Public Sub LoadShowsTheChosenImage()
        Using form As Multithreading.MainForm = OpenForm(SolidImageFile(40, 30, Color.FromArgb(100, 150, 200), ".png"))
            Assert.Equal(Color.FromArgb(100, 150, 200), Shown(form))
            ' This also checks that the format manager's load filter offers PNG.
            Assert.Contains("*.png", Dalrivex.GraphicsMill.Codecs.FormatManager.FilterStringForLoad)
        End Using
    End Sub

    <Fact>
    Public Sub SliderRunsContrastInTheBackgroundAndShowsTheResult()
        Using form As Multithreading.MainForm = OpenForm(SolidImageFile(400, 300, Color.FromArgb(100, 150, 200), ".bmp"))
            Dim progressSeen As Integer = 0
            Dim uiThreadOnly As Boolean = True
            ' This ID is taken on the test thread, the UI thread the form was shown on; every
            ' Progress event must arrive on this thread.
            Dim uiThread As Integer = Threading.Thread.CurrentThread.ManagedThreadId
            AddHandler Contrast(form).Progress, Sub(s, e)
                                                    progressSeen = Math.Max(progressSeen, e.Current)
                                                    uiThreadOnly = uiThreadOnly And Threading.Thread.CurrentThread.ManagedThreadId = uiThread
                                                End Sub
            Dim slider As TrackBar = CType(GetField(form, "TrackBarValue"), TrackBar)
            ' Setting Value from code raises TrackBar's ValueChanged just as dragging the slider
            ' would, and that starts the contrast run.
            slider.Value = 50
            ' ApplyTransform returned at once: the run is still going, the preview is still the source.
            Assert.False(Contrast(form).Completed)
            Assert.Equal(Color.FromArgb(100, 150, 200), Shown(form))
            ' progressSeen keeps the highest Current reported, and 300 is the height of the 400 ×
            ' 300 picture.
            PumpUntil(Function() Contrast(form).Completed)
            Assert.Equal(300, progressSeen)
            Assert.True(uiThreadOnly)
            ' At 50, each channel is pushed away from the middle: 100 drops to 86, 150 rises to
            ' 161 and 200 rises to 236.
            Assert.Equal(Color.FromArgb(86, 161, 236), Shown(form))

            ' A new move aborts the unfinished run; only the last amount shows.
            slider.Value = 20
            slider.Value = 40
            PumpUntil(Function() Contrast(form).Completed)
            ' One more pass of the message loop lets anything the finished run posted reach the
            ' viewer before its pixel is read.
            Application.DoEvents()
            ' (89, 159, 229) differs from both the source and the result at 50, so the shown
            ' picture comes from the run at 40.
            Assert.Equal(Color.FromArgb(89, 159, 229), Shown(form))

            ' Position 0 shows the source again.
            slider.Value = 0
            ' No pumping is needed here, because returning to 0 shows the source at once.
            Assert.Equal(Color.FromArgb(100, 150, 200), Shown(form))
        End Using
    End Sub

    ' A GIF's palette pixels: contrast spreads their colours as it spreads a 24-bit picture's.
    <Fact>
    Public Sub SliderRunsContrastOnAGifToo()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".gif")
        ' The picture is drawn with System.Drawing and saved as GIF, so the file holds palette
        ' pixels.
        Using picture As New System.Drawing.Bitmap(40, 30)
            Using g As Graphics = Graphics.FromImage(picture)
                g.Clear(Color.FromArgb(102, 153, 204))
            End Using
            picture.Save(path, Imaging.ImageFormat.Gif)
        End Using
        Using form As Multithreading.MainForm = OpenForm(path)
            Dim before As Color = Shown(form)
            CType(GetField(form, "TrackBarValue"), TrackBar).Value = 50
            PumpUntil(Function() Contrast(form).Completed)
            ' Only the direction is checked, red down and blue up. The comparison is against what
            ' the viewer first showed, because the palette can shift the colour that was drawn.
            Assert.True(Shown(form).R < before.R AndAlso Shown(form).B > before.B, before.ToString() & " " & Shown(form).ToString())
        End Using
    End Sub

End Class
