' Builds a multi-frame TIFF from images picked in a folder. The left thumbnail list shows each
' file in the chosen directory whose extension the codecs can load. Files are copied into the
' right list by button, menu or drag, reordered there, and written by SaveItems as frames in list
' order. The helper routines UpdateAddRemoveButtons and UpdateUpDownButtons recompute button and
' menu enablement after every selection, focus or list change. Drag-and-drop carries an integer
' array of selected indices whose last element tags the source list; the drag handlers share
' _insertItemIndex, and ItemDrag reads _droppedSuccesfully after the blocking DoDragDrop call
' returns.
Option Explicit On

Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.Utils
Imports Dalrivex.GraphicsMill.WinControls

Imports System.IO
Imports Microsoft.VisualBasic

Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Tag appended as the last element of a drag payload started in the folder list; it must
    ''' differ from SELECTED_FILES_THUMBNAIL_LIST so DragEnter and DragDrop can tell the two sources
    ''' apart.
    ''' </summary>
    Private Const FILES_THUMBNAIL_LIST As Integer = 111
    Private Const SELECTED_FILES_THUMBNAIL_LIST As Integer = 222

    ''' <summary>
    ''' Checks the library licence before any UI is built and ends the process with exit code 1 if
    ''' it has expired. InitializeSample must follow InitializeComponent because it reads and fills
    ''' the designer controls.
    ''' </summary>
    Public Sub New()

        ' License validation
        If Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired Then
            MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.dalrivex.com", _
                "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Environment.[Exit](1)
        End If
        InitializeComponent()
        Call InitializeSample()
    End Sub

    ' The main entry point for the application.
    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

    ' List of extentions
    Dim _extensions As ArrayList

    ''' <summary>
    ''' Starts in the user's My Pictures folder and fills _extensions with the extensions of every
    ''' loadable format, then populates the folder list and sets the Up/Down state. _extensions must
    ''' be filled first, since UpdateDirectoryInformation does nothing while it is Nothing.
    ''' </summary>
    Private Sub InitializeSample()
        Dim folder As Pidl = Pidl.Create(StandardFolder.MyPictures)

        _textBoxDirectory.Text = folder.Path

        Dim tokensSource() As Char = {";"c}
        Dim tokensExtention() As Char = {"*"c}
        _extensions = New ArrayList
        Dim formats As Long() = FormatManager.SupportedMediaFormatsForLoad
        Dim i As Integer
        For i = 0 To formats.Length - 1
            ' Each filter string is split on semicolons into patterns, and each pattern is split
            ' on the asterisk, keeping the part after the first one. A pattern such as "*.tif"
            ' splits into "" and ".tif", giving ".tif", the same form Path.GetExtension returns.
            ' Each pattern must contain an asterisk, otherwise index 1 is out of range.
            Dim filter As String() = FormatManager.GetFilterString(formats(i)).Split(tokensSource)
            Dim j As Integer
            For j = 0 To filter.Length - 1
                Dim extention As String() = filter(j).Split(tokensExtention)
                ' Lowercased so that CheckForFileSupport compares case-insensitively; duplicate
                ' entries only repeat a match in the linear search.
                _extensions.Add(extention(1).ToLower)
            Next
        Next

        Call UpdateDirectoryInformation()
        Call UpdateUpDownButtons()
    End Sub

    ''' <summary>
    ''' Rebuilds the folder list from the path in the text box. The path is resolved to a Pidl; if
    ''' that fails, an error box is shown and the list is left as it was. Otherwise the list is
    ''' cleared and one thumbnail item set is added, built from the folder entries whose extension
    ''' is supported. The outer guard skips all of this until both _extensions and the list view
    ''' exist.
    ''' </summary>
    Private Sub UpdateDirectoryInformation()
        If Not IsNothing(_extensions) And Not IsNothing(_thumbnailListViewFiles) Then
            Dim folderPidl As Pidl = Pidl.Create(_textBoxDirectory.Text)
            If IsNothing(folderPidl) Then
                MessageBox.Show("The specified path is not valid.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            _thumbnailListViewFiles.Items.Clear()
            _thumbnailListViewFiles.Items.Clear()

            If (_textBoxDirectory.Text = "") Then Exit Sub

            Dim pidList As ArrayList = New ArrayList
            For Each item As Pidl In folderPidl.Items
                If CheckForFileSupport(item.Path) Then
                    pidList.Add(item)
                End If
            Next

            ' Copies the matching Pidls into a typed array for ThumbnailListItem.Create; with no
            ' matches the upper bound is -1, which in VB gives an empty array.
            Dim pidArray As Pidl() = New Pidl(pidList.Count - 1) {}

            Dim i As Integer
            For i = 0 To pidList.Count - 1
                pidArray(i) = pidList(i)
            Next i
            _thumbnailListViewFiles.Items.Add(ThumbnailListItem.Create(pidArray))
        End If
    End Sub

    ''' <summary>
    ''' Linear search of _extensions for the lowercased extension of fileName; for example
    ''' "Photo.JPG" becomes ".jpg" and matches an entry ".jpg".
    ''' </summary>
    Private Function CheckForFileSupport(ByVal fileName As String) As Boolean
        Dim extension As String = IO.Path.GetExtension(fileName).ToLower

        For Each ext As String In _extensions
            If extension = ext Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Up and Down, both buttons and menu items, are enabled only when exactly one item is selected
    ''' in the right list; then Up is disabled for the first item and Down for the last. With a
    ''' single item in the list, both end up disabled because index 0 is also Count - 1.
    ''' </summary>
    Private Sub UpdateUpDownButtons()
        If (_thumbnailListViewSelectedFiles.SelectedItems.Length = 1) Then
            _buttonUp.Enabled = True
            _menuItemUp.Enabled = True
            _buttonDown.Enabled = True
            _menuItemDown.Enabled = True

            Dim index As Integer
            index = _thumbnailListViewSelectedFiles.Items.IndexOf(_thumbnailListViewSelectedFiles.SelectedItems(0))

            If (index = 0) Then
                _buttonUp.Enabled = False
                _menuItemUp.Enabled = False
            End If

            If (index = (_thumbnailListViewSelectedFiles.Items.Count - 1)) Then
                _buttonDown.Enabled = False
                _menuItemDown.Enabled = False
            End If
        Else
            _buttonUp.Enabled = False
            _menuItemUp.Enabled = False
            _buttonDown.Enabled = False
            _menuItemDown.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Add needs at least one selected file on the left, Remove exactly one selection on the right,
    ''' and Save at least one item on the right whatever is selected. Each button and its menu item
    ''' are always set to the same state.
    ''' </summary>
    Private Sub UpdateAddRemoveButtons()
        _buttonAdd.Enabled = _thumbnailListViewFiles.SelectedItems.Length > 0
        _menuItemAdd.Enabled = _thumbnailListViewFiles.SelectedItems.Length > 0

        _buttonRemove.Enabled = _thumbnailListViewSelectedFiles.SelectedItems.Length = 1
        _menuItemRemove.Enabled = _thumbnailListViewSelectedFiles.SelectedItems.Length = 1

        _buttonSave.Enabled = _thumbnailListViewSelectedFiles.Items.Count > 0
        _menuItemSave.Enabled = _thumbnailListViewSelectedFiles.Items.Count > 0
    End Sub

    ''' <summary>
    ''' Moves the single selected item one place up by swapping it with its neighbour, and does
    ''' nothing when zero or several items are selected or the item is already first. Up/Down are
    ''' refreshed because the index changed; moving index 1 to 0, for example, disables Up.
    ''' </summary>
    Private Sub ShiftUpSelectedFile()
        If _thumbnailListViewSelectedFiles.SelectedItems.Length <> 1 Then
            Exit Sub
        End If

        Dim index As Integer = _thumbnailListViewSelectedFiles.Items.IndexOf(_thumbnailListViewSelectedFiles.SelectedItems(0))

        If index = 0 Then
            Return
        End If

        _thumbnailListViewSelectedFiles.Items.Swap(index, index - 1)
        Call UpdateUpDownButtons()
    End Sub

    ''' <summary>
    ''' Mirror of ShiftUpSelectedFile, swapping with the next item unless the selection is last;
    ''' frame order in the saved TIFF follows this list order.
    ''' </summary>
    Private Sub ShiftDownSelectedFile()
        If _thumbnailListViewSelectedFiles.SelectedItems.Length <> 1 Then
            Exit Sub
        End If

        Dim index As Integer = _thumbnailListViewSelectedFiles.Items.IndexOf(_thumbnailListViewSelectedFiles.SelectedItems(0))

        If index = _thumbnailListViewSelectedFiles.Items.Count - 1 Then
            Return
        End If

        _thumbnailListViewSelectedFiles.Items.Swap(index, index + 1)
        Call UpdateUpDownButtons()
    End Sub

    ''' <summary>
    ''' Puts the check mark beside the menu entry matching the list's current view. Positions 0 to 3
    ''' must stay in the order Detailed, LargeIcon, List, Thumbnail. All four are cleared first so
    ''' that at most one stays checked.
    ''' </summary>
    Private Sub UpdateThumbnailsViewerContextMenu(ByVal listView As ThumbnailListView)
        _contextMenuThumbnailView.MenuItems(0).Checked = False
        _contextMenuThumbnailView.MenuItems(1).Checked = False
        _contextMenuThumbnailView.MenuItems(2).Checked = False
        _contextMenuThumbnailView.MenuItems(3).Checked = False

        Select Case listView.View
            Case WinControls.View.Detailed
                _contextMenuThumbnailView.MenuItems(0).Checked = True
            Case WinControls.View.LargeIcon
                _contextMenuThumbnailView.MenuItems(1).Checked = True
            Case WinControls.View.List
                _contextMenuThumbnailView.MenuItems(2).Checked = True
            Case WinControls.View.Thumbnail
                _contextMenuThumbnailView.MenuItems(3).Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Adds clones of every item selected in the left list to the end of the right list, rather
    ''' than the items themselves. Afterwards the selection in both lists is cleared. Any exception
    ''' is swallowed, and the Add/Remove/Save state is recomputed in every case.
    ''' </summary>
    Private Sub AddItems()
        Try
            Dim addedItems As IListItem() = _thumbnailListViewFiles.SelectedItems

            ' Sized to the selection; with nothing selected the bound is -1 and the array is
            ' empty.
            Dim addItems As IListItem() = New IListItem(addedItems.Length - 1) {}
            Dim i As Integer
            For i = 0 To addedItems.Length - 1
                Dim item As ThumbnailListItem = CType(addedItems(i), ThumbnailListItem)
                addItems(i) = item.Clone()
            Next

            _thumbnailListViewSelectedFiles.Items.Add(addItems)

            Dim li As IListItem
            For Each li In _thumbnailListViewFiles.SelectedItems
                li.Selected = False
            Next li

            For Each li In _thumbnailListViewSelectedFiles.SelectedItems
                li.Selected = False
            Next li
        Catch e As Exception
            ' Nothing to do
        End Try

        Call UpdateAddRemoveButtons()
    End Sub

    ''' <summary>
    ''' Removes every selected item from the right list, after noting the index of the first one. It
    ''' then selects the item now at that index, or the last item when the index reached the end.
    ''' Example: in A,B,C,D removing B (index 1) leaves A,C,D and selects C; removing D (index 3)
    ''' also selects C. An empty list makes that pick throw, which is caught. The following loop
    ''' clears the selection again before the buttons are updated.
    ''' </summary>
    Private Sub RemoveItems()
        If _thumbnailListViewSelectedFiles.SelectedItems.Length = 0 Then Exit Sub

        Dim index As Integer = _thumbnailListViewSelectedFiles.Items.IndexOf(_thumbnailListViewSelectedFiles.SelectedItems(0))
        _thumbnailListViewSelectedFiles.Items.Remove(_thumbnailListViewSelectedFiles.SelectedItems)

        Try
            If index < _thumbnailListViewSelectedFiles.Items.Count - 1 Then
                _thumbnailListViewSelectedFiles.Items(index).Selected = True
            Else
                _thumbnailListViewSelectedFiles.Items(_thumbnailListViewSelectedFiles.Items.Count - 1).Selected = True
            End If
        Catch e As System.Exception
            ' Nothing to do
        End Try

        Dim li As IListItem
        For Each li In _thumbnailListViewSelectedFiles.SelectedItems
            li.Selected = False
        Next li

        Call UpdateAddRemoveButtons()
    End Sub

    ''' <summary>
    ''' Lays the form out as two equal-width columns with the Add/Remove buttons between them,
    ''' reusing the outer margin and the gap between the left group and the buttons from their
    ''' current positions. Example: client width 800, margin 8, button width 75 and gap 10 give (800
    ''' - 16 - 75 - 20) / 2 = 344.5, which CInt rounds to the even value 344.
    ''' </summary>
    Private Sub UpdateControlsArrange()
        ' No client area, for instance while minimised, so there is nothing to lay out.
        If Me.ClientRectangle.Width = 0 Then Exit Sub

        Dim thumbnailViewsWidth As Integer

        Dim leftIndentBetween As Integer
        Dim buttonWidth As Integer

        buttonWidth = _buttonAdd.Width
        leftIndentBetween = _buttonAdd.Left - _groupBoxFiles.Right
        Dim leftOutIndent As Integer = _groupBoxFiles.Left

        Dim pageHeigth As Integer
        thumbnailViewsWidth = CInt((Me.ClientRectangle.Width - 2 * leftOutIndent - buttonWidth - 2 * leftIndentBetween) / 2)

        ' Both columns reach down to the bottom edge, leaving the same margin as on the left.
        pageHeigth = Me.ClientRectangle.Height - _groupBoxFiles.Top - leftOutIndent

        _groupBoxDirectory.Width = thumbnailViewsWidth
        _groupBoxFiles.Width = thumbnailViewsWidth
        _groupBoxfiles.Height = pageHeigth

        _groupBoxSelectedFiles.Width = thumbnailViewsWidth
        ' The right column starts after the left column, a gap, the button width and a second gap.
        _groupBoxSelectedFiles.Left = leftOutIndent + thumbnailViewsWidth + buttonWidth + 2 * leftIndentBetween
        _groupBoxSelectedFiles.Height = pageHeigth

        _buttonAdd.Left = leftOutIndent + thumbnailViewsWidth + leftIndentBetween
        _buttonRemove.Left = leftOutIndent + thumbnailViewsWidth + leftIndentBetween

        Dim upDownBtnWidth As Integer
        Dim lIndent As Integer

        upDownBtnWidth = _buttonUp.Width
        lIndent = (_buttonDown.Left - _buttonUp.Right)

        ' Centres the row of Up, Down and Save within the right column, keeping the spacing now
        ' between Up and Down. Example: width 344, buttons 75 wide, spacing 6 give (344 - 225 -
        ' 12) / 2 = 53.5, rounded by CInt to 54.
        Dim leftUpOutIndent As Integer = CInt((_groupBoxSelectedFiles.Width - 3 * upDownBtnWidth - 2 * lIndent) / 2)

        _buttonUp.Left = leftUpOutIndent
        _buttonDown.Left = _buttonUp.Right + lIndent
        _buttonSave.Left = _buttonDown.Right + lIndent

    End Sub

    ''' <summary>
    ''' Writes every item of the right list, in list order, as one frame of a TIFF at the path
    ''' chosen in the save dialog. It returns early when the list is empty or the dialog is
    ''' cancelled. A single TiffFrame is reused: for each file its compression is set, the bitmap
    ''' attached and the frame added, and the bitmap is disposed straight after. Errors are reported
    ''' by exception type, and the writer is disposed in every case.
    ''' </summary>
    Private Sub SaveItems()
        If _thumbnailListViewSelectedFiles.Items.Count = 0 Then Exit Sub

        If _saveFileDialog.ShowDialog() <> DialogResult.OK Then Return

        Dim writer As TiffWriter = New TiffWriter(_saveFileDialog.FileName)
        Dim frame As TiffFrame = New TiffFrame
        Try
            Dim i As Integer
            For i = 0 To _thumbnailListViewSelectedFiles.Items.Count - 1
                Dim fileName As String
                fileName = (CType(_thumbnailListViewSelectedFiles.Items(i), ThumbnailListItem).Pidl).Path
                Dim bmp As Bitmap = New Bitmap(fileName)
                Try
                    ' With compression on, JPEG is used for 24-bit RGB, 32-bit CMYK and 8-bit
                    ' greyscale, CCITT fax 4 for 1-bit indexed, and LZW for any other format, such
                    ' as 8-bit indexed.
                    If _menuItemCompression.Checked Then
                        If (bmp.PixelFormat = PixelFormat.Format24bppRgb Or bmp.PixelFormat = PixelFormat.Format32bppCmyk Or bmp.PixelFormat = PixelFormat.Format8bppGrayScale) Then
                            frame.Compression = Codecs.CompressionType.Jpeg
                        Else
                            If bmp.PixelFormat = PixelFormat.Format1bppIndexed Then
                                frame.Compression = Codecs.CompressionType.CcittFax4
                            Else
                                frame.Compression = Codecs.CompressionType.Lzw
                            End If
                        End If
                    Else
                        frame.Compression = Codecs.CompressionType.Uncompressed
                    End If

                    frame.SetBitmap(bmp)
                    writer.AddFrame(frame)
                Finally
                    bmp.Dispose()
                End Try
            Next
            ' Reached only after every frame was added; after an exception only the Dispose in
            ' Finally runs.
            writer.Close()
        Catch e As Win32Exception
            MessageBox.Show("Unable to save data to file because it is being used by another process.", "Saving file error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch e As MediaCorruptedException
            MessageBox.Show("Unable to save data to file because some frames are damaged.", "Saving file error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch e As IO.IOException
            MessageBox.Show("Not enough memory to save file.", "Saving file error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch e As UnexpectedException
            MessageBox.Show(e.Message, "Saving file error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch e As Exception
            MessageBox.Show("Error has occured during saving following file:" + _
                    Environment.NewLine + _saveFileDialog.FileName + e.ToString(), "Saving file error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            writer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the folder browser at the current path and reloads the list only when the user
    ''' confirms a choice.
    ''' </summary>
    Private Sub _buttonDirectoryOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _buttonDirectoryOpen.Click
        _folderBrowserDialog.SelectedPath = _textBoxDirectory.Text
        If _folderBrowserDialog.ShowDialog() = DialogResult.OK Then
            _textBoxDirectory.Text = _folderBrowserDialog.SelectedPath
            Call UpdateDirectoryInformation()
        End If
    End Sub

    ''' <summary>
    ''' Pressing Enter in the text box applies the typed path.
    ''' </summary>
    Private Sub _textBoxDirectory_key(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _textBoxDirectory.KeyPress
        If Convert.ToChar(Keys.Enter) = e.KeyChar Then
            Call UpdateDirectoryInformation()
        End If
    End Sub

    ''' <summary>
    ''' Focusing the folder list clears the right list's selection, so only one list holds a
    ''' selection at a time and Up, Down and Remove turn off while working on the left.
    ''' </summary>
    Private Sub _thumbnailListViewFiles_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewFiles.GotFocus
        Dim li As IListItem
        For Each li In _thumbnailListViewSelectedFiles.SelectedItems
            li.Selected = False
        Next li

        Call UpdateUpDownButtons()
        Call UpdateAddRemoveButtons()
    End Sub

    Private Sub _thumbnailListViewFiles_SelectedItemsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewFiles.SelectedItemsChanged
        Call UpdateAddRemoveButtons()
    End Sub

    Private Sub _buttonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _buttonAdd.Click
        Call AddItems()
    End Sub

    Private Sub _buttonRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _buttonRemove.Click
        Call RemoveItems()
    End Sub

    ''' <summary>
    ''' Mirror of the folder list's focus handler: the left selection is cleared so Add turns off
    ''' while working on the right.
    ''' </summary>
    Private Sub _thumbnailListViewSelectedFiles_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewSelectedFiles.GotFocus
        Dim li As IListItem
        For Each li In _thumbnailListViewFiles.SelectedItems
            li.Selected = False
        Next li

        Call UpdateUpDownButtons()
        Call UpdateAddRemoveButtons()
    End Sub

    Private Sub _thumbnailListViewSelectedFiles_SelectedItemsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewSelectedFiles.SelectedItemsChanged
        Call UpdateAddRemoveButtons()
        Call UpdateUpDownButtons()
    End Sub

    ''' <summary>
    ''' Entering or leaving either list also refreshes the buttons, since selections can change
    ''' without a focus event.
    ''' </summary>
    Private Sub _thumbnailListViewFiles_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewFiles.Enter
        Call UpdateAddRemoveButtons()
    End Sub

    Private Sub _thumbnailListViewSelectedFiles_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewSelectedFiles.Enter
        Call UpdateAddRemoveButtons()
        Call UpdateUpDownButtons()
    End Sub

    Private Sub _thumbnailListViewFiles_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewFiles.Leave
        Call UpdateAddRemoveButtons()
    End Sub

    Private Sub _thumbnailListViewSelectedFiles_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewSelectedFiles.Leave
        Call UpdateAddRemoveButtons()
        Call UpdateUpDownButtons()
    End Sub

    Private Sub _buttonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _buttonUp.Click
        Call ShiftUpSelectedFile()
    End Sub

    Private Sub _buttonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _buttonDown.Click
        Call ShiftDownSelectedFile()
    End Sub

    ''' <summary>
    ''' The context menu is shared by both lists; SourceControl tells which list opened it, so the
    ''' check marks reflect that list's view.
    ''' </summary>
    Private Sub _contextMenuThumbnailView_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles _contextMenuThumbnailView.Popup
        Dim menu As ContextMenu = CType(sender, ContextMenu)
        Dim listView As ThumbnailListView = CType(menu.SourceControl, ThumbnailListView)
        Call UpdateThumbnailsViewerContextMenu(listView)
    End Sub

    ''' <summary>
    ''' Each view command finds its list through the parent menu's SourceControl, switches the view
    ''' and refreshes the check marks.
    ''' </summary>
    Private Sub _menuItemDetailedInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _menuItemDetailedInfo.Click
        Dim menu As ContextMenu = CType(CType(sender, MenuItem).Parent, ContextMenu)
        Dim listView As ThumbnailListView = CType(menu.SourceControl, ThumbnailListView)
        listView.View = WinControls.View.Detailed
        Call UpdateThumbnailsViewerContextMenu(listView)
    End Sub

    Private Sub _menuItemIcons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _menuItemIcons.Click
        Dim menu As ContextMenu = CType(CType(sender, MenuItem).Parent, ContextMenu)
        Dim listView As ThumbnailListView = CType(menu.SourceControl, ThumbnailListView)
        listView.View = WinControls.View.LargeIcon
        Call UpdateThumbnailsViewerContextMenu(listView)
    End Sub

    Private Sub _menuItemList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _menuItemList.Click
        Dim menu As ContextMenu = CType(CType(sender, MenuItem).Parent, ContextMenu)
        Dim listView As ThumbnailListView = CType(menu.SourceControl, ThumbnailListView)
        listView.View = WinControls.View.List
        Call UpdateThumbnailsViewerContextMenu(listView)
    End Sub

    Private Sub _menuItemThumbnails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _menuItemThumbnails.Click
        Dim menu As ContextMenu = CType(CType(sender, MenuItem).Parent, ContextMenu)
        Dim listView As ThumbnailListView = CType(menu.SourceControl, ThumbnailListView)
        listView.View = WinControls.View.Thumbnail
        Call UpdateThumbnailsViewerContextMenu(listView)
    End Sub

    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Call UpdateControlsArrange()
    End Sub


    ''' <summary>
    ''' Activating an item opens the first selected file in Form2 through its ShowModal with the
    ''' file path.
    ''' </summary>
    Private Sub _thumbnailListViewFiles_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewFiles.ItemActivate
        Dim filePath As String = CType(CType(sender, ThumbnailListView).SelectedItems(0), ThumbnailListItem).Pidl.Path
        Dim viewer As New Form2
        viewer.ShowModal(filePath)
    End Sub

    Private Sub _thumbnailListViewSelectedFiles_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailListViewSelectedFiles.ItemActivate
        Dim filePath As String = CType(CType(sender, ThumbnailListView).SelectedItems(0), ThumbnailListItem).Pidl.Path
        Dim viewer As New Form2
        viewer.ShowModal(filePath)
    End Sub

    Private Sub _buttonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _buttonSave.Click
        Call SaveItems()
    End Sub


    Private Sub _menuItemSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _menuItemSave.Click
        Call SaveItems()
    End Sub

    Private Sub _menuItemExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _menuItemExit.Click
        Me.Close()
    End Sub

    Private Sub _menuItemAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _menuItemAdd.Click
        Call AddItems()
    End Sub

    Private Sub _menuItemRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _menuItemRemove.Click
        Call RemoveItems()
    End Sub

    Private Sub _menuItemUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _menuItemUp.Click
        Call ShiftUpSelectedFile()
    End Sub

    Private Sub _menuItemDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _menuItemDown.Click
        Call ShiftDownSelectedFile()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim dlg As AboutForm = New AboutForm
        dlg.Show()
    End Sub

    ''' <summary>
    ''' The Edit menu items mirror the buttons, so their state is recomputed just before the menu
    ''' opens.
    ''' </summary>
    Private Sub _menuItemEdit_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _menuItemEdit.DropDownOpening
        Call UpdateUpDownButtons()
        Call UpdateAddRemoveButtons()
    End Sub

#Region "Drag-and-drop"
    ' Index of item which will be inserted
    Private _insertItemIndex As Integer = -1

    ' Flag notifies if dragged items have been dropped successfully
    Private _droppedSuccesfully As Boolean

    ''' <summary>
    ''' Starts a move drag from the right list. The payload holds the selected indices plus one
    ''' extra element set to SELECTED_FILES_THUMBNAIL_LIST, so indices {2, 5} become {2, 5, 222};
    ''' New Integer(n) {} has n + 1 slots. DoDragDrop blocks until the drag ends. If DragDrop did
    ''' not set _droppedSuccesfully, the still-selected items are removed, so releasing them outside
    ''' the list deletes them.
    ''' </summary>
    Private Sub _thumbnailListViewSelectedFiles_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles _thumbnailListViewSelectedFiles.ItemDrag
        ' Getting dragged indices contained in the thumbnail list
        Dim selIndicesIn As Integer() = _thumbnailListViewSelectedFiles.SelectedIndices

        ' We will add object which identifies the type of drag-and-drop
        Dim selIndices As Integer() = New Integer(selIndicesIn.Length) {}
        selIndices(selIndices.Length - 1) = SELECTED_FILES_THUMBNAIL_LIST

        Dim i As Integer
        For i = 0 To selIndicesIn.Length - 1
            selIndices(i) = selIndicesIn(i)
        Next

        ' Reset before the blocking call, so only a drop handled during this drag counts.
        _droppedSuccesfully = False

        ' We support only move operation
        _thumbnailListViewSelectedFiles.DoDragDrop(selIndices, DragDropEffects.Move)

        ' Reset the insert mark
        _thumbnailListViewSelectedFiles.SetInsertMark(-1, False)
        _insertItemIndex = -1

        ' If dragged items have not been dropped into the list, remove them
        If Not _droppedSuccesfully Then
            _thumbnailListViewSelectedFiles.Items.Remove(_thumbnailListViewSelectedFiles.SelectedItems)
        End If

    End Sub

    ''' <summary>
    ''' Same payload scheme for the folder list, tagged with FILES_THUMBNAIL_LIST and offered as a
    ''' copy, so the folder list itself is never changed. The insert mark on the right list is
    ''' cleared afterwards in case the drag ended outside it.
    ''' </summary>
    Private Sub _thumbnailListViewFiles_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles _thumbnailListViewFiles.ItemDrag
        ' Getting dragged indices contained in the thumbnail list
        Dim selIndicesIn As Integer() = _thumbnailListViewFiles.SelectedIndices

        ' We will add object which identifies the type of drag-and-drop
        Dim selIndices As Integer() = New Integer(selIndicesIn.Length) {}
        selIndices(selIndices.Length - 1) = FILES_THUMBNAIL_LIST

        Dim i As Integer
        For i = 0 To selIndicesIn.Length - 1
            selIndices(i) = selIndicesIn(i)
        Next

        ' We support only copy operation
        _thumbnailListViewFiles.DoDragDrop(selIndices, DragDropEffects.Copy)

        ' Reset the insert mark
        _thumbnailListViewSelectedFiles.SetInsertMark(-1, False)
        _insertItemIndex = -1
    End Sub

    ''' <summary>
    ''' Reads the tagged index array, looks up the indices in the list named by the tag and clones
    ''' each item. The clones are inserted at the mark when it points inside the list, or appended
    ''' otherwise. For a move within the right list the original items are removed afterwards,
    ''' leaving the clones in their new place. Finally the mark is cleared and _droppedSuccesfully
    ''' is set for ItemDrag.
    ''' </summary>
    Private Sub _thumbnailListViewSelectedFiles_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles _thumbnailListViewSelectedFiles.DragDrop
        If Not e.Effect = DragDropEffects.Copy And Not e.Effect = DragDropEffects.Move Then
            ' Reset the insert mark
            _insertItemIndex = -1
            _thumbnailListViewSelectedFiles.SetInsertMark(-1, False)
            Exit Sub
        End If

        ' We transfer only array of indeces of selected items so that we need to get
        ' the selected items itself according to these indicies
        Dim tInt As Integer() = New Integer(1) {}
        Dim sourceIndices As Integer() = CType(e.Data.GetData(tInt.GetType()), Integer())

        Dim sourceThumbnailListType As Integer

        ' Get the type of source thumbnail list
        sourceThumbnailListType = sourceIndices(sourceIndices.Length - 1)

        ' The last element is the tag, so the item arrays have one entry fewer: payload {2, 5,
        ' 222} gives bounds 0 to 1, two items.
        Dim items As IListItem() = New IListItem(sourceIndices.Length - 2) {}
        Dim sourceItems As IListItem() = New IListItem(sourceIndices.Length - 2) {}

        Dim i As Integer
        For i = 0 To sourceIndices.Length - 2
            If sourceThumbnailListType = FILES_THUMBNAIL_LIST Then
                sourceItems(i) = _thumbnailListViewFiles.Items(sourceIndices(i))
            ElseIf sourceThumbnailListType = SELECTED_FILES_THUMBNAIL_LIST Then
                sourceItems(i) = _thumbnailListViewSelectedFiles.Items(sourceIndices(i))
            Else
                Throw New ApplicationException("Internal error in sample application.")
            End If

            Dim VarCopy As System.ICloneable = CType(sourceItems(i), System.ICloneable)
            items(i) = CType(VarCopy.Clone(), IListItem)
        Next

        ' -1 means no mark was set and Count means after the last item; both fall through to Add,
        ' which appends. Moves within the right list pass their source indices so
        ' InsertDraggedItems can allow for them, while copies from the folder list pass an empty
        ' array.
        If Not _insertItemIndex = -1 And Not (_insertItemIndex = _thumbnailListViewSelectedFiles.Items.Count) Then
            If sourceThumbnailListType = SELECTED_FILES_THUMBNAIL_LIST Then
                InsertDraggedItems(items, _insertItemIndex, sourceIndices)
            Else
                InsertDraggedItems(items, _insertItemIndex, New Integer(-1) {})
            End If
        Else
            _thumbnailListViewSelectedFiles.Items.Add(items)
        End If

        If sourceThumbnailListType = SELECTED_FILES_THUMBNAIL_LIST Then
            ' Removal comes after insertion and works on the original item objects, so the clones
            ' just inserted stay.
            _thumbnailListViewSelectedFiles.Items.Remove(sourceItems)
        End If

        ' Reset the insert mark
        _thumbnailListViewSelectedFiles.SetInsertMark(-1, False)
        _insertItemIndex = -1

        _droppedSuccesfully = True

        Call UpdateUpDownButtons()

    End Sub

    ''' <summary>
    ''' Inserts items at insertIndex and gives each a position read from the current layout. ind is
    ''' insertIndex reduced by each source index below it. For example, insertIndex 4 with
    ''' sourceIndices {1, 2, 222} gives ind 2, because 1 and 2 are below 4 and the tag 222 is not.
    ''' The positions of items ind onward are read before the insert and then applied to the new
    ''' items at insertIndex onward.
    ''' </summary>
    Private Sub InsertDraggedItems(ByVal items As IListItem(), ByVal insertIndex As Integer, ByVal sourceIndices As Integer())

        ' We should not regard the items which came from
        ' the same list
        Dim ind As Integer = insertIndex

        Dim k As Integer
        For k = 0 To sourceIndices.Length - 1
            If sourceIndices(k) < insertIndex Then
                ind -= 1
            End If
        Next

        Dim itemBoundsArr As Point() = New Point(items.Length) {}

        Dim i As Integer
        For i = 0 To items.Length - 1
            Dim bounds As Point = Point.Empty

            _thumbnailListViewSelectedFiles.GetItemPosition(ind + i, bounds)
            itemBoundsArr(i) = bounds
        Next

        ' Insert new items after appropriate item
        _thumbnailListViewSelectedFiles.Items.Insert(insertIndex, items)

        For i = 0 To items.Length - 1
            _thumbnailListViewSelectedFiles.SetItemPosition(insertIndex + i, itemBoundsArr(i))

        Next
    End Sub

    ''' <summary>
    ''' Accepts only payloads carrying an Integer() array: copy when the tag names the folder list,
    ''' move when it names the right list, and none otherwise, including drags from other programs
    ''' without such an array. DragOver and DragDrop test this effect before acting.
    ''' </summary>
    Private Sub _thumbnailListViewSelectedFiles_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles _thumbnailListViewSelectedFiles.DragEnter
        ' We enable only copy and move operations
        e.Effect = DragDropEffects.None

        ' Check the data object
        Dim data As Object

        ' We transfer only array of indeces of selected items so that we need to get
        ' the selected items itself according to these indicies
        Dim tInt As Integer() = New Integer(1) {}
        data = e.Data.GetData(tInt.GetType())

        If IsNothing(data) Then Exit Sub

        Dim sourceIndices As Integer() = CType(data, Integer())

        If sourceIndices(sourceIndices.Length - 1) = FILES_THUMBNAIL_LIST Then
            e.Effect = DragDropEffects.Copy
        ElseIf sourceIndices(sourceIndices.Length - 1) = SELECTED_FILES_THUMBNAIL_LIST Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests the cursor, converted from screen to client coordinates, to place the insert mark,
    ''' and turns it into an insertion index for DragDrop. A mark after item 3 gives 4, and a mark
    ''' before item 3 gives 3.
    ''' </summary>
    Private Sub _thumbnailListViewSelectedFiles_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles _thumbnailListViewSelectedFiles.DragOver
        If Not e.Effect = DragDropEffects.Copy And Not e.Effect = DragDropEffects.Move Then Exit Sub

        Dim clientPoint As Point = _thumbnailListViewSelectedFiles.PointToClient(New Point(e.X, e.Y))
        Dim index As Integer = 0
        Dim after As Boolean = False

        _thumbnailListViewSelectedFiles.InsertMarkHitTest(clientPoint, index, after)
        _thumbnailListViewSelectedFiles.SetInsertMark(index, after)
        _insertItemIndex = index
        If after Then
            _insertItemIndex += 1
        End If
    End Sub

#End Region
End Class
