Imports Dalrivex.GraphicsMill.WinControls
Imports MultiLayerImageEditor

' Each test works the editor through its menu commands; a timer answers each dialog as a user
' would, and the mouse reaches the viewer through its own handlers.
Public Class MultiLayerImageEditorTests

    ''' <summary>
    ''' The form is shown, not only constructed, so its controls get window handles and the menu
    ''' commands and viewer behave as they do on screen.
    ''' </summary>
    Private Shared Function OpenEditor() As MainForm
        Dim form As New MainForm()
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' The viewer lives in the form's private _viewer field, and every drag and render in these
    ''' tests goes through it.
    ''' </summary>
    Private Shared Function Viewer(ByVal form As MainForm) As MultiLayerViewer
        Return CType(GetField(form, "_viewer"), MultiLayerViewer)
    End Function

    ''' <summary>
    ''' menuItem names a field such as "_rectangleMenuItem". PerformClick runs the item's handler on
    ''' this thread, so if that handler opens a modal dialog, this call returns only after the
    ''' dialog closes. For that reason an AnswerDialog must be set up before the command.
    ''' </summary>
    Private Shared Sub Command(ByVal form As MainForm, ByVal menuItem As String)
        CType(GetField(form, menuItem), ToolStripMenuItem).PerformClick()
    End Sub

    ' Answers the next dialog of type T once it shows: answer fills it in, then OK is clicked.
    Private Shared Sub AnswerDialog(Of T As Form)(ByVal answer As Action(Of T))
        ' A Windows Forms timer ticks on this thread's message loop, and a modal dialog's loop
        ' keeps pumping it. Its handler can therefore run while Command is still blocked inside
        ' the dialog.
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub(sender, e)
                                   Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   ' The dialog can be in OpenForms before it becomes visible, so
                                   ' the timer waits another 100 ms and checks again.
                                   If dialog Is Nothing OrElse Not dialog.Visible Then Return
                                   ' The timer is stopped and disposed before answering. A tick
                                   ' that arrives while answer or the click is pumping messages
                                   ' then cannot answer the same dialog twice.
                                   timer.Stop()
                                   timer.Dispose()
                                   answer(dialog)
                                   Dim ok As Button = CType(GetField(dialog, "_okButton"), Button)
                                   ' Selecting the button first moves focus off the control being
                                   ' edited, as a mouse click would. That control's Leave and
                                   ' Validating handlers then run before the click.
                                   ok.Select()
                                   ok.PerformClick()
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' The viewer's protected mouse handlers are called directly: down at the start, one move to
    ''' the end point, then up there. Passing the same point for both ends makes a plain click,
    ''' which several tests use.
    ''' </summary>
    Private Shared Sub Drag(ByVal form As MainForm, ByVal fromX As Integer, ByVal fromY As Integer, ByVal toX As Integer, ByVal toY As Integer)
        CallMethod(Viewer(form), "OnMouseDown", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, fromX, fromY, 0))
        CallMethod(Viewer(form), "OnMouseMove", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 0, toX, toY, 0))
        CallMethod(Viewer(form), "OnMouseUp", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, toX, toY, 0))
    End Sub

    Private Shared Function Pixel(ByVal form As MainForm, ByVal x As Integer, ByVal y As Integer) As Integer
        ' The layers are rendered to a new bitmap at 96 dpi, and the tests read pixels at the same
        ' coordinates they dragged at. The bitmap is disposed before returning, so only the ARGB
        ' integer leaves.
        Using image As Dalrivex.GraphicsMill.Bitmap = Viewer(form).RenderWorkspace(96)
            Return PixelOf(image, x, y).ToArgb()
        End Using
    End Function

    ''' <summary>
    ''' The objects the current designer holds are what the user has selected; an empty array means
    ''' nothing is selected.
    ''' </summary>
    Private Shared Function Selected(ByVal form As MainForm) As IVObject()
        Return Viewer(form).CurrentDesigner.VObjects
    End Function

    Private Shared Sub DrawRectangle(ByVal form As MainForm, ByVal brushColor As Color, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' The answer is registered before the menu click because the click blocks in the pen and
        ' brush dialog until the timer presses OK. Only the brush colour is set, so the pen keeps
        ' whatever the dialog already shows.
        AnswerDialog(Of PenBrushSettingsForm)(Sub(dialog) dialog.BrushColor = brushColor)
        Command(form, "_rectangleMenuItem")
        Drag(form, x1, y1, x2, y2)
    End Sub

    <Fact>
    Public Sub NewMakesAnEmptyCanvasOfTheChosenSize()
        Using form As MainForm = OpenEditor()
            ' A lime rectangle is drawn first so New has something to clear. The pixel at (30, 30)
            ' lies inside it and must come back white.
            DrawRectangle(form, Color.Lime, 10, 10, 50, 50)
            AnswerDialog(Of NewAreaForm)(Sub(dialog)
                                             CType(GetField(dialog, "_widthTextBox"), TextBox).Text = "120"
                                             CType(GetField(dialog, "_heightTextBox"), TextBox).Text = "80"
                                         End Sub)
            Command(form, "_newMenuItem")
            Using image As Dalrivex.GraphicsMill.Bitmap = Viewer(form).RenderWorkspace(96)
                Assert.Equal(New Size(120, 80), New Size(image.Width, image.Height))
                Assert.Equal(Color.White.ToArgb(), PixelOf(image, 30, 30).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LineRectangleAndEllipseAreDrawnWithTheChosenPenAndBrush()
        Using form As MainForm = OpenEditor()
            ' A negative width typed into the box is not taken: the pen keeps its width.
            AnswerDialog(Of PenSettingsForm)(Sub(dialog) CType(GetField(dialog, "_penWidthTextBox"), TextBox).Text = "-5")
            Command(form, "_lineMenuItem")
            ' _penWidth is read from the form itself, so this checks the width the form stored,
            ' not what the dialog displayed.
            Assert.Equal(1, CInt(GetField(form, "_penWidth")))
            AnswerDialog(Of PenSettingsForm)(Sub(dialog)
                                                 CType(GetField(dialog, "_penWidthTextBox"), TextBox).Text = "5"
                                                 dialog.PenColor = Color.Red
                                             End Sub)
            Command(form, "_lineMenuItem")
            ' This draws a 5-wide red line along y = 10 from x = 10 to 110. (60, 12) is 2 pixels
            ' below its centre and inside it; (60, 16) is 6 below and outside it.
            Drag(form, 10, 10, 110, 10)

            AnswerDialog(Of PenBrushSettingsForm)(Sub(dialog)
                                                      CType(GetField(dialog, "_penWidthTextBox"), TextBox).Text = "3"
                                                      dialog.PenColor = Color.Blue
                                                      dialog.BrushColor = Color.Lime
                                                  End Sub)
            Command(form, "_rectangleMenuItem")
            ' The rectangle runs from (20, 30) to (80, 70) with a 3-wide blue pen and lime fill.
            ' (50, 50) is inside it and (20, 50) lies on its left edge.
            Drag(form, 20, 30, 80, 70)

            ' Fill off: the ellipse is outlined only.
            AnswerDialog(Of PenBrushSettingsForm)(Sub(dialog) CType(GetField(dialog, "_fillCheckBox"), CheckBox).Checked = False)
            ' Only the fill box changes, so the pen is still the blue set for the rectangle. The
            ' ellipse spans (100, 30) to (180, 90), so its centre is (140, 60) and its leftmost
            ' point is (100, 60).
            Command(form, "_ellipseMenuItem")
            Drag(form, 100, 30, 180, 90)

            Assert.Equal(Color.Red.ToArgb(), Pixel(form, 60, 12))
            Assert.Equal(Color.White.ToArgb(), Pixel(form, 60, 16))
            Assert.Equal(Color.Lime.ToArgb(), Pixel(form, 50, 50))
            Assert.Equal(Color.Blue.ToArgb(), Pixel(form, 20, 50))
            Assert.Equal(Color.Blue.ToArgb(), Pixel(form, 100, 60))
            Assert.Equal(Color.White.ToArgb(), Pixel(form, 140, 60))
        End Using
    End Sub

    ' The combo box that the label names, as the user finds it.
    Private Shared Function ComboBeside(ByVal dialog As Form, ByVal label As String) As ComboBox
        ' The label is found by its exact text, and the combo box by sitting on the same row
        ' within 10 pixels vertically. First throws if either is missing.
        Dim caption As Control = dialog.Controls.Cast(Of Control)().First(Function(c) c.Text = label)
        Return dialog.Controls.OfType(Of ComboBox)().First(Function(c) Math.Abs(c.Top - caption.Top) < 10)
    End Function

    <Fact>
    Public Sub TextIsDrawnWithTheChosenFontAlignmentAndColour()
        Using form As MainForm = OpenEditor()
            AnswerDialog(Of TextSettingsForm)(Sub(dialog)
                                                  CType(GetField(dialog, "_textBox"), TextBox).Text = "WWW"
                                                  dialog.TextFont = New Font(FontFamily.GenericSansSerif, 10, GraphicsUnit.Pixel)
                                                  ' Far places the text at the right of the box and
                                                  ' Near at its top. This is why red pixels are
                                                  ' expected only where x > 150 and y < 15.
                                                  ComboBeside(dialog, "Horizontal Alignment:").SelectedItem = "Far"
                                                  ComboBeside(dialog, "Vertical Alignment:").SelectedItem = "Near"
                                                  dialog.TextColor = Color.Red
                                              End Sub)
            Command(form, "_textMenuItem")
            Drag(form, 0, 0, 200, 100)

            ' Small red text in the top right corner of the box, and nowhere else.
            Dim red As New List(Of Point)
            ' ToGdiplusBitmap gives a System.Drawing.Bitmap whose GetPixel can scan the 200 × 100
            ' box the drag covered. Red is matched loosely (R over 200, G and B under 100) so
            ' anti-aliased glyph edges count too.
            Using image As System.Drawing.Bitmap = Viewer(form).RenderWorkspace(96).ToGdiplusBitmap()
                For y As Integer = 0 To 99
                    For x As Integer = 0 To 199
                        Dim c As Color = image.GetPixel(x, y)
                        If c.R > 200 AndAlso c.G < 100 AndAlso c.B < 100 Then red.Add(New Point(x, y))
                    Next
                Next
            End Using
            Assert.NotEmpty(red)
            ' Assert.All reports each failing point through its ToString, so a stray red pixel
            ' shows where it is.
            Assert.All(red, Sub(p) Assert.True(p.X > 150 AndAlso p.Y < 15, p.ToString()))
        End Using
    End Sub

    <Fact>
    Public Sub BackgroundFillsTheCanvasBeneathTheObjectsAndLetsClicksThrough()
        Using form As MainForm = OpenEditor()
            DrawRectangle(form, Color.Lime, 20, 20, 60, 60)
            ' With the background tool chosen, a click at (150, 150), outside the rectangle,
            ' places the background.
            Command(form, "_backgroundMenuItem")
            Drag(form, 150, 150, 150, 150)
            ' The colour dialog comes after the background exists and turns it navy.
            AnswerDialog(Of BackgroundSettingsForm)(Sub(dialog) dialog.BrushColor = Color.Navy)
            Command(form, "_backgroundColorMenuItem")

            ' Although it was added after the rectangle, the background sits at index 0 of the
            ' layer, beneath the rectangle at index 1. So (150, 150) is navy while (40, 40) stays
            ' lime.
            Assert.IsType(Of SolidBackgroundVObject)(Viewer(form).CurrentLayer.VObjects(0))
            Assert.Equal(Color.Navy.ToArgb(), Pixel(form, 150, 150))
            Assert.Equal(Color.Lime.ToArgb(), Pixel(form, 40, 40))
            ' Clicking on the background selects nothing, while clicking the rectangle selects it.
            Drag(form, 150, 150, 150, 150)
            Assert.Empty(Selected(form))
            Drag(form, 40, 40, 40, 40)
            Assert.Same(Viewer(form).CurrentLayer.VObjects(1), Selected(form)(0))
        End Using
    End Sub

    <Fact>
    Public Sub AnObjectIsSelectedMovedAndRenamed()
        Using form As MainForm = OpenEditor()
            DrawRectangle(form, Color.Lime, 20, 20, 60, 60)
            ' Right after drawing, a click on empty canvas at (200, 200) must leave the selection
            ' empty.
            Drag(form, 200, 200, 200, 200)
            Assert.Empty(Selected(form))

            ' Pressing on the rectangle and dragging moves it by (100, 50), from (20, 20)-(60, 60)
            ' to (120, 70)-(160, 110). So (140, 90) is now lime and the old middle at (40, 40) is
            ' white.
            Drag(form, 40, 40, 140, 90)
            Assert.Equal(Color.Lime.ToArgb(), Pixel(form, 140, 90))
            Assert.Equal(Color.White.ToArgb(), Pixel(form, 40, 40))

            AnswerDialog(Of ChangeNameForm)(Sub(dialog) dialog.Value = "box")
            ' Rename acts on the selection the drag left behind, the moved rectangle, so
            ' Selected(form)(0) carries the new name.
            Command(form, "_renameMenuItem")
            Assert.Equal("box", Selected(form)(0).Name)
        End Using
    End Sub

    <Fact>
    Public Sub RenderSavesTheLayersAtTheChosenResolution()
        Using form As MainForm = OpenEditor()
            DrawRectangle(form, Color.Lime, 10, 10, 50, 50)
            ' Each pass saves to a fresh temporary file, and the file's extension picks the
            ' format.
            For Each extension As String In {".png", ".jpg", ".tif", ".bmp"}
                Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
                ' The render dialog's answer also arms the save file dialog, which opens only once
                ' OK is clicked on the render dialog. The 192 typed into _widthTextBox is what the
                ' file headers must then hold as resolution.
                AnswerDialog(Of RenderForm)(Sub(dialog)
                                                CType(GetField(dialog, "_widthTextBox"), TextBox).Text = "192"
                                                AnswerFileDialog(CType(GetField(form, "_saveFileDialog"), FileDialog), fileName)
                                            End Sub)
                Command(form, "_renderMenuItem")
                ' Each file's header says the resolution (libgdiplus reads none from a BMP: ImageMagick reads it).
                Using saved As New ImageMagick.MagickImage(fileName)
                    Dim density As ImageMagick.Density = saved.Density.ChangeUnits(ImageMagick.DensityUnit.PixelsPerInch)
                    ' The extension is appended to both sides so that a failing assert names the
                    ' format.
                    Assert.Equal("192 x 192" & extension, Math.Round(density.X) & " x " & Math.Round(density.Y) & extension)
                End Using
                Using saved As New System.Drawing.Bitmap(fileName)
                    ' The saved size stays 800 × 600 at 192 dpi. The colour checks allow 8 levels
                    ' either way, which is enough for JPEG's lossy colours.
                    Assert.Equal(New Size(800, 600), saved.Size)
                    Dim lime As Color = saved.GetPixel(60, 60), white As Color = saved.GetPixel(150, 150)
                    Assert.True(lime.R < 8 AndAlso lime.G > 247 AndAlso lime.B < 8 AndAlso white.R > 247 AndAlso white.B > 247, lime.ToString() & white.ToString())
                End Using
            Next
        End Using
    End Sub

End Class
