Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.WinControls
Imports LosslessJpeg

''' <summary>
''' Each test builds a Form1 through OpenForm and then acts only through the form's own private
''' members, reached by the FormHelper functions: toolbar and menu clicks, mouse handlers called
''' directly on the viewer, and dialogs answered by timers or watcher threads. Results are read back
''' as pixels of the viewer's bitmap, so every check depends on the pattern image and the 16-pixel
''' blocks described below.
''' </summary>
Public Class LosslessJpegTests

    ' A 640x480 JPEG whose colours change from pixel to pixel, as GDI+ writes it (16-pixel blocks).
    ' It is larger than the viewer, so the viewer's points are the image's pixels.
    Private Shared Function PatternJpeg() As String
        ' The file goes into the tests' own folder rather than the bare temp folder, so the Open
        ' and Save dialogs that the tests answer list it quickly.
        Dim path As String = NewFile(".jpg")
        Using picture As New System.Drawing.Bitmap(640, 480, Imaging.PixelFormat.Format24bppRgb)
            ' One lock over the whole picture lets the pattern be written as a single byte array,
            ' stride padding included.
            Dim data As Imaging.BitmapData = picture.LockBits(New Rectangle(0, 0, 640, 480), Imaging.ImageLockMode.WriteOnly, picture.PixelFormat)
            Dim bytes(data.Stride * 480 - 1) As Byte
            For i As Integer = 0 To bytes.Length - 1
                ' Each byte is its column byte times 3 plus its row times 7, modulo 256. For
                ' example, row 0 reads 0, 3, 6, … and row 1 starts at 7. Neighbouring pixels and
                ' neighbouring blocks therefore always differ, which the mosaic and snapping
                ' checks rely on.
                bytes(i) = CByte(((i Mod data.Stride) * 3 + (i \ data.Stride) * 7) Mod 256)
            Next
            ' The bytes must be copied in before UnlockBits, and UnlockBits must come before Save,
            ' or the JPEG would hold the blank bitmap.
            Runtime.InteropServices.Marshal.Copy(bytes, 0, data.Scan0, bytes.Length)
            picture.UnlockBits(data)
            picture.Save(path, Imaging.ImageFormat.Jpeg)
        End Using
        Return path
    End Function

    ' A new name in a folder of these tests' own, which the file dialogs list quickly.
    Private Shared Function NewFile(ByVal extension As String) As String
        ' CreateDirectory returns the existing folder when it is already there, so each call after
        ' the first just reuses it.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "LosslessJpegTests")).FullName
        ' The 32-digit GUID without hyphens keeps the names from colliding across tests.
        Return IO.Path.Combine(folder, Guid.NewGuid().ToString("N") & extension)
    End Function

    ' Form1 behind its licence check (its field initialisers, and what its constructor does after
    ' InitializeComponent), with the file, if any, opened as the Open button does after its dialog.
    Private Shared Function OpenForm(ByVal fileName As String) As Form1
        ' The setUp runs before InitializeComponent, so these fields hold their values before any
        ' designer code or control handler can reach them.
        Dim form As Form1 = CreateBehindLicenceCheck(Of Form1)(
            Sub(f)
                ' A 10x10 mosaic is the form's starting size; the snapping test overrides it
                ' through the Properties dialog.
                SetField(f, "_mosaicWidth", 10)
                SetField(f, "_mosaicHeight", 10)
                SetField(f, "_mosaics", New ArrayList())
                SetField(f, "_eventsBitmap", New ArrayList())
                SetField(f, "_jpegFile", New LosslessJpegTransform())
                ' The constructor never runs, so the form's closing handler is wired here by hand
                ' and invoked through reflection with the same sender and arguments.
                AddHandler f.FormClosing, Sub(s, e) CallMethod(f, "Form1_FormClosing", s, e)
            End Sub)
        CallMethod(form, "InitializeForm")
        ' The handler is bound by name to this form instance; if rubberband_Changing were renamed,
        ' CreateDelegate would throw here rather than let the selection tests run without it.
        AddHandler Rubberband(form).RectangleChanging, CType([Delegate].CreateDelegate(GetType(RectangleEventHandler), form, "rubberband_Changing"), RectangleEventHandler)
        ' With Nothing, no file is opened at all, and the viewer stays empty until a test opens
        ' one itself.
        form.Show()
        If fileName IsNot Nothing Then CallMethod(form, "OpenFile", fileName)
        Return form
    End Function

    ' The Open button, its file dialog answered with the file.
    Private Shared Sub OpenThroughDialog(ByVal form As Form1, ByVal fileName As String)
        ' The answer must be set up before the click, because the click's ShowDialog blocks until
        ' the watcher thread has typed the name and pressed Open.
        AnswerFileDialog(CType(GetField(form, "_openFileDialog"), FileDialog), fileName)
        ' PerformClick is synchronous, so when this returns, the dialog has closed and the form
        ' has already handled the file.
        Click(form, "_openToolStripButton")
    End Sub

    ' Answers the next window of that type (a dialog, or a MessageBoxForm) once it shows, and again
    ' until it has gone.
    Private Shared Sub AnswerWindow(ByVal typeName As String, ByVal answer As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread, including inside a modal dialog's message
        ' loop. That lets it answer a dialog that the caller's next Click opens. It is not in a
        ' Using block because it must outlive this method.
        Dim timer As New Timer()
        Dim answered As Boolean = False
        timer.Interval = 100
        AddHandler timer.Tick, Sub(sender, e)
                                   ' Windows are matched by type name, so dialogs and message
                                   ' boxes from other assemblies need no reference.
                                   Dim window As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = typeName AndAlso f.Visible)
                                   If window IsNot Nothing Then
                                       answered = True
                                       ' The answer runs again on every tick while the window
                                       ' stays visible, so it should be harmless when repeated.
                                       answer(window)
                                   ElseIf answered Then
                                       timer.Stop()
                                       timer.Dispose()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    Private Shared Function Viewer(ByVal form As Form1) As BitmapViewer
        Return CType(GetField(form, "_bitmapViewer"), BitmapViewer)
    End Function

    Private Shared Function Rubberband(ByVal form As Form1) As RectangleRubberband
        Return CType(GetField(form, "_rectangleRubberband"), RectangleRubberband)
    End Function

    Private Shared Sub Drag(ByVal viewer As BitmapViewer, ByVal from As Point, ByVal [to] As Point)
        ' The protected mouse handlers are called directly, so the viewer reacts without real
        ' input. The move goes straight to the end point in one step.
        CallMethod(viewer, "OnMouseDown", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, from.X, from.Y, 0))
        CallMethod(viewer, "OnMouseMove", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 0, [to].X, [to].Y, 0))
        CallMethod(viewer, "OnMouseUp", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, [to].X, [to].Y, 0))
    End Sub

    ' Selects from (20, 20) to (45, 37), which snaps to the blocks (16, 16)-(48, 48), and applies the mosaic.
    Private Shared Sub MosaicAt(ByVal form As Form1)
        Click(form, "_rectToolStripButton")
        ' The drag is in viewer points, which equal image pixels because the pattern is larger
        ' than the viewer at 100% zoom.
        Drag(Viewer(form), New Point(20, 20), New Point(45, 37))
        Click(form, "_mosaicToolStripButton")
    End Sub

    <Fact>
    Public Sub OpenShowsTheJpeg()
        Dim file As String = PatternJpeg()
        Using form As Form1 = OpenForm(Nothing), original As New System.Drawing.Bitmap(file)
            OpenThroughDialog(form, file)
            ' Both sides decode the same file, one through GDI+ and one through the viewer's
            ' bitmap, so one pixel pins that the opened file is the one shown.
            Assert.Equal(original.GetPixel(50, 40), PixelOf(Viewer(form).Bitmap, 50, 40))
            Assert.True(CType(GetField(form, "_saveToolStripButton"), ToolStripItem).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SelectionSnapsToTheBlocksAndTakesTheMosaicOfTheChosenSize()
        Using form As Form1 = OpenForm(PatternJpeg())
            AnswerWindow("Properties", Sub(dialog)
                                           CType(GetField(dialog, "_widthTextBox"), TextBox).Text = "8"
                                           CType(GetField(dialog, "_heightTextBox"), TextBox).Text = "4"
                                           CType(GetField(dialog, "_okButton"), Button).PerformClick()
                                       End Sub)
            ' The Properties dialog is modal; the timer set up above fills in 8 by 4 and presses
            ' OK while this click waits.
            Click(form, "_propertiesMenuItem")
            Using before As System.Drawing.Bitmap = Viewer(form).Bitmap.ToGdiplusBitmap()
                MosaicAt(form)
                ' Left and top 20 round down to 16, and right 45 and bottom 37 round up to 48,
                ' which gives 32 by 32 at (16, 16).
                Assert.Equal(New Rectangle(16, 16, 32, 32), Rubberband(form).Rectangle)
                Using after As System.Drawing.Bitmap = Viewer(form).Bitmap.ToGdiplusBitmap()
                    ' 8x4 cells from the selection's corner, each of one colour; nothing changes outside.
                    For y As Integer = 16 To 47
                        For x As Integer = 16 To 47
                            ' Each pixel must equal its cell's top-left corner. For example, (27,
                            ' 22) maps to (16 + 8, 16 + 4) = (24, 20).
                            Assert.Equal(after.GetPixel(16 + ((x - 16) \ 8) * 8, 16 + ((y - 16) \ 4) * 4), after.GetPixel(x, y))
                        Next
                    Next
                    ' Columns 23 and 24 sit on either side of an 8-pixel cell edge (offsets 7 and
                    ' 8). Rows 19 and 20 below straddle a 4-pixel edge the same way.
                    Assert.NotEqual(after.GetPixel(23, 16), after.GetPixel(24, 16))
                    Assert.NotEqual(after.GetPixel(16, 19), after.GetPixel(16, 20))
                    Assert.NotEqual(before.GetPixel(17, 17), after.GetPixel(17, 17))
                    ' (15, 20) lies one pixel left of the selection and (48, 47) one pixel right
                    ' of it, so both must be untouched.
                    Assert.Equal(before.GetPixel(15, 20), after.GetPixel(15, 20))
                    Assert.Equal(before.GetPixel(48, 47), after.GetPixel(48, 47))
                End Using
            End Using
        End Using
    End Sub

    ' A moved selection keeps its size and goes by whole blocks; drags shorter than a block add up.
    <Fact>
    Public Sub ShortMovesOfTheSelectionAddUpToWholeBlocks()
        Using form As Form1 = OpenForm(PatternJpeg())
            Click(form, "_rectToolStripButton")
            Drag(Viewer(form), New Point(20, 20), New Point(45, 37))
            ' This drag starts inside the selection, so it moves it. A move of (10, 5) is less
            ' than a block, so the rectangle stays put.
            Drag(Viewer(form), New Point(30, 30), New Point(40, 35))
            Assert.Equal(New Rectangle(16, 16, 32, 32), Rubberband(form).Rectangle)
            ' Together with the earlier move, the offsets add up to (18, 11). X passes 16 and
            ' moves one block to 32, while y stays below 16.
            Drag(Viewer(form), New Point(30, 30), New Point(38, 36))
            Assert.Equal(New Rectangle(32, 16, 32, 32), Rubberband(form).Rectangle)
        End Using
    End Sub

    <Fact>
    Public Sub UndoAndRedoTheMosaic()
        Using form As Form1 = OpenForm(PatternJpeg())
            Dim original As Color = PixelOf(Viewer(form).Bitmap, 17, 17)
            MosaicAt(form)
            Dim mosaic As Color = PixelOf(Viewer(form).Bitmap, 17, 17)
            Click(form, "_undoToolStripButton")
            Assert.Equal(original, PixelOf(Viewer(form).Bitmap, 17, 17))
            ' There was only one edit, so after undoing it there is nothing left to undo.
            ' Likewise, after the one redo nothing is left to redo.
            Assert.False(CType(GetField(form, "_undoToolStripButton"), ToolStripItem).Enabled)
            Click(form, "_redoToolStripButton")
            Assert.Equal(mosaic, PixelOf(Viewer(form).Bitmap, 17, 17))
            Assert.False(CType(GetField(form, "_redoToolStripButton"), ToolStripItem).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ZoomInZoomOutPanAndTheZoomBox()
        Using form As Form1 = OpenForm(PatternJpeg())
            Dim box As ToolStripComboBox = CType(GetField(form, "_zoomToolStripComboBox"), ToolStripComboBox)
            Click(form, "_zoomInToolStripButton")
            ' With the zoom tool chosen, the mouse-up at (100, 100) is what applies the zoom step.
            CallMethod(Viewer(form), "OnMouseUp", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
            Assert.Equal(2.0F, Viewer(form).Zoom)
            Assert.Equal("200%", box.Text)
            Click(form, "_panToolStripButton")
            Dim start As Point = Viewer(form).ScrollingPosition
            Drag(Viewer(form), New Point(100, 100), New Point(60, 80))
            ' Panning moves the scroll position opposite to the drag: dragging by (−40, −20)
            ' scrolls by (40, 20).
            Assert.Equal(New Point(start.X + 40, start.Y + 20), Viewer(form).ScrollingPosition)
            Click(form, "_zoomOutToolStripButton")
            CallMethod(Viewer(form), "OnMouseUp", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
            Assert.Equal(1.0F, Viewer(form).Zoom)
            Assert.Equal("100%", box.Text)

            box.Text = "50%"
            ' Character 13 is Enter, which is what makes the key handler apply the typed value.
            CallMethod(form, "comboBoxZoom_KeyPress", box, New KeyPressEventArgs(ChrW(13)))
            Assert.Equal(0.5F, Viewer(form).Zoom)
            ' A zoom past the viewer's limit is reported and not applied.
            Dim message As String = Nothing
            AnswerWindow("MessageBoxForm", Sub(window)
                                               message = CStr(GetField(window, "msgbox_text"))
                                               CType(GetField(window, "buttons"), Button())(0).PerformClick()
                                           End Sub)
            box.Text = "5000%"
            ' The message box is modal inside this call, and the timer closes it with its first
            ' button, so message is set by the time the call returns.
            CallMethod(form, "comboBoxZoom_KeyPress", box, New KeyPressEventArgs(ChrW(13)))
            Assert.Contains("Zoom value", message)
            Assert.Equal(0.5F, Viewer(form).Zoom)
            Assert.Equal("50%", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheMosaicAndKeepsTheOtherBlocks()
        Dim file As String = PatternJpeg()
        Dim saved As String = NewFile(".jpg")
        Using form As Form1 = OpenForm(file)
            MosaicAt(form)
            Using mosaic As System.Drawing.Bitmap = Viewer(form).Bitmap.ToGdiplusBitmap()
                ' A save that fails is reported, and the next one still works.
                AnswerFileDialog(CType(GetField(form, "_saveFileDialog"), FileDialog), IO.Path.Combine(NewFile(""), "missing.jpg"))
                Assert.NotNull(MessageShownBy(Sub() Click(form, "_saveToolStripButton")))
                AnswerFileDialog(CType(GetField(form, "_saveFileDialog"), FileDialog), saved)
                Assert.Null(MessageShownBy(Sub() Click(form, "_saveToolStripButton")))
                Using original As New System.Drawing.Bitmap(file), result As New System.Drawing.Bitmap(saved)
                    ' The edited blocks show the mosaic, within the file's quantization: far nearer
                    ' to it than to the original. Every other block decodes to the very pixels of
                    ' the original file.
                    Dim toMosaic As Integer = 0
                    Dim toOriginal As Integer = 0
                    ' The 96x96 area covers 6 by 6 blocks of 16, with the edited 2 by 2 blocks at
                    ' (16, 16) inside it.
                    For y As Integer = 0 To 95
                        For x As Integer = 0 To 95
                            If New Rectangle(16, 16, 32, 32).Contains(x, y) Then
                                toMosaic += Distance(result.GetPixel(x, y), mosaic.GetPixel(x, y))
                                toOriginal += Distance(result.GetPixel(x, y), original.GetPixel(x, y))
                            Else
                                ' Blocks outside the selection must match the original exactly,
                                ' which a re-encoded JPEG would not do.
                                Assert.Equal(original.GetPixel(x, y), result.GetPixel(x, y))
                            End If
                        Next
                    Next
                    ' Summed over the 32x32 area, the saved pixels must be more than twice as
                    ' close to the shown mosaic as to the original.
                    Assert.True(toMosaic * 2 < toOriginal)
                    ' The saved file is the one shown now.
                    Assert.Equal(result.GetPixel(30, 30), PixelOf(Viewer(form).Bitmap, 30, 30))
                End Using
            End Using
        End Using
    End Sub

    Private Shared Function Distance(ByVal a As Color, ByVal b As Color) As Integer
        ' Converting the first operand to Integer makes the subtraction an Integer one, so a
        ' negative difference such as 10 − 30 gives −20 before Abs. The result runs from 0 to 765.
        Return Math.Abs(CInt(a.R) - b.R) + Math.Abs(CInt(a.G) - b.G) + Math.Abs(CInt(a.B) - b.B)
    End Function

    <Fact>
    Public Sub AboutShowsTheAboutBoxAndExitCloses()
        Using form As Form1 = OpenForm(PatternJpeg())
            Dim shown As String = Nothing
            AnswerWindow("AboutForm", Sub(window)
                                      shown = window.GetType().FullName
                                      CType(GetField(window, "buttonOK"), Button).PerformClick()
                                  End Sub)
            Click(form, "_aboutAboutMenuItem")
            ' The About box's type lives in another namespace, which the full name pins down.
            Assert.Equal("MultiFrameTiff.AboutForm", shown)
            Click(form, "_exitMenuItem")
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    ' A file that is no JPEG is reported and leaves an empty viewer; the next JPEG's edits are
    ' still counted for saving and can be undone.
    <Fact>
    Public Sub AFailedOpenIsReportedAndTheNextFileKeepsItsHistory()
        Dim message As String = Nothing
        ' The timer is set up before the form exists and keeps ticking until the open's error box
        ' appears and closes.
        AnswerWindow("MessageBoxForm", Sub(window)
                                           message = CStr(GetField(window, "msgbox_text"))
                                           CType(GetField(window, "buttons"), Button())(0).PerformClick()
                                       End Sub)
        Dim png As String = NewFile(".png")
        ' The solid PNG is moved into the tests' folder so that the Open dialog lists it quickly.
        IO.File.Move(SolidImageFile(40, 30, Color.Red, ".png"), png)
        Using form As Form1 = OpenForm(Nothing)
            OpenThroughDialog(form, png)
            Assert.Contains("not supported", message)
            Assert.True(Viewer(form).Bitmap.IsEmpty)
            Assert.False(CType(GetField(form, "_saveToolStripButton"), ToolStripItem).Enabled)
            ' This call opens the file directly, without a dialog, as the Open button does after
            ' its dialog.
            CallMethod(form, "OpenFile", PatternJpeg())
            MosaicAt(form)
            ' Exactly one edit is counted after the single mosaic on the newly opened file.
            Assert.Equal(1, GetField(form, "_actionsBitmap"))
            Assert.True(CType(GetField(form, "_undoToolStripButton"), ToolStripItem).Enabled)
        End Using
    End Sub

End Class
