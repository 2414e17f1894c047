' Loads a JPEG into the viewer and lets the user mosaic rectangles that are snapped to the JPEG's
' sample blocks. It saves the result by patching only those blocks into the original JPEG data
' with LosslessJpegTransform, so the rest of the image is never re-encoded. OpenFile keeps an
' in-memory copy of the file's JPEG data in _jpegFile. Transform pixelates the aligned selection
' in the displayed bitmap. bitmap_Changed records each change's rectangle in _mosaics, in step
' with the viewer's undo history. SaveFile replays the first _actionsBitmap recorded rectangles:
' it crops each from the current bitmap and chains one WritePatched pass per rectangle through a
' sequence of memory streams, then writes the final stream to disk and reopens that file.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.WinControls
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Threading
Imports Dalrivex.GraphicsMill.Codecs
Imports System.IO

Partial Public Class Form1

    'Modified area for mosaic
    Private _movePreviousSelection As Rectangle
    ''' <summary>
    ''' Selection when the current move started, already block-aligned; each move is measured from
    ''' this, not from the last snapped position.
    ''' </summary>
    Private _moveFirstSelection As Rectangle
    ''' <summary>
    ''' Raw drag distance since _moveFirstSelection, summed over all changing events, before any
    ''' snapping.
    ''' </summary>
    Private _moveXOffset As Integer
    Private _moveYOffset As Integer
    ''' <summary>
    ''' True when the latest rubberband change kept the rectangle's size, which is taken to mean the
    ''' selection is being moved rather than drawn.
    ''' </summary>
    Private _moveSelection As Boolean

    ' Mosaic variables
    Private _mosaicWidth As Integer = 10
    ''' <summary>
    ''' Mosaic cell size passed to the Mosaic transform; the Properties dialog can change it.
    ''' </summary>
    Private _mosaicHeight As Integer = 10

    ' Undo/redo variables
    Private _mosaics As New ArrayList()
    ''' <summary>
    ''' Runs in parallel with _mosaics. Entry i holds the change kind and _mosaics(i) holds the
    ''' rectangle of the i-th recorded change. Entries past _actionsBitmap are undone steps that a
    ''' redo may bring back.
    ''' </summary>
    Private _eventsBitmap As New ArrayList()
    ''' <summary>
    ''' In-memory copy of the opened file's JPEG data, which _jpegFile reads from after OpenFile.
    ''' </summary>
    Private _dataStream As MemoryStream
    ''' <summary>
    ''' Count of recorded changes currently applied. Undo decrements it and redo increments it, so
    ''' SaveFile patches only the first _actionsBitmap rectangles.
    ''' </summary>
    Private _actionsBitmap As Integer = 0

    ' Losless Jpeg
    Private _jpegFile As New LosslessJpegTransform()
    ''' <summary>
    ''' Re-entrancy guard: while the error box is shown and the combo text is reset, the combo's own
    ''' events would otherwise parse again and raise another error.
    ''' </summary>
    Private _isExceptionOccured As Boolean = False

    ' Variables for zoom combo box text parsing
    Private _isTextChanged As Boolean = False

    ' Area for mosaic
    Private _rect As New Rectangle()

    ''' <summary>
    ''' Checks the license, builds the designer controls, then fills the zoom list and subscribes to
    ''' bitmap and rubberband events.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        ' An expired key ends the process with exit code 1 before any window is created.
        If BitmapLicenseInformation.LicenseKeyIsExpired Then
            MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product.", "GraphicsMill", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            System.Environment.Exit(1)
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' initializes components
        InitializeForm()

        ' Every rubberband change goes through block snapping, so the selection is always aligned
        ' before Transform or SaveFile uses it.
        AddHandler _rectangleRubberband.RectangleChanging, AddressOf rubberband_Changing

    End Sub

    ''' <summary>
    ''' Enables bitmap history and hooks its events. The handlers attach to the Bitmap object
    ''' present now, so CloseBitmap must hook them again on any replacement bitmap.
    ''' </summary>
    Private Sub InitializeForm()

        _bitmapViewer.Bitmap.UndoRedoEnabled = True
        ' The viewer keeps at most 5 undo steps.
        _bitmapViewer.Bitmap.MaxUndoStepCount = 5

        ' Fill zoom combo box with items 
        With _zoomToolStripComboBox.Items
            .AddRange(New Object() {"Best Fit", "Fit to Width", "Fit to Height", "10%", _
            "25%", "50%", "75%", "100%", "150%", "200%", "400%", "600%", "800%", _
            "1000%"})
        End With
        ' Index 7 is "100%". Setting it raises SelectedIndexChanged, which parses it and sets the
        ' zoom to 1.
        _zoomToolStripComboBox.SelectedIndex = 7

        ' Disable combo box
        _zoomToolStripComboBox.Enabled = False

        ' Subscribe to events
        AddHandler _bitmapViewer.Bitmap.Changed, AddressOf bitmap_Changed
        ' Redo and undo only move the _actionsBitmap pointer; the rectangle lists are left as they
        ' are.
        AddHandler _bitmapViewer.Bitmap.Redone, AddressOf bitmap_Redo
        AddHandler _bitmapViewer.Bitmap.Undone, AddressOf bitmap_Undo

    End Sub

#Region "Component events. Toolbar. Main Menu"

    ''' <summary>
    ''' A cancelled dialog leaves the current image untouched.
    ''' </summary>
    Private Sub _openToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _openToolStripButton.Click
        If _openFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            OpenFile(_openFileDialog.FileName)
        End If
    End Sub

    Private Sub _saveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _saveToolStripButton.Click
        If _saveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            SaveFile(_saveFileDialog.FileName)
        End If
    End Sub

    Private Sub _undoToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _undoToolStripButton.Click
        ' Typed zoom text is only applied on Enter, list selection or focus loss, so it is
        ' committed here before acting.
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
        Undo()
    End Sub

    Private Sub _redoToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _redoToolStripButton.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
        Redo()
    End Sub

    Private Sub _zoomInToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _zoomInToolStripButton.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
        ' Clicking a checked tool button turns it off; clicking an unchecked one first clears
        ' every other tool.
        If Not _zoomInToolStripButton.Checked Then
            ' If we click on zoom in button which was not pressed
            UnpushToolBarButtons()
            ' Fixed zoom mode, so the navigator's zoom steps are not replaced by a fit mode.
            _bitmapViewer.ZoomMode = ZoomMode.None
            _bitmapViewer.Navigator = _zoomInNavigator
            _zoomInToolStripButton.Checked = True
        Else
            UnpushToolBarButtons()
        End If
    End Sub

    Private Sub _zoomOutToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _zoomOutToolStripButton.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
        If Not _zoomOutToolStripButton.Checked Then
            ' If we click on zoom out button which was not pressed
            UnpushToolBarButtons()
            _bitmapViewer.ZoomMode = ZoomMode.None
            _bitmapViewer.Navigator = _zoomOutNavigator
            _zoomOutToolStripButton.Checked = True
        Else
            UnpushToolBarButtons()
        End If
    End Sub

    Private Sub _rectToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _rectToolStripButton.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
        ' Mosaic commands are enabled only while the rectangle tool is active;
        ' UnpushToolBarButtons disables them again.
        If Not _rectToolStripButton.Checked Then
            UnpushToolBarButtons()
            _bitmapViewer.Rubberband = _rectangleRubberband
            _mosaicMenuItem.Enabled = True
            _mosaicToolStripButton.Enabled = True
            _rectToolStripButton.Checked = True
        Else
            UnpushToolBarButtons()
        End If
    End Sub

    Private Sub _panToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _panToolStripButton.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
        If Not _panToolStripButton.Checked Then
            UnpushToolBarButtons()
            _bitmapViewer.Navigator = _panNavigator
            _panToolStripButton.Checked = True
        Else
            UnpushToolBarButtons()
        End If
    End Sub

    Private Sub _mosaicToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _mosaicToolStripButton.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
        Transform()
    End Sub

    Private Sub _aboutAboutMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _aboutAboutMenuItem.Click
        Dim dlg As New AboutForm
        dlg.ShowDialog()
    End Sub

    Private Sub _mosaicMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _mosaicMenuItem.Click
        Transform()
    End Sub

    ''' <summary>
    ''' The dialog starts from the current cell size, and its values are copied back only when it
    ''' closes with OK.
    ''' </summary>
    Private Sub _propertiesMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _propertiesMenuItem.Click
        Dim dlg As New Properties()
        dlg.mosaicH = _mosaicHeight
        dlg.mosaicW = _mosaicWidth
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _mosaicHeight = dlg.mosaicH
            _mosaicWidth = dlg.mosaicW
        End If
    End Sub

    Private Sub _undoMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _undoMenuItem.Click
        Undo()
    End Sub

    Private Sub _redoMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _redoMenuItem.Click
        Redo()
    End Sub

    Private Sub _exitMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _exitMenuItem.Click
        ' Close form
        Me.Close()
    End Sub

    Private Sub _openFileMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _openFileMenuItem.Click
        If _openFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            OpenFile(_openFileDialog.FileName)
        End If
    End Sub

    Private Sub _saveFileMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _saveFileMenuItem.Click
        If _saveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            SaveFile(_saveFileDialog.FileName)
        End If
    End Sub

    Private Sub _fileMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _fileMenuItem.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
    End Sub

    Private Sub _editMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _editMenuItem.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
    End Sub

    Private Sub _optionsMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optionsMenuItem.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
    End Sub

    Private Sub _aboutMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _aboutMenuItem.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
    End Sub

    Private Sub _transformMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _transformMenuItem.Click
        comboBoxZoom_LostFocus(_zoomToolStripComboBox, System.EventArgs.Empty)
    End Sub

#End Region

#Region "Form events. Undo/redo operations"

    ' Undo/redo operations
    Private Sub bitmap_Redo(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Called after the bitmap's Redone event: one more recorded change counts as applied
        ' again.
        _actionsBitmap += 1
    End Sub

    Private Sub bitmap_Undo(ByVal sender As Object, ByVal e As System.EventArgs)
        _actionsBitmap -= 1
    End Sub

    ''' <summary>
    ''' Keeps the rectangle record in step with the bitmap history and refreshes the command states
    ''' after every change, including undo and redo.
    ''' </summary>
    Private Sub bitmap_Changed(ByVal sender As Object, ByVal e As BitmapChangedEventArgs)
        'Checks the change parameter
        If Not (e.Change.Equals(Dalrivex.GraphicsMill.BitmapChange.Redo) Or e.Change.Equals(Dalrivex.GraphicsMill.BitmapChange.Undo)) Then
            ' A new step after undos discards the undone tail. Example: 3 recorded mosaics, two
            ' undos leave _actionsBitmap 1; a new mosaic removes entries 2 and 1, appends at index
            ' 1, and the count becomes 2.
            While _eventsBitmap.Count > _actionsBitmap
                _eventsBitmap.RemoveAt(_eventsBitmap.Count - 1)
                _mosaics.RemoveAt(_eventsBitmap.Count)
            End While
            _eventsBitmap.Insert(_eventsBitmap.Count, e.Change)
            ' Records whatever _rect holds at this moment, which is the rectangle last set by
            ' Transform.
            _mosaics.Insert(_eventsBitmap.Count - 1, _rect)
            _actionsBitmap += 1
        End If
        _undoMenuItem.Enabled = _bitmapViewer.Bitmap.CanUndo
        _undoToolStripButton.Enabled = _undoMenuItem.Enabled
        _redoMenuItem.Enabled = _bitmapViewer.Bitmap.CanRedo
        _redoToolStripButton.Enabled = _redoMenuItem.Enabled
        ' Commands need a loaded image; an empty bitmap disables them.
        SetMenuAndToolbar(Not _bitmapViewer.Bitmap.IsEmpty)
    End Sub

#End Region

#Region "Form events. Zoom"

    ''' <summary>
    ''' Turns the combo text into a viewer zoom. It throws FormatException for unparsable or
    ''' out-of-range values, which the three event handlers catch.
    ''' </summary>
    Private Sub ParseComboBoxZoomText()
        ' Reset first, so a LostFocus after this parse does not parse the same text again.
        _isTextChanged = False
        If _zoomToolStripComboBox.Text = "Best Fit" OrElse _zoomToolStripComboBox.Text = "Fit to Width" OrElse _zoomToolStripComboBox.Text = "Fit to Height" Then
            If _zoomToolStripComboBox.Text = "Best Fit" Then
                _bitmapViewer.ZoomMode = ZoomMode.BestFit
            ElseIf _zoomToolStripComboBox.Text = "Fit to Width" Then
                _bitmapViewer.ZoomMode = ZoomMode.FitToWidth
            ElseIf _zoomToolStripComboBox.Text = "Fit to Height" Then
                _bitmapViewer.ZoomMode = ZoomMode.FitToHeight
            End If
            Exit Sub
        End If

        Dim comboBoxZoomTextDirty As String = _zoomToolStripComboBox.Text.Trim()

        ' Blank text is ignored and leaves the zoom as it is.
        If comboBoxZoomTextDirty.Length = 0 Then
            Exit Sub
        End If

        ' Create special text format provider to parse percent sign adding
        ' to text between parsing of value.
        Dim provider As New NumberFormatInfo
        Dim zoom As Single
        ' "150%" has its sign removed and parses to 150, giving a zoom of 1.5. Text without a sign
        ' is also read as a percentage, so "75" gives 0.75.
        If CStr(comboBoxZoomTextDirty.Chars(comboBoxZoomTextDirty.Length - 1)) = "%" Then
            ' If percent sign present then parse value using special provider
            zoom = CSng(System.Single.Parse(comboBoxZoomTextDirty.Substring(0, comboBoxZoomTextDirty.Length - 1), provider) / 100)
        Else
            ' Else parse value using invariant culture
            zoom = CSng(System.Single.Parse(comboBoxZoomTextDirty, provider) / 100)
        End If

        ' Out-of-range values are thrown as FormatException so they get the same message and text
        ' reset as unparsable ones.
        If (zoom < _bitmapViewer.MinZoom OrElse zoom > _bitmapViewer.MaxZoom) Then
            Throw New FormatException("")
        End If

        _bitmapViewer.ZoomMode = ZoomMode.None
        _bitmapViewer.Zoom = zoom
    End Sub

    ''' <summary>
    ''' Enter applies the typed zoom. The flag stops a second parse while the error box for a failed
    ''' one is showing.
    ''' </summary>
    Private Sub comboBoxZoom_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _zoomToolStripComboBox.KeyPress, _zoomToolStripComboBox.KeyPress
        If Not _isExceptionOccured Then
            If e.KeyChar = Convert.ToChar(Keys.Enter) Then
                Try
                    ' Parse combo box zoom text and set viewer zoom 
                    ParseComboBoxZoomText()
                    _isExceptionOccured = False
                Catch ex As FormatException
                    _isExceptionOccured = True
                    comboBoxZoom_TurnTextRight()
                    _isExceptionOccured = False
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the combo applies the text only if it was edited since the last parse.
    ''' </summary>
    Private Sub comboBoxZoom_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _zoomToolStripComboBox.LostFocus, _zoomToolStripComboBox.LostFocus
        If Not _isExceptionOccured Then
            If _isTextChanged = True Then
                Try
                    ' Parse combo box zoom text and set viewer zoom 
                    ParseComboBoxZoomText()
                    _isExceptionOccured = False
                Catch ex As FormatException
                    _isExceptionOccured = True
                    comboBoxZoom_TurnTextRight()
                    _isExceptionOccured = False
                End Try
            End If
        End If
    End Sub

    Private Sub comboBoxZoom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _zoomToolStripComboBox.SelectedIndexChanged, _zoomToolStripComboBox.SelectedIndexChanged
        If Not _isExceptionOccured Then
            Try
                ' Parse combo box zoom text and set viewer zoom 
                ParseComboBoxZoomText()
                _isExceptionOccured = False
            Catch ex As FormatException
                _isExceptionOccured = True
                comboBoxZoom_TurnTextRight()
                _isExceptionOccured = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the error, then puts back text that matches the viewer's actual state. Example: in
    ''' None mode at zoom 0.5, the text becomes "50%".
    ''' </summary>
    Private Sub comboBoxZoom_TurnTextRight()
        MessageBox.Show(Me, "Zoom value must be an integer number from 10 to 1600.", "Incorrect zoom value", MessageBoxButtons.OK, MessageBoxIcon.Error)
        If _bitmapViewer.ZoomMode = ZoomMode.BestFit Then
            _zoomToolStripComboBox.Text = "Best Fit"
        ElseIf _bitmapViewer.ZoomMode = ZoomMode.FitToWidth Then
            _zoomToolStripComboBox.Text = "Fit to Width"
        ElseIf _bitmapViewer.ZoomMode = ZoomMode.FitToHeight Then
            _zoomToolStripComboBox.Text = "Fit to Height"
        Else
            Dim zoomString As String = Convert.ToString(Math.Round(_bitmapViewer.Zoom * 100), New System.Globalization.NumberFormatInfo()) + "%"
            _zoomToolStripComboBox.Text = zoomString
        End If

        ' Focus goes back to the combo so the user can correct the value.
        _zoomToolStripComboBox.Focus()
    End Sub

    Private Sub comboBoxZoom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _zoomToolStripComboBox.TextChanged, _zoomToolStripComboBox.TextChanged
        ' Text in combo box zoom was changed
        _isTextChanged = True
    End Sub

    ''' <summary>
    ''' In fit modes the combo keeps its mode label instead of a percentage.
    ''' </summary>
    Private Sub _bitmapViewer_Zoomed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _bitmapViewer.Zoomed
        If _bitmapViewer.ZoomMode <> ZoomMode.None Then
            Return
        End If

        ' The text is not overwritten while the user may be typing in the combo.
        If Not _zoomToolStripComboBox.Focused Then
            Dim zoomString As String = Convert.ToString(Math.Round(_bitmapViewer.Zoom * 100), New System.Globalization.NumberFormatInfo()) + "%"
            _zoomToolStripComboBox.Text = zoomString
        End If
    End Sub

    ' Mouse scroll up/down operation
    Private Sub _bitmapViewer_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _bitmapViewer.MouseWheel
        ' A wheel zoom leaves fit mode so the viewer keeps the zoom the wheel set.
        If _bitmapViewer.ZoomMode <> ZoomMode.None Then
            _bitmapViewer.ZoomMode = ZoomMode.None
        End If
    End Sub

#End Region

#Region "Form problems"

    ''' <summary>
    ''' Clears every tool, including the rubberband, so only the tool about to be set is active.
    ''' </summary>
    Private Sub UnpushToolBarButtons()
        ' Unpress all toolbar buttons
        _zoomInToolStripButton.Checked = False
        _zoomOutToolStripButton.Checked = False
        _rectToolStripButton.Checked = False
        _panToolStripButton.Checked = False

        _mosaicMenuItem.Enabled = False
        _mosaicToolStripButton.Enabled = False

        _bitmapViewer.Rubberband = Nothing
        _bitmapViewer.Navigator = Nothing
    End Sub

    ''' <summary>
    ''' Undo, redo and mosaic commands are not touched here; the history handlers and tool buttons
    ''' control those.
    ''' </summary>
    Private Sub SetMenuAndToolbar(ByVal value As Boolean)
        ' Set enable/disable property of menu and toolbar items
        _zoomToolStripComboBox.Enabled = value
        _saveToolStripButton.Enabled = value
        _zoomInToolStripButton.Enabled = value
        _zoomOutToolStripButton.Enabled = value
        _rectToolStripButton.Enabled = value
        _panToolStripButton.Enabled = value
        _saveFileMenuItem.Enabled = value
    End Sub

    ''' <summary>
    ''' Empties the bitmap history and the parallel rectangle record together, so index i in both
    ''' keeps referring to the same step.
    ''' </summary>
    Public Sub ClearHistory()
        ' Clear history
        _bitmapViewer.Bitmap.ClearHistory()
        _mosaics.Clear()
        _eventsBitmap.Clear()
        _actionsBitmap = 0
        _undoMenuItem.Enabled = _bitmapViewer.Bitmap.CanUndo
        _undoToolStripButton.Enabled = _undoMenuItem.Enabled
        _redoMenuItem.Enabled = _bitmapViewer.Bitmap.CanRedo
        _redoToolStripButton.Enabled = _redoMenuItem.Enabled
    End Sub
    ''' <summary>
    ''' Grows a rectangle to the JPEG blocks it touches, then clips it to the image. If blocks were
    ''' 8 pixels, X 10 width 5 would become X 8 width 8. An aligned X 96 width 8 on a 100-pixel-wide
    ''' image is clipped to width 4. Empty rectangles come back unchanged.
    ''' </summary>
    Public Function ToJpegSampleSize(ByVal rect As Rectangle) As Rectangle
        If rect.Width > 0 And rect.Height > 0 Then
            ' Align rectangle to sample size
            rect = _jpegFile.AlignToSampleSize(rect, JpegAlignToSampleSizeMode.AlignByMaximum)

            ' Create rectangle which represents bitmap image
            Dim bitmapRect As New Rectangle(0, 0, _bitmapViewer.Bitmap.Width, _bitmapViewer.Bitmap.Height)

            ' Intersect with the image dimensions if necessary
            rect.Intersect(bitmapRect)
        End If

        ' Return rectangle
        Return rect
    End Function
    ''' <summary>
    ''' Snaps the selection to the JPEG blocks while it is drawn or moved. A drawn selection grows
    ''' to the blocks it touches. The rubberband moves its rectangle by the distance dragged since
    ''' the last change, so a change that keeps the size is a move: the selection keeps its size and
    ''' goes to the block under the place where the move began plus the whole distance dragged, so
    ''' that drags shorter than a block add up.
    ''' </summary>
    Private Sub rubberband_Changing(ByVal sender As Object, ByVal e As RectangleEventArgs)
        ' A zero previous width means nothing was drawn yet, so the first event is always treated
        ' as drawing.
        _moveSelection = _movePreviousSelection.Width > 0 AndAlso e.Rectangle.Size = _movePreviousSelection.Size
        If _moveSelection Then
            ' Drag distances are summed unsnapped. With 3-pixel drags from X 16 the offset goes 3,
            ' 6, 9, so the corner reaches X 25 and the selection jumps to the block holding 25
            ' even though each drag was smaller than a block.
            _moveXOffset += e.Rectangle.X - _movePreviousSelection.X
            _moveYOffset += e.Rectangle.Y - _movePreviousSelection.Y
            ' The block under the moved top left corner, kept inside the image
            Dim corner As New Rectangle(Math.Min(Math.Max(_moveFirstSelection.X + _moveXOffset, 0), _bitmapViewer.Bitmap.Width - 1), _
                Math.Min(Math.Max(_moveFirstSelection.Y + _moveYOffset, 0), _bitmapViewer.Bitmap.Height - 1), 1, 1)
            ' The 1x1 corner snaps to its own block, and the selection keeps its starting size at
            ' that block's position.
            e.Rectangle = New Rectangle(ToJpegSampleSize(corner).Location, _moveFirstSelection.Size)
        Else
            ' Drawing starts a new move origin, grown to whole blocks.
            _moveFirstSelection = ToJpegSampleSize(e.Rectangle)
            _moveXOffset = 0
            _moveYOffset = 0
            e.Rectangle = _moveFirstSelection
        End If
        ' The next event's rectangle is the rubberband's shift from this snapped one, so that one
        ' is stored, not the raw rectangle.
        _movePreviousSelection = e.Rectangle
    End Sub
    ''' <summary>
    ''' Builds the saved JPEG from the in-memory original plus the applied mosaic blocks, writes it,
    ''' and reopens it so it becomes the new unedited baseline.
    ''' </summary>
    Public Sub SaveFile(ByVal fileName As String)
        Dim dataStreamTemp As New System.IO.MemoryStream
        Try
            ' Copy information from jpeg file to the memory stream
            _jpegFile.Write(dataStreamTemp)

            ' Creates Crop transform
            Dim cropTransform As New Transforms.Crop()

            ' Only applied steps are replayed; undone rectangles beyond _actionsBitmap are left
            ' out.
            For i As Integer = 0 To _actionsBitmap - 1
                Dim rect As Rectangle = CType(_mosaics(i), Rectangle)

                If rect.Width > 0 And rect.Height > 0 Then
                    ' Crop 
                    Dim cropped As New Dalrivex.GraphicsMill.Bitmap()

                    cropTransform.Rectangle = rect

                    ' The crop comes from the current bitmap, so a block covered by several
                    ' mosaics already shows their combined final pixels.
                    cropTransform.ApplyTransform(_bitmapViewer.Bitmap, cropped)

                    Dim tempStream As New MemoryStream

                    ' Each pass reads the previous pass's output stream and writes a new one with
                    ' this rectangle's blocks replaced.
                    Dim jpegFile As New LosslessJpegTransform(dataStreamTemp)
                    Try
                        jpegFile.WritePatched(tempStream, rect.Location, cropped)
                    Finally
                        jpegFile.Dispose()
                        cropped.Dispose()
                        ' Closes the previous pass's stream; the next line replaces it with the
                        ' new output.
                        dataStreamTemp.Close()
                    End Try

                    ' Set memory stream
                    dataStreamTemp = tempStream

                End If
            Next

            ' Copy information about losslessjpeg from memory stream to the file
            Dim resultJpegFile As New LosslessJpegTransform(dataStreamTemp)
            Try
                resultJpegFile.Write(fileName)
            Finally
                resultJpegFile.Close()
            End Try

            ' Close jpegFile
            _jpegFile.Close()

            ' Open JPEG file
            OpenFile(fileName)

        Catch e As Dalrivex.GraphicsMill.Win32Exception
            ' Graphics Mill errors end the save and leave the current image and history as they
            ' were; other exception types are not caught here.
            MessageBox.Show(e.Message, "Save operation has been failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Catch e As Dalrivex.GraphicsMill.Exception
            MessageBox.Show(String.Concat("Error has occurred during saving following file:", Environment.NewLine, _saveFileDialog.FileName, Environment.NewLine, e.ToString), "Save operation has been failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps in an empty bitmap and disposes the old one. History settings and event handlers are
    ''' set again because they belonged to the old bitmap object.
    ''' </summary>
    Public Sub CloseBitmap()
        Dim bitmap As Dalrivex.GraphicsMill.Bitmap = _bitmapViewer.Bitmap

        ' Destroy bitmap
        _bitmapViewer.Bitmap = New Dalrivex.GraphicsMill.Bitmap()
        ' The new bitmap keeps the history and the handlers that the old one had
        _bitmapViewer.Bitmap.UndoRedoEnabled = True
        _bitmapViewer.Bitmap.MaxUndoStepCount = 5
        AddHandler _bitmapViewer.Bitmap.Changed, AddressOf bitmap_Changed
        AddHandler _bitmapViewer.Bitmap.Redone, AddressOf bitmap_Redo
        AddHandler _bitmapViewer.Bitmap.Undone, AddressOf bitmap_Undo

        ' The old bitmap is disposed only after the viewer holds the new one.
        If Not IsNothing(bitmap) Then
            bitmap.Dispose()
        End If

        ' Clear history
        ClearHistory()

        ' Disable commands
        SetMenuAndToolbar(False)
    End Sub
    ''' <summary>
    ''' Loads the image for display and keeps a memory copy of its JPEG data for lossless saving;
    ''' any failure leaves an empty viewer.
    ''' </summary>
    Public Sub OpenFile(ByVal fileName As String)
        Try
            ' Drops the data of any previously opened file.
            If Not IsNothing(_dataStream) Then
                _dataStream.Close()
            End If
            If _jpegFile.Opened Then
                _jpegFile.Close()
            End If
            ' Load original sample
            _bitmapViewer.Bitmap.Load(fileName)

            ' Create stream
            _dataStream = New System.IO.MemoryStream

            ' Create jpeg file
            _jpegFile.Open(fileName)
            ' _jpegFile is copied into _dataStream and then reopened on it, so it reads the
            ' in-memory copy rather than the file.
            _jpegFile.Write(_dataStream)
            _jpegFile.Close()
            _jpegFile.Open(_dataStream)

            ' Clear history
            ClearHistory()
            ' Initializes all menu and toolbar items
            SetMenuAndToolbar(True)

            ' Starts with no tool selected, which also disables the mosaic commands until a
            ' rectangle tool is chosen.
            UnpushToolBarButtons()

        Catch exp As MediaUnsupportedException
            ' Specific media errors come first; any other exception also closes the bitmap and
            ' reports its message.
            CloseBitmap()
            MessageBox.Show("Unable to open file. Format in not supported.", "Opening file error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Catch exp As MediaCorruptedException
            CloseBitmap()
            MessageBox.Show("Unable to open file. The media file is damaged.", "Opening file error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Catch exp As System.Exception
            CloseBitmap()
            MessageBox.Show(String.Format("Cannot load specified file. ({0})", exp.Message), "Opening file error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Public Sub Undo()
        ' Undo
        _bitmapViewer.Bitmap.Undo()
    End Sub
    Public Sub Redo()
        ' Redo
        _bitmapViewer.Bitmap.Redo()
    End Sub

    ''' <summary>
    ''' Pixelates the block-aligned selection in the displayed bitmap. The aligned rectangle is kept
    ''' in _rect, where bitmap_Changed reads it for the rectangle record.
    ''' </summary>
    Public Sub Transform()
        ' Transformation of the image
        _rect = ToJpegSampleSize(_rectangleRubberband.Rectangle)

        ' An empty selection changes nothing, although _rect is still overwritten.
        If _rect.Height > 0 And _rect.Width > 0 Then
            ' Creating mosaic transforms
            Dim mosaicTransform As New Mosaic(_mosaicWidth, _mosaicHeight)

            ' Lock the bitmap
            Dim bitmapData As Dalrivex.GraphicsMill.BitmapData = _bitmapViewer.Bitmap.LockBits(_rect)
            Try
                ' Do the transformation
                mosaicTransform.ApplyTransform(bitmapData)
            Finally
                bitmapData.Dispose()
                mosaicTransform.Dispose()
            End Try
        End If
    End Sub

#End Region

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Releases the Graphics Mill library when the form closes.
        GraphicsMillLibraryModule.ShutDown()
    End Sub
End Class
