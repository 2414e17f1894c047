' Runs a desktop window that loads an image, converts a copy of it into a chosen color space using
' chosen color profiles and rendering intent, and shows the source and the result side by side
' with their profile details. Every action that can change the outcome ends by calling Convert:
' opening a file, picking an intent or color space, or editing profiles. Convert rebuilds the
' result from the source each time, rather than converting the previous result. It reads shared
' state: the intent and color space fields, and the profile paths held by the single
' FormOpenProfile instance. Save writes the converted bitmap.
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill

Partial Class FormMain

    Public Sub New()
        MyBase.New()

        ' The license check runs before InitializeComponent, so an expired key ends the process
        ' with exit code 1 before any control is built.
        If Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired Then
            MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.dalrivex.com", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Environment.Exit(1)
        End If

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' One dialog instance lives as long as the form, so the RGB, CMYK and grayscale profile paths
    ''' chosen in it persist and are reread by every Convert call.
    ''' </summary>
    Private formOpenProfile As New FormOpenProfile
    Private formAbout As New AboutForm
    ''' <summary>
    ''' Intent and target color space are kept in fields so Convert can run from any handler; Load
    ''' sets them to Perceptual and RGB, matching combo indexes 3 and 0.
    ''' </summary>
    Private transformationIntent As ColorTransformationIntent
    Private colorSpace As ColorSpace
    ''' <summary>
    ''' WithEvents ties the Progress and Changed handlers to whatever bitmap this field holds; each
    ''' Convert assigns a fresh clone, which moves the handlers to the new object.
    ''' </summary>
    Private WithEvents _bitmap As Dalrivex.GraphicsMill.Bitmap

    ''' <summary>
    ''' WinForms and its common file dialogs need a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> _
    Shared Sub Main()
        Application.Run(New FormMain)
    End Sub


    ' Initialize form
    Private Sub formMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' initialize filters
        openFileDialog.Filter = Dalrivex.GraphicsMill.Codecs.FormatManager.FilterStringForLoad
        saveFileDialog.Filter = Dalrivex.GraphicsMill.Codecs.FormatManager.FilterStringForSave
        ' FilterIndex is one-based, so this preselects the seventh entry of the save filter list.
        saveFileDialog.FilterIndex = 7

        ' initialize variables
        transformationIntent = ColorTransformationIntent.Perceptual
        colorSpace = ColorSpace.Rgb

        ' initialize combobox
        intentToolStripComboBox.Width = 260
        ' The order of these strings must match the Select Case in
        ' intentToolStripComboBox_SelectedIndexChanged, which maps positions 0 to 4 to intents.
        intentToolStripComboBox.Items.AddRange(New String() {"Relative Colorimetric", "Relative Colorimetric with Black Point Compensation", "Absolute Colorimetric", "Perceptual", "Saturation"})
        intentToolStripComboBox.Enabled = True
        intentToolStripComboBox.DropDownStyle = ComboBoxStyle.DropDownList

        colorSpaceToolStripComboBox.Items.AddRange(New String() {"RGB", "CMYK", "GrayScale"})
        colorSpaceToolStripComboBox.Enabled = True
        colorSpaceToolStripComboBox.DropDownStyle = ComboBoxStyle.DropDownList

        ' Setting SelectedIndex raises SelectedIndexChanged, which calls Convert; with no image
        ' loaded yet, Convert returns at its empty check.
        intentToolStripComboBox.SelectedIndex = 3
        colorSpaceToolStripComboBox.SelectedIndex = 0
    End Sub

    ' Change color profile of source bitmap
    Private Sub Convert()
        ' With no image loaded there is nothing to convert, and the destination view and profile
        ' boxes keep their current contents.
        If bitmapViewerSource.Bitmap.IsEmpty Then Return

        ' Any exception from cloning, building a profile or converting is shown by the Catch, and
        ' the remaining display updates are skipped.
        Try
            ' duplicate bitmap
            _bitmap = bitmapViewerSource.Bitmap.Clone()

            ' set profile
            _bitmap.ColorManagement.ColorManagementEnabled = True

            ' Each profile path is applied only when it is non-null and non-empty; otherwise this
            ' code leaves that profile property untouched on the clone.
            If Not formOpenProfile.RgbProfile Is Nothing AndAlso Not formOpenProfile.RgbProfile.Length = 0 Then
                _bitmap.ColorManagement.RgbColorProfile = New ColorProfile(formOpenProfile.RgbProfile)
            End If

            If Not formOpenProfile.CmykProfile Is Nothing AndAlso Not formOpenProfile.CmykProfile.Length = 0 Then
                _bitmap.ColorManagement.CmykColorProfile = New ColorProfile(formOpenProfile.CmykProfile)
            End If

            If Not formOpenProfile.GrayscaleProfile Is Nothing AndAlso Not formOpenProfile.GrayscaleProfile.Length = 0 Then
                _bitmap.ColorManagement.GrayScaleColorProfile = New ColorProfile(formOpenProfile.GrayscaleProfile)
            End If

            _bitmap.ColorManagement.TransformationIntent = transformationIntent
            ' The conversion runs in place on the clone, working from the original pixels each
            ' time, and its Progress events drive the progress bar.
            _bitmap.ColorManagement.ConvertToContinuous(colorSpace, True, False)

            ' display converted bitmap
            bitmapViewerDestination.Bitmap = _bitmap

            ' Display source image profile params
            If Not bitmapViewerSource.Bitmap.ColorProfile Is Nothing Then
                textBoxSourceProfileName.Text = bitmapViewerSource.Bitmap.ColorProfile.Name
                textBoxSourceProfileCopyright.Text = bitmapViewerSource.Bitmap.ColorProfile.Copyright
                textBoxSourceProfileDescription.Text = bitmapViewerSource.Bitmap.ColorProfile.Description
            Else
                textBoxSourceProfileName.Text = ""
                textBoxSourceProfileCopyright.Text = ""
                textBoxSourceProfileDescription.Text = ""
            End If

            ' Display converted image profile params
            If Not bitmapViewerDestination.Bitmap.ColorProfile Is Nothing Then
                textBoxDestinationProfileName.Text = bitmapViewerDestination.Bitmap.ColorProfile.Name
                textBoxDestinationProfileCopyright.Text = bitmapViewerDestination.Bitmap.ColorProfile.Copyright
                textBoxDestinationProfileDescription.Text = bitmapViewerDestination.Bitmap.ColorProfile.Description
            Else
                textBoxDestinationProfileName.Text = ""
                textBoxDestinationProfileCopyright.Text = ""
                textBoxDestinationProfileDescription.Text = ""
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Color Conversion", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ' Show the operations progress
    Private Sub bitmap_Progress(ByVal sender As Object, ByVal e As Dalrivex.GraphicsMill.ProgressEventArgs) Handles _bitmap.Progress
        progressBar.Minimum = 0
        progressBar.Maximum = e.Maximum
        progressBar.Value = e.Current

        ' On completion the bar is reset to empty; for example, Current 100 of Maximum 100 shows 0
        ' rather than a full bar.
        If e.Current = e.Maximum Then progressBar.Value = 0
    End Sub

    Private Sub panelView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelView.SizeChanged
        groupBoxSourceImage.Left = 3
        ' Splits the panel into two equal halves: a width of 812 gives each box (812 - 12) / 2 =
        ' 400, with the source at 3 and the destination at 406. CInt rounds halves to even, so a
        ' width of 813 also yields 400.
        groupBoxSourceImage.Width = CInt((panelView.Width - 12) / 2)
        groupBoxDestinationImage.Left = CInt((panelView.Width - 12) / 2 + 6)
        groupBoxDestinationImage.Width = CInt((panelView.Width - 12) / 2)
    End Sub

    ' Handle form resize
    Private Sub panelInfo_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelInfo.SizeChanged
        ' Same split as panelView_SizeChanged, applied to the profile information boxes.
        groupBoxSourceProfile.Left = 3
        groupBoxSourceProfile.Width = CInt((panelInfo.Width - 12) / 2)
        groupBoxDestinationProfile.Left = CInt((panelInfo.Width - 12) / 2 + 6)
        groupBoxDestinationProfile.Width = CInt((panelInfo.Width - 12) / 2)
    End Sub

    ' Change trandformation intent
    Private Sub intentToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles intentToolStripComboBox.SelectedIndexChanged
        Select Case intentToolStripComboBox.SelectedIndex
            Case 0
                transformationIntent = ColorTransformationIntent.RelativeColorimetric
            Case 1
                transformationIntent = ColorTransformationIntent.RelativeColorimetricWithBlackPointCompensation
            Case 2
                transformationIntent = ColorTransformationIntent.Absolute
            Case 3
                transformationIntent = ColorTransformationIntent.Perceptual
            Case 4
                transformationIntent = ColorTransformationIntent.Saturation
        End Select

        ' Re-converts at once so the result view reflects the new intent.
        Convert()
    End Sub

    Private Sub colorSpaceToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles colorSpaceToolStripComboBox.SelectedIndexChanged
        ' Positions follow the RGB, CMYK, GrayScale order added in Load; an index outside 0 to 2
        ' leaves the previous color space in place.
        Select Case colorSpaceToolStripComboBox.SelectedIndex
            Case 0
                colorSpace = ColorSpace.Rgb
            Case 1
                colorSpace = ColorSpace.Cmyk
            Case 2
                colorSpace = ColorSpace.GrayScale
        End Select

        Convert()
    End Sub

    Private Sub _bitmap_Changed(ByVal sender As Object, ByVal e As Dalrivex.GraphicsMill.BitmapChangedEventArgs) Handles _bitmap.Changed
        ' The save controls track the converted bitmap, so they stay disabled until a conversion
        ' produces a non-empty image.
        saveToolStripButton.Enabled = Not _bitmap.IsEmpty
        SaveToolStripMenuItem.Enabled = Not _bitmap.IsEmpty
    End Sub

    Private Sub openToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openToolStripButton.Click
        ' The toolbar buttons reuse the menu handlers; those handlers ignore their arguments, so
        ' Nothing is passed.
        OpenToolStripMenuItem_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub saveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveToolStripButton.Click
        SaveToolStripMenuItem_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub profilesToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles profilesToolStripButton.Click
        ProfilesToolStripMenuItem_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Try
            If openFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Load replaces the image inside the viewer's existing bitmap rather than
                ' assigning a new one.
                bitmapViewerSource.Bitmap.Load(openFileDialog.FileName)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Load File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Convert runs even when the dialog is cancelled or loading fails; with an empty source it
        ' returns at once, otherwise it redraws from the current source.
        Convert()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            If saveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Writes the converted result, not the source image.
                bitmapViewerDestination.Bitmap.Save(saveFileDialog.FileName)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save File", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ProfilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfilesToolStripMenuItem.Click
        ' change profile for source bitmap
        Try
            If Not bitmapViewerSource.Bitmap.ColorProfile Is Nothing Then
                ' Prefills the dialog with the source's current profile file so it can be kept or
                ' replaced.
                formOpenProfile.InputProfile = bitmapViewerSource.Bitmap.ColorProfile.FileName
            Else
                formOpenProfile.InputProfile = Nothing
            End If

            ' A new input profile is applied only on OK and only when an image is loaded;
            ' cancelling keeps the existing profile.
            If formOpenProfile.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Not bitmapViewerSource.Bitmap.IsEmpty Then
                If Not formOpenProfile.InputProfile Is Nothing AndAlso Not formOpenProfile.InputProfile.Length = 0 Then
                    bitmapViewerSource.Bitmap.ColorProfile = New ColorProfile(formOpenProfile.InputProfile)
                Else
                    ' An empty path removes the assigned profile from the source.
                    bitmapViewerSource.Bitmap.ColorProfile = Nothing
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Color Conversion", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Convert also rereads the output profile paths the dialog may have changed.
        Convert()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        formAbout.ShowDialog()
    End Sub
End Class
