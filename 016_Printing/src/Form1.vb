' A Windows Forms front end for printing images: the user collects image files into a thumbnail
' list view, then picks a layout, a print size and a fit mode from three combo boxes and either
' previews or prints. Each preview or print first calls ApplyOptionsToPrintDocument. It turns the
' combo indices into placement mode, fit mode, auto-rotation, a footer flag and a placeholder
' size. It also builds a new PrintImageEnumerator over the list items as the document's Source.
' That enumerator is kept in a field so the EndPrint handler can rewind it. UpdateUI runs after
' each add, remove or clear action and enables preview and print only while the list holds items.
#Region " Imports "

Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.WinControls
Imports System.IO
Imports Dalrivex.GraphicsMill.Licensing

#End Region

Public Class Form1

    Public Sub New()
        MyBase.New()

        ' When the evaluation key has expired, the process ends with exit code 1 before
        ' InitializeComponent runs, so the form is never built or shown.
        If (GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired) Then
            MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.dalrivex.com",
                            "Dalrivex Graphics Mill for .NET",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)

            Environment.Exit(1)
        End If

        InitializeComponent()

        ' Selecting index 0 in each combo matters because ApplyOptionsToPrintDocument,
        ' ApplyPrintModeToPrintDocument and GetPrintSize throw for any index outside their listed
        ' cases, including -1 for no selection.
        layoutComboBox.SelectedIndex = 0
        printSizeComboBox.SelectedIndex = 0
        printModeComboBox.SelectedIndex = 0

        ' The list starts empty, so this leaves the preview and print buttons and menu items
        ' disabled.
        UpdateUI()

    End Sub

#Region " Fields "

    ''' <summary>
    ''' Stays Nothing until the first preview or print. It is replaced on each later preview or
    ''' print and rewound in EndPrint.
    ''' </summary>
    Private _sourceEnumerator As PrintImageEnumerator

#End Region

#Region " Methods "

    ''' <summary>
    ''' Windows Forms dialogs and the shell-based thumbnail items need a single-threaded apartment,
    ''' hence STAThread on the entry point.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

    Private Sub AddFileToFilesList(ByVal filename As String)

        ' ThumbnailListItem.Create takes an array of Pidls, so the single path is wrapped in a
        ' one-element array and the items it returns are appended.
        Dim source As Pidl() = New Pidl(0) {}
        source(0) = Pidl.Create(filename)
        Dim items As ThumbnailListItem() = ThumbnailListItem.Create(source)

        filesListView.Items.Add(items)

    End Sub

    Private Sub ClearFilesList()

        filesListView.Items.Clear()

    End Sub

#End Region

#Region "Print document set up custom proc"

    Private Sub ApplyOptionsToPrintDocument()

        ' These defaults are set again on every call so that values from an earlier template run,
        ' where rotation is turned off and the footer on, do not carry over.
        printDocument1.PrintOptions.PlaceholderAutoRotate = True
        printDocument1.PrintOptions.ImageAutoRotate = True
        printDocument1.PrintOptions.FooterEnabled = False

        ' GetPrintSize runs before the layout check, so an invalid size index throws even in
        ' template mode. For example, with layout 2 and size index 3, the 800x1200 result is
        ' replaced by 180x230.
        Dim placeholderSize As Size = GetPrintSize()
        Dim footerEnabled As Boolean = False

        If Me.layoutComboBox.SelectedIndex = 0 Then
            printDocument1.PlacementMode = PlacementMode.Normal

        ElseIf Me.layoutComboBox.SelectedIndex = 1 Then
            printDocument1.PlacementMode = PlacementMode.PrintMultipleImages

        ElseIf Me.layoutComboBox.SelectedIndex = 2 Then
            printDocument1.PlacementMode = PlacementMode.PrintByTemplate

            placeholderSize = New Size(180, 230)
            printDocument1.PrintOptions.PlaceholderAutoRotate = False
            printDocument1.PrintOptions.ImageAutoRotate = False

            footerEnabled = True

        Else
            Throw New ApplicationException("Unexpected error occured.")
        End If

        ' Fit mode is set separately from placement and applies to every layout.
        ApplyPrintModeToPrintDocument()

        ' A new enumerator is built over the live Items collection, so files added or removed
        ' since the last run are included. The footer flag goes both to the enumerator and, just
        ' below, to PrintOptions.
        _sourceEnumerator = New PrintImageEnumerator(Me.filesListView.Items, footerEnabled, placeholderSize)
        printDocument1.Source = _sourceEnumerator

        printDocument1.PrintOptions.FooterEnabled = footerEnabled

    End Sub

    Private Sub ApplyPrintModeToPrintDocument()

        If printModeComboBox.SelectedIndex = 0 Then
            printDocument1.PrintOptions.ImageFitMode = Dalrivex.GraphicsMill.WinControls.ImageFitMode.Crop

        ElseIf printModeComboBox.SelectedIndex = 1 Then
            printDocument1.PrintOptions.ImageFitMode = Dalrivex.GraphicsMill.WinControls.ImageFitMode.Shrink

        ElseIf printModeComboBox.SelectedIndex = 2 Then
            printDocument1.PrintOptions.ImageFitMode = Dalrivex.GraphicsMill.WinControls.ImageFitMode.Resize

        Else
            Throw New ApplicationException("Unexpected exception occured.")
        End If

    End Sub

    ''' <summary>
    ''' Index 0 yields a 0x0 size. How that size and the other sizes are interpreted is up to
    ''' PrintImageEnumerator.
    ''' </summary>
    Private Function GetPrintSize() As Size

        Dim placeholderSize As Size

        If printSizeComboBox.SelectedIndex = 0 Then
            placeholderSize = New Size(0, 0)

        ElseIf Me.printSizeComboBox.SelectedIndex = 1 Then
            placeholderSize = New Size(400, 600)

        ElseIf Me.printSizeComboBox.SelectedIndex = 2 Then
            placeholderSize = New Size(600, 800)

        ElseIf Me.printSizeComboBox.SelectedIndex = 3 Then
            placeholderSize = New Size(800, 1200)

        Else
            Throw New ApplicationException("Unexpected exception occured.")
        End If

        Return placeholderSize

    End Function

    Private Sub printDocument1_EndPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles printDocument1.EndPrint

        ' Printing from the preview dialog reuses the same document and enumerator without calling
        ' ApplyOptionsToPrintDocument again, so the enumerator is rewound here to start from the
        ' first image.
        _sourceEnumerator.Reset()

    End Sub

#End Region

    Private Sub UpdateUI()

        Dim hasItems As Boolean = Me.filesListView.Items.Count > 0

        Me.previewButton.Enabled = hasItems
        Me.printButton.Enabled = hasItems

        Me.PrintToolStripMenuItem1.Enabled = hasItems
        Me.PreviewToolStripMenuItem.Enabled = hasItems

    End Sub

#Region "Button Handlers"

    Private Sub addFilesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addFilesButton.Click
        AddFilesAction()
    End Sub

    Private Sub menuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddFilesToolStripMenuItem.Click
        AddFilesAction()
    End Sub

    Private Sub AddFilesAction()

        ' Cancelling the dialog leaves the list and UI state unchanged.
        If Me.openFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        For Each selectedFile As String In Me.openFileDialog1.FileNames

            AddFileToFilesList(selectedFile)

        Next

        UpdateUI()

    End Sub

    Private Sub menuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddFolderToolStripMenuItem.Click
        AddFolderAction()
    End Sub

    Private Sub addFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addFolderButton.Click
        AddFolderAction()
    End Sub

    Private Sub AddFolderAction()

        If (Me.folderBrowserDialog1.ShowDialog() <> DialogResult.OK) Then Exit Sub

        ' Directory.GetFiles searches only the top folder. Files are added grouped by extension in
        ' the order tif, jpg, png, gif, bmp, with no check against entries already in the list.
        ' For three-letter patterns like these, Windows matching also accepts longer extensions
        ' such as .tiff or .jpeg.
        Dim files As String() = Directory.GetFiles(Me.folderBrowserDialog1.SelectedPath, "*.tif")

        For Each filename As String In files

            AddFileToFilesList(filename)

        Next

        files = Directory.GetFiles(Me.folderBrowserDialog1.SelectedPath, "*.jpg")

        For Each filename As String In files

            AddFileToFilesList(filename)

        Next


        files = Directory.GetFiles(Me.folderBrowserDialog1.SelectedPath, "*.png")

        For Each filename As String In files

            AddFileToFilesList(filename)

        Next

        files = Directory.GetFiles(Me.folderBrowserDialog1.SelectedPath, "*.gif")

        For Each filename As String In files

            AddFileToFilesList(filename)

        Next


        files = Directory.GetFiles(Me.folderBrowserDialog1.SelectedPath, "*.bmp")

        For Each filename As String In files

            AddFileToFilesList(filename)

        Next

        UpdateUI()

    End Sub

    Private Sub clearAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearAllButton.Click
        ClearAllAction()
    End Sub

    Private Sub menuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllToolStripMenuItem.Click
        ClearAllAction()
    End Sub

    Private Sub ClearAllAction()
        ClearFilesList()
        UpdateUI()
    End Sub

    Private Sub menuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The template layout forces its own placeholder size, so the print size combo is disabled
    ''' while it is selected.
    ''' </summary>
    Private Sub layoutComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles layoutComboBox.SelectedIndexChanged

        If Me.layoutComboBox.SelectedIndex = 2 Then
            Me.printSizeComboBox.Enabled = False

        Else : Me.printSizeComboBox.Enabled = True
        End If

    End Sub

    Private Sub menuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        Dim AboutBox As New AboutForm

        AboutBox.ShowDialog()

    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageSetupToolStripMenuItem.Click

        Me.pageSetupDialog1.ShowDialog(Me)

    End Sub

    Private Sub previewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles previewButton.Click
        PreviewAction()
    End Sub

    Private Sub menuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviewToolStripMenuItem.Click
        PreviewAction()
    End Sub

    Private Sub PreviewAction()

        ' Guards against an empty list even though UpdateUI already disables the callers, because
        ' ApplyOptionsToPrintDocument would otherwise build an empty source.
        If Me.filesListView.Items.Count = 0 Then Exit Sub

        ApplyOptionsToPrintDocument()

        Me.printPreviewDialog1.ShowDialog(Me)

    End Sub


    Private Sub printButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles printButton.Click
        PrintAction()
    End Sub

    Private Sub menuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem1.Click
        PrintAction()
    End Sub

    Private Sub PrintAction()

        If Me.filesListView.Items.Count = 0 Then Exit Sub

        ' Options are applied right before printing, so the current combo selections and list
        ' contents are what gets printed.
        ApplyOptionsToPrintDocument()

        ' No print dialog is shown. Printer and page settings come from whatever the document
        ' already holds, for example after the Page Setup menu.
        printDocument1.Print()
    End Sub

    Private Sub ThumbnailsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThumbnailsMenuItem.Click

        Me.filesListView.View = Dalrivex.GraphicsMill.WinControls.View.Thumbnails

    End Sub

    Private Sub DetailsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailsMenuItem.Click

        Me.filesListView.View = Dalrivex.GraphicsMill.WinControls.View.Details

    End Sub

    Private Sub removeSelectedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles removeSelectedButton.Click

        ' The whole selected-items collection is passed in a single call to remove every selected
        ' entry at once.
        Me.filesListView.Items.Remove(Me.filesListView.SelectedItems)

        UpdateUI()

    End Sub

    Private Sub filesListView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles filesListView.KeyDown

        If (e.KeyCode = Keys.Delete) Then

            ' The Delete key reuses the remove handler, so UpdateUI also runs after a keyboard
            ' removal.
            removeSelectedButton_Click(Me, System.EventArgs.Empty)

        End If

    End Sub

#End Region

End Class
