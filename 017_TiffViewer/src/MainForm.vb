' Hosts a multi-page TIFF viewer window. Opening a file creates a TiffReader that stays open,
' fills the thumbnail list with one centered, framed thumbnail per frame, and selects the first
' one. Selecting a thumbnail loads that frame into the main bitmap viewer. Toolbar buttons choose
' the viewer's navigator, the zoom combo box sets the zoom mode or value, and the viewer's Zoomed
' event writes the value back. Print and preview set shared page-counter fields first;
' printDocument's QueryImage handler then reads them and pulls each printed frame from the same
' reader.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.WinControls
Imports Dalrivex.GraphicsMill.Drawing
Imports Dalrivex.GraphicsMill.Licensing
Imports System.IO
Imports System.Drawing.Printing
Imports System.Resources

''' <summary>
''' The <c>MainForm</c> class represents the main form of the application.
''' </summary>
Public Class MainForm

	''' <summary>
	''' Kept open while a file is shown, because page selection and printing both load frames from
	''' it on demand; ClearView disposes it before another file is opened.
	''' </summary>
	Private reader As TiffReader
	''' <summary>
	''' Edge length in pixels of the square thumbnail canvas and of the image list entries.
	''' </summary>
	Private Const thumbnailSize As Integer = 200

	''' <summary>
	''' The print counters are zero-based frame indices (the print dialog's page numbers minus one),
	''' shared between Print or PrintPreview and the QueryImage handler that advances them.
	''' </summary>
	Private toPagePrint As Integer = 0
	Private fromPagePrint As Integer = 0
	Private currentPagePrint As Integer = 0
	Private currentPagePrintCount As Integer = 0
	Private copiesCount As Integer = 1
	Private collatePages As Boolean
	''' <summary>
	''' Set only while a zoom error message box is up, so that LostFocus does not parse and report
	''' the same bad text a second time.
	''' </summary>
	Private isExceptionOccured As Boolean = False


	''' <summary>
	''' The main form constructor. 
	''' </summary>
	Public Sub New()

		' The license check runs before InitializeComponent, so the process ends with exit code 1
		' before any control is created.
		MyBase.New()

		' Display evaluation information if the evaluation time period has expired.
		If GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired Then
			MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.dalrivex.com", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Environment.Exit(1)
		End If

		InitializeComponent()

		' Must follow InitializeComponent, because it fills and sizes controls that the designer
		' code creates.
		InitializeForm()

	End Sub


	''' <summary>
	''' Initializes form members.
	''' </summary>
	Public Sub InitializeForm()

		zoomToolStripComboBox.Items.AddRange(New [String]() {"Best Fit", "Fit to Width", "Fit to Height", "10%", "25%", "50%", "75%", "100%", "150%", "200%", "400%", "600%", "800%", "1000%"})
		' Index 7 is "100%" in the list added above.
		zoomToolStripComboBox.SelectedIndex = 7
		zoomToolStripComboBox.Enabled = False

		bitmapViewerMainView.ColorManagementEnabled = False

		' Mono sizes a tool strip panel for its first row only; the top one holds two rows.
		ToolStripContainer1.TopToolStripPanel.MinimumSize = New System.Drawing.Size(0, MenuStrip1.Height + ToolStrip1.Height)

	End Sub


#Region " Toolbar"


	''' <summary>
	''' Every toolbar button except Open stays disabled until PrepareComponents(True) runs after a
	''' successful load.
	''' </summary>
	Private Sub openToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openToolStripButton.Click
		OpenTiff()
	End Sub

	Private Sub prevToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prevToolStripButton.Click
		' Prev is enabled only when the selected index is above 0 (see
		' thumbnailsView_SelectedIndexChanged), so index - 1 stays in range. Clearing the old
		' selection first raises SelectedIndexChanged with no selection, which that handler
		' ignores.
		Dim index As Integer = thumbnailsView.SelectedIndices(0)
		thumbnailsView.Items(index).Selected = False
		thumbnailsView.Items(index - 1).Selected = True
		thumbnailsView.EnsureVisible(index - 1)
	End Sub

	''' <summary>
	''' Next is enabled only when the selection is not the last item, so index + 1 stays in range.
	''' </summary>
	Private Sub nextToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nextToolStripButton.Click
		Dim index As Integer = thumbnailsView.SelectedIndices(0)
		thumbnailsView.Items(index).Selected = False
		thumbnailsView.Items(index + 1).Selected = True
		thumbnailsView.EnsureVisible(index + 1)
	End Sub

	Private Sub arrowToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles arrowToolStripButton.Click
		' With no navigator the mouse only points; each mode button below swaps in its own
		' navigator and leaves only its own button checked.
		bitmapViewerMainView.Navigator = Nothing
		UnpushMainToolbarButtons()
		arrowToolStripButton.Checked = True
	End Sub

	Private Sub panToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles panToolStripButton.Click
		bitmapViewerMainView.Navigator = panNavigatorExample
		UnpushMainToolbarButtons()
		panToolStripButton.Checked = True
	End Sub

	Private Sub zoomInToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomInToolStripButton.Click
		' The zoom navigators work on an explicit zoom value, so a fit mode is dropped first.
		bitmapViewerMainView.ZoomMode = ZoomMode.Normal
		bitmapViewerMainView.Navigator = zoomInNavigatorExample
		UnpushMainToolbarButtons()
		zoomInToolStripButton.Checked = True
	End Sub

	Private Sub zoomOutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomOutToolStripButton.Click
		bitmapViewerMainView.ZoomMode = ZoomMode.Normal
		bitmapViewerMainView.Navigator = zoomOutNavigatorExample
		UnpushMainToolbarButtons()
		zoomOutToolStripButton.Checked = True
	End Sub

	Private Sub zoomRectToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles zoomRectToolStripButton.Click
		bitmapViewerMainView.ZoomMode = ZoomMode.Normal
		bitmapViewerMainView.Navigator = zoomRectangleNavigatorExample
		UnpushMainToolbarButtons()
		zoomRectToolStripButton.Checked = True
	End Sub

	Private Sub profileToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles profileToolStripButton.Click

		' Reads Checked after the click, so the button's own check state toggles colour management
		' on and off.
		bitmapViewerMainView.ColorManagementEnabled = profileToolStripButton.Checked

	End Sub

	Private Sub printToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles printToolStripButton.Click
		' The print button acts as a command, not a mode, so it is unchecked again at once.
		printToolStripButton.Checked = False
		Print()
	End Sub

#End Region

	''' <summary>
	''' Sets up the <c>Checked</c> property to false for toolbar buttons.
	''' </summary>
	Private Sub UnpushMainToolbarButtons()

		arrowToolStripButton.Checked = False
		panToolStripButton.Checked = False
		zoomInToolStripButton.Checked = False
		zoomOutToolStripButton.Checked = False
		zoomRectToolStripButton.Checked = False

	End Sub

	''' <summary>
	''' Parses the zoom combo box text and changes the zoom value.
	''' </summary>	
	Private Sub ParseComboBoxZoomText()

		' The three fit entries map directly to zoom modes. Any other text is read as a
		' percentage.
		If (zoomToolStripComboBox.Text = "Best Fit" Or zoomToolStripComboBox.Text = "Fit to Width" Or zoomToolStripComboBox.Text = "Fit to Height") Then

			If zoomToolStripComboBox.Text = "Best Fit" Then
				bitmapViewerMainView.ZoomMode = ZoomMode.BestFit
			ElseIf zoomToolStripComboBox.Text = "Fit to Width" Then
				bitmapViewerMainView.ZoomMode = ZoomMode.FitToWidth
			ElseIf zoomToolStripComboBox.Text = "Fit to Height" Then
				bitmapViewerMainView.ZoomMode = ZoomMode.FitToHeight
			End If

		Else

			Dim zoomString As [String] = zoomToolStripComboBox.Text.Trim()

			' Empty string.
			If zoomString.Length = 0 Then
				Return
			End If

			' A new NumberFormatInfo does not depend on the culture, so "." is always the decimal
			' separator.
			Dim formatProvider As New System.Globalization.NumberFormatInfo()

			Dim zoomValue As [Single]

			' A trailing "%" is optional: both "150%" and "150" give 150 / 100 = 1.5. Text that is
			' not a number makes Single.Parse throw FormatException.
			If zoomString(zoomString.Length - 1) = "%" Then
				zoomValue = [Single].Parse(zoomString.Substring(0, zoomString.Length - 1), formatProvider) / 100.0F
			Else
				zoomValue = [Single].Parse(zoomString, formatProvider) / 100.0F
			End If

			' Out of bounds.
			If zoomValue < bitmapViewerMainView.MinZoom Or zoomValue > bitmapViewerMainView.MaxZoom Then
				' A value outside the viewer's limits is reported through the same FormatException
				' the callers already catch, so typos and out-of-range values get one message.
				Throw New FormatException("")
			End If

			bitmapViewerMainView.ZoomMode = ZoomMode.Normal
			bitmapViewerMainView.Zoom = zoomValue

		End If

	End Sub

	Private Sub comboBoxZoom_KeyPressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles zoomToolStripComboBox.KeyPress
		' Only Enter applies typed text; other keys just edit the combo box.
		If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then

			Try

				ParseComboBoxZoomText()
				isExceptionOccured = False

			Catch ex As FormatException
				' The flag is raised before the modal message box takes focus away, which fires
				' LostFocus; it is cleared only after focus returns to the combo box.
				isExceptionOccured = True
				Dim resourceManager As ResourceManager = New ResourceManager(GetType(MainForm))
				MessageBox.Show(Me, resourceManager.GetString("comboBoxZoom.ErrorMessage"), "Incorrect zoom value", MessageBoxButtons.OK, MessageBoxIcon.Hand)
				zoomToolStripComboBox.Focus()
				isExceptionOccured = False
			End Try
		End If
	End Sub

	Private Sub comboBoxZoom_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoomToolStripComboBox.LostFocus
		' Skipped while an error message from another zoom handler is still showing.
		If (Not (isExceptionOccured)) Then
			Try
				ParseComboBoxZoomText()
				isExceptionOccured = False
			Catch ex As FormatException
				isExceptionOccured = True
				Dim resourceManager As ResourceManager = New ResourceManager(GetType(MainForm))
				MessageBox.Show(Me, resourceManager.GetString("comboBoxZoom.ErrorMessage"), "Incorrect zoom value", MessageBoxButtons.OK, MessageBoxIcon.Hand)
				zoomToolStripComboBox.Focus()
				isExceptionOccured = False
			End Try
		End If
	End Sub

	''' <summary>
	''' Also runs when PrepareComponents sets index 7, which applies the 100% zoom.
	''' </summary>
	Private Sub comboBoxZoom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles zoomToolStripComboBox.SelectedIndexChanged
		Try
			ParseComboBoxZoomText()
			isExceptionOccured = False
		Catch ex As FormatException
			isExceptionOccured = True
			Dim resourceManager As ResourceManager = New ResourceManager(GetType(MainForm))
			MessageBox.Show(Me, resourceManager.GetString("comboBoxZoom.ErrorMessage"), "Incorrect zoom value", MessageBoxButtons.OK, MessageBoxIcon.Hand)
			zoomToolStripComboBox.Focus()
			isExceptionOccured = False
		End Try
	End Sub

	Private Sub bitmapViewerMainView_Zoomed(ByVal sender As Object, ByVal e As System.EventArgs) Handles bitmapViewerMainView.Zoomed
		' Handling zoom event to display current zoom in the combobox
		' if normal zoom is adjusted by user
		If bitmapViewerMainView.ZoomMode <> ZoomMode.Normal Then
			Return
		End If
		' Example: Zoom 1.5 gives Round(150) and the text "150%". The combo box is left alone
		' while focused, so text the user is typing is not overwritten.
		Dim zoomValue As [String] = Convert.ToString(Math.Round(bitmapViewerMainView.Zoom * 100.0F), New System.Globalization.NumberFormatInfo()) + "%"
		If (Not (zoomToolStripComboBox.Focused)) Then
			zoomToolStripComboBox.Text = zoomValue
		End If
	End Sub

	Private Sub bitmapViewerMainView_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles bitmapViewerMainView.MouseWheel
		' Any wheel turn in a fit mode switches to Normal, so later Zoomed events show a
		' percentage.
		If bitmapViewerMainView.ZoomMode = ZoomMode.Normal Then
			Return
		End If
		bitmapViewerMainView.ZoomMode = ZoomMode.Normal
	End Sub

#Region "Opening TIFF files"

	''' <summary>
	''' Opens a file ("Open file" dialog box is displayed to the user).
	''' </summary>
	Private Sub OpenTiff()

		' Preparing OpenFileDialog.
		openFileDialog.Filter = "Tagged Image File Format|*.tif;*.tiff"

		' Opening a file.
		If openFileDialog.ShowDialog() = DialogResult.OK Then

			' Any failure while loading disables the controls and puts an empty bitmap in the
			' viewer instead of leaving a half-loaded document.
			Try

				' Unloading opened bitmap.
				ClearView()

				UnpushMainToolbarButtons()

				'Load thumbnails
				LoadThumbnails()

				' Configuring components.
				PrepareComponents(True)

			Catch ex As Exception

				MessageBox.Show(Me, ex.Message, "Open file error", MessageBoxButtons.OK, MessageBoxIcon.[Error])

				PrepareComponents(False)
				' The new empty bitmap is assigned before the old one is disposed, so the viewer
				' never holds a disposed bitmap.
				Dim oldBitmap As Bitmap = bitmapViewerMainView.Bitmap
				bitmapViewerMainView.Bitmap = New Bitmap()
				If Not IsNothing(oldBitmap) Then oldBitmap.Dispose()
			End Try

		End If

	End Sub

	Private Sub LoadThumbnails()

		' Opens the file the dialog returned; OpenTiff calls ClearView first, which releases the
		' previous reader.
		reader = New TiffReader(openFileDialog.FileName)

		' Creating new ImageList.
		Dim imagelist As New ImageList()
		imagelist.ImageSize = New System.Drawing.Size(thumbnailSize, thumbnailSize)
		imagelist.ColorDepth = ColorDepth.Depth24Bit

		thumbnailsView.LargeImageList = imagelist

		Dim i As Integer = 0
		Dim frame As TiffFrame
		Dim thumbnail As Bitmap
		Dim thm As Bitmap
		For Each frame In reader

			thm = New Bitmap()
			' Gets a thumbnail of the frame sized to fit within thumbnailSize on each side, then
			' places it on the square canvas.
			frame.GetThumbnail(thm, thumbnailSize, thumbnailSize)

			thumbnail = CreateThumbnail(thm)

			' Adding items to ListView.
			thumbnailsView.Items.Add("Page " + (i + 1).ToString(), i)
			' The list item and its image are added with the same index i, which ties "Page i+1"
			' to frame i, so a selected index can be passed straight to LoadFrame.
			imagelist.Images.Add(thumbnail.ToGdiplusBitmap())
			i = i + 1
			frame.Dispose()
			thumbnail.Dispose()
			thm.Dispose()

		Next
		' Selecting the first item raises SelectedIndexChanged, which shows frame 0 and sets the
		' Prev and Next states.
		thumbnailsView.Items(0).Selected = True
		PrintPreviewToolStripMenuItem.Enabled = True

	End Sub

	''' <summary>
	''' Unloads the image in the bitmap viewer.
	''' </summary>
	Private Sub ClearView()

		If reader IsNot Nothing Then
			reader.Dispose()
			reader = Nothing
		End If

		If thumbnailsView.LargeImageList IsNot Nothing Then
			thumbnailsView.Items.Clear()
			' The image list is disposed here, and LoadThumbnails replaces it with a new one.
			thumbnailsView.LargeImageList.Dispose()
		End If
		PrintPreviewToolStripMenuItem.Enabled = False

	End Sub

	''' <summary>
	''' Enables/disabled main form components.
	''' </summary>
	Private Sub PrepareComponents(ByVal initial As Boolean)
		arrowToolStripButton.Enabled = initial
		panToolStripButton.Enabled = initial
		zoomInToolStripButton.Enabled = initial
		zoomOutToolStripButton.Enabled = initial
		zoomRectToolStripButton.Enabled = initial
		zoomToolStripComboBox.Enabled = initial
		' Setting the index raises SelectedIndexChanged, so the zoom returns to 100% on every load
		' and on every failed load.
		zoomToolStripComboBox.SelectedIndex = 7
		arrowToolStripButton.Checked = initial
		profileToolStripButton.Enabled = initial

		bitmapViewerMainView.Navigator = Nothing
		PrintToolStripMenuItem.Enabled = initial
		PageSetupToolStripMenuItem.Enabled = initial
		printToolStripButton.Enabled = initial

	End Sub

	Private Function CreateThumbnail(ByVal source As Bitmap) As Bitmap

		' White 24-bit canvas matching the image list's colour depth. The source is drawn
		' centered: a 200x150 thumbnail gets offsets (0, 25).
		Dim dest As New Bitmap(RgbColor.White, thumbnailSize, thumbnailSize, PixelFormat.Format24bppRgb)
		source.Draw(dest, New Rectangle(CInt((dest.Width - source.Width) / 2.0F), CInt((dest.Height - source.Height) / 2.0F), source.Width, source.Height), CombineMode.Copy, 1.0F, InterpolationMode.HighSpeed)

		Dim g As GdiGraphics = dest.GetGdiGraphics()
		Dim p As New Pen(RgbColor.Black, 1)

		' One-pixel black frame drawn at the same offset as the image, two pixels smaller than the
		' image, so that it lies on the image's own edge pixels.
		g.DrawRectangle(p, CInt((dest.Width - source.Width) / 2.0), CInt((dest.Height - source.Height) / 2.0), source.Width - 2, source.Height - 2)

		g.Dispose()

		Return dest

	End Function


	Private Sub thumbnailsView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles thumbnailsView.SelectedIndexChanged

		' Deselecting raises this event with no selection, which is ignored here.
		If thumbnailsView.SelectedIndices.Count > 0 Then
			' Getting selected item index.
			Dim index As Integer = thumbnailsView.SelectedIndices(0)

			Dim frame As TiffFrame = DirectCast(reader.LoadFrame(index), TiffFrame)
			Try
				' Decodes the frame into the bitmap the viewer already owns, not a new one. The
				' frame is disposed on both the error path and the normal path.
				frame.GetBitmap(Me.bitmapViewerMainView.Bitmap)
			Catch ex As Exception
				MessageBox.Show(ex.Message, "GraphicsMill", MessageBoxButtons.OK, MessageBoxIcon.Error)
				frame.Dispose()
				Return
			End Try
			frame.Dispose()
			' These two rules keep the Prev and Next handlers from stepping past either end of the
			' list.
			nextToolStripButton.Enabled = index < thumbnailsView.Items.Count - 1
			prevToolStripButton.Enabled = index > 0
		End If

	End Sub

#End Region

	''' <summary>
	''' Prints the document using PrintDialog.
	''' </summary>
	Private Sub Print()

		' The dialog offers pages 1 to the page count, with the full range selected by default.
		printDialog.PrinterSettings.MinimumPage = 1
		printDialog.PrinterSettings.FromPage = printDialog.PrinterSettings.MinimumPage
		printDialog.PrinterSettings.MaximumPage = thumbnailsView.Items.Count
		printDialog.PrinterSettings.ToPage = printDialog.PrinterSettings.MaximumPage

		' Print using PrintDialog.
		If printDialog.ShowDialog() <> DialogResult.OK Then
			Return
		End If

		' Page numbers from the dialog are 1-based and converted to 0-based frame indices before
		' printing starts.
		toPagePrint = printDialog.PrinterSettings.ToPage - 1
		currentPagePrint = printDialog.PrinterSettings.FromPage - 1
		currentPagePrintCount = 0
		fromPagePrint = currentPagePrint
		copiesCount = printDialog.PrinterSettings.Copies
		collatePages = printDialog.PrinterSettings.Collate

		' Printing then raises QueryImage once per printed image, until HasMoreImages is False.
		printDocument.Print()

	End Sub

	Private Sub printDocument_QueryImage(ByVal sender As Object, ByVal e As QueryImageEventArgs) Handles printDocument.QueryImage
		Dim bmp As New Bitmap()
		' Each call loads the frame for the current counter into a new bitmap, then advances the
		' counters.
		Dim frame As TiffFrame = DirectCast(reader.LoadFrame(currentPagePrint), TiffFrame)
		frame.GetBitmap(bmp)
		frame.Dispose()

		' Collated example, pages 1-2 with 2 copies: frames 0,1, then copies drops to 1 and the
		' index resets, then 0,1 again; copies drops to 0, the index stays at 2, and printing
		' stops.
		If collatePages Then
			currentPagePrint += 1
			If currentPagePrint > toPagePrint Then
				copiesCount -= 1
				If copiesCount > 0 Then currentPagePrint = fromPagePrint
			End If
		Else
			' Uncollated example with 2 copies: each frame repeats until the count reaches
			' copiesCount, giving frames 0,0,1,1.
			currentPagePrintCount += 1
			If currentPagePrintCount = copiesCount Then
				currentPagePrintCount = 0
				currentPagePrint += 1
			End If
		End If

		e.PrintPlaceholder.Image = bmp

		' Printing continues while the advanced index is still within the range.
		If currentPagePrint <= toPagePrint Then
			e.HasMoreImages = True
		Else
			e.HasMoreImages = False
		End If

	End Sub


	''' <summary>
	''' Prints the document using PrintPreviewDialog.
	''' </summary>
	Private Sub PrintPreview()

		' Preview always covers every page once, uncollated, through the same QueryImage handler.
		toPagePrint = thumbnailsView.Items.Count - 1
		currentPagePrint = 0
		fromPagePrint = currentPagePrint
		copiesCount = 1
		collatePages = False
		PrintPreviewDialog1.ShowDialog(Me)

	End Sub

#Region " Menu Items "


	Private Sub menuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
		Application.[Exit]()
	End Sub

	Private Sub menuItemOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
		OpenTiff()
	End Sub

	Private Sub menuItemAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
		Dim aboutForm As AboutForm = New AboutForm()
		aboutForm.Show()
	End Sub

	Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
		Print()
	End Sub

	Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageSetupToolStripMenuItem.Click
		PageSetupDialog1.ShowDialog()
	End Sub

	Private Sub MenuItemPrintPrivew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
		PrintPreview()
	End Sub

	Private Sub PrintPreviewDialog1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Activated
		' Resets the range and the start page each time the preview window becomes active, so its
		' pages start again from frame 0.
		toPagePrint = thumbnailsView.Items.Count - 1
		currentPagePrint = 0
	End Sub

#End Region

End Class
