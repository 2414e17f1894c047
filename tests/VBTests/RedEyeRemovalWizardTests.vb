Imports Dalrivex.GraphicsMill.WinControls
Imports RedEyeRemovalWizard

Public Class RedEyeRemovalWizardTests

    Private Shared ReadOnly PupilRed As Color = Color.FromArgb(200, 30, 30)
    Private Shared ReadOnly Fixed As Color = Color.FromArgb(30, 30, 30)

    ' A folder of its own, which the file dialogs list at once.
    Private Shared ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName

    ' A face in the wizard's first face square (160, 60, 80, 80), with red pupils centred at
    ' (185, 91) and (215, 91), and a red spot outside it at (45, 235).
    Private Shared Function FacePicture(ByVal extension As String) As String
        Dim path As String = IO.Path.Combine(Folder, Guid.NewGuid().ToString("N") & extension)
        Using picture As New System.Drawing.Bitmap(400, 300, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(picture), pupil As New SolidBrush(PupilRed)
                g.Clear(Color.FromArgb(90, 120, 160))
                g.FillEllipse(New SolidBrush(Color.FromArgb(225, 180, 150)), 165, 55, 70, 90)
                g.FillEllipse(pupil, 180, 86, 10, 10)
                g.FillEllipse(pupil, 210, 86, 10, 10)
                g.FillEllipse(pupil, 40, 230, 10, 10)
            End Using
            picture.Save(path, If(extension = ".gif", Imaging.ImageFormat.Gif, Imaging.ImageFormat.Png))
        End Using
        Return path
    End Function

    ' The form as its constructor leaves it once the licence check has passed.
    Private Shared Function OpenWizard() As WizardForm
        Dim form As WizardForm = CreateBehindLicenceCheck(Of WizardForm)(Sub(f) SetField(f, "_stepForms", New UserControl(2) {}))
        CallMethod(form, "InitializeSample")
        form.Show()
        Return form
    End Function

    Private Shared Function StepControl(ByVal form As WizardForm, ByVal index As Integer) As UserControl
        Return CType(GetField(form, "_stepForms"), UserControl())(index)
    End Function

    Private Shared Function Viewer(ByVal form As WizardForm) As BitmapViewer
        Return CType(GetField(form, "_bitmapViewer"), BitmapViewer)
    End Function

    Private Shared Function Shown(ByVal form As WizardForm, ByVal x As Integer, ByVal y As Integer) As Color
        Return PixelOf(Viewer(form).Bitmap, x, y)
    End Function

    Private Shared Function Click(ByVal owner As Control, ByVal buttonName As String) As Button
        Dim button As Button = CType(GetField(owner, buttonName), Button)
        button.PerformClick()
        Return button
    End Function

    ' Clicks the button, whose handler shows the step's file dialog: the dialog opens in the
    ' pictures' folder and gets the file name. Returns the texts of the message boxes shown
    ' meanwhile, each closed.
    Private Shared Function Answering(ByVal fileName As String, ByVal owner As Control, ByVal buttonName As String, ByVal dialogName As String) As List(Of String)
        Dim dialog As FileDialog = CType(GetField(owner, dialogName), FileDialog)
        dialog.InitialDirectory = Folder
        AnswerFileDialog(dialog, fileName)
        Dim messages As New List(Of String)
        Using timer As New Timer()
            timer.Interval = 100
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
                                           messages.Add(CStr(GetField(box, "msgbox_text")))
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            Click(owner, buttonName)
        End Using
        Return messages
    End Function

    Private Shared Function LoadFace(ByVal extension As String) As WizardForm
        Dim form As WizardForm = OpenWizard()
        Answering(FacePicture(extension), StepControl(form, 0), "_loadButton", "_openFileDialog")
        Return form
    End Function

    ' A left press at a pixel of the bitmap, dragged to another (or released where it was).
    Private Shared Sub Drag(ByVal viewer As BitmapViewer, ByVal from As Point, ByVal [to] As Point)
        Dim down As Rectangle = CType(CallMethod(viewer, "WorkspaceToControl", New Rectangle(from, Size.Empty)), Rectangle)
        Dim up As Rectangle = CType(CallMethod(viewer, "WorkspaceToControl", New Rectangle([to], Size.Empty)), Rectangle)
        CallMethod(viewer, "OnMouseDown", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, down.X, down.Y, 0))
        CallMethod(viewer, "OnMouseMove", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 0, up.X, up.Y, 0))
        CallMethod(viewer, "OnMouseUp", New System.Windows.Forms.MouseEventArgs(MouseButtons.Left, 1, up.X, up.Y, 0))
    End Sub

    ' Loads the face, lets the automatic removal run, and answers No: the manual step.
    Private Shared Function ManualStep() As WizardForm
        Dim form As WizardForm = LoadFace(".png")
        Click(form, "_nextButton")
        Click(form, "_nextButton")
        Return form
    End Function

    <Fact>
    Public Sub LoadShowsThePictureAndRefusesAnUnsupportedPixelFormat()
        Using form As WizardForm = LoadFace(".png")
            Assert.Equal(PupilRed, Shown(form, 185, 91))
            Assert.True(CType(GetField(form, "_nextButton"), Button).Enabled)

            Dim messages As List(Of String) = Answering(FacePicture(".gif"), StepControl(form, 0), "_loadButton", "_openFileDialog")
            Assert.Equal({"Cannot load specified file. Pixel Format is not supported."}, messages)
            Assert.True(Viewer(form).Bitmap.IsEmpty)
            Assert.False(CType(GetField(form, "_nextButton"), Button).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheFaceRubberbandMovesAndStaysSquareWhenResized()
        Using form As WizardForm = LoadFace(".png")
            Dim rubberband As RectangleRubberband = Viewer(form).Rubberband
            Assert.Equal(New Rectangle(160, 60, 80, 80), rubberband.Rectangle)
            Drag(Viewer(form), New Point(200, 100), New Point(100, 150))
            Assert.Equal(New Rectangle(60, 110, 80, 80), rubberband.Rectangle)
            Drag(Viewer(form), New Point(140, 190), New Point(180, 200))
            Assert.Equal(New Rectangle(60, 110, 120, 120), rubberband.Rectangle)
        End Using
    End Sub

    <Fact>
    Public Sub NextClearsThePupilsOfTheFaceYesKeepsItAndNoGoesToManualRemoval()
        Using form As WizardForm = LoadFace(".png")
            Click(form, "_nextButton")
            Assert.Equal(Fixed, Shown(form, 185, 91))
            Assert.Equal(Fixed, Shown(form, 215, 91))
            Assert.Equal(PupilRed, Shown(form, 45, 235))

            Assert.Equal("Yes", CType(GetField(form, "_backButton"), Button).Text)
            Click(form, "_backButton")
            Assert.Equal(0, GetField(form, "_index"))
            Assert.Equal(Fixed, Shown(form, 185, 91))
            Assert.True(CType(GetField(StepControl(form, 0), "_saveButton"), Button).Enabled)

            Click(form, "_nextButton")
            Assert.Equal("No", CType(GetField(form, "_nextButton"), Button).Text)
            Click(form, "_nextButton")
            Assert.Equal(2, GetField(form, "_index"))
            Assert.Equal(Fixed, Shown(form, 185, 91))
        End Using
    End Sub

    <Fact>
    Public Sub AClickOnAnEyeRemovesItsRedWithTheSlidersValues()
        Using form As WizardForm = ManualStep()
            Assert.Equal(PupilRed, Shown(form, 185, 91))
            Dim threshold As Main.TrackBarText = CType(GetField(StepControl(form, 2), "_redChannelTrackbar"), Main.TrackBarText)
            threshold.Value = 20
            Drag(Viewer(form), New Point(185, 91), New Point(185, 91))
            Assert.Equal(PupilRed, Shown(form, 185, 91))

            threshold.Value = 7
            Drag(Viewer(form), New Point(185, 91), New Point(185, 91))
            Assert.Equal(Fixed, Shown(form, 185, 91))
            Assert.Equal(PupilRed, Shown(form, 215, 91))
        End Using
    End Sub

    <Fact>
    Public Sub UndoAndRedoStepThroughTheClicks()
        Using form As WizardForm = ManualStep()
            Drag(Viewer(form), New Point(185, 91), New Point(185, 91))
            Dim steps As Control = StepControl(form, 2)
            Assert.False(CType(GetField(steps, "_redoButton"), Button).Enabled)

            Assert.False(Click(steps, "_undoButton").Enabled)
            Assert.Equal(PupilRed, Shown(form, 185, 91))
            Assert.False(Click(steps, "_redoButton").Enabled)
            Assert.Equal(Fixed, Shown(form, 185, 91))
        End Using
    End Sub

    <Fact>
    Public Sub FinishReturnsToTheStartWhereSaveWritesTheResult()
        Using form As WizardForm = ManualStep()
            Drag(Viewer(form), New Point(215, 91), New Point(215, 91))
            Assert.Equal("Finish", CType(GetField(form, "_nextButton"), Button).Text)
            Click(form, "_nextButton")
            Assert.Equal(0, GetField(form, "_index"))

            Dim path As String = IO.Path.Combine(Folder, Guid.NewGuid().ToString("N") & ".png")
            Answering(path, StepControl(form, 0), "_saveButton", "_saveFileDialog")
            Using saved As New System.Drawing.Bitmap(path)
                Assert.Equal(PupilRed, saved.GetPixel(185, 91))
                Assert.Equal(Fixed, saved.GetPixel(215, 91))
            End Using
        End Using
    End Sub

End Class
