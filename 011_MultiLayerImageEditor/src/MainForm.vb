Imports Dalrivex.GraphicsMill.WinControls

''' <summary>
''' The editor window: a multi-layer viewer on a canvas made with NewAreaForm, and one command per
''' dialog and tool. Each settings dialog opens on the values chosen last.
''' </summary>
Public Class MainForm

    ''' <summary>
    ''' Together with the fields below, these are the settings last confirmed in a dialog. Each
    ''' command copies them into its dialog and copies them back only on OK, so Cancel leaves them
    ''' as they were.
    ''' </summary>
    Private _penWidth As Integer = 1
    Private _penColor As Color = Color.Black
    Private _brushColor As Color = Color.White
    Private _fill As Boolean = True
    Private _textString As String = "Text"
    Private _textFont As New Font(FontFamily.GenericSansSerif, 24)
    Private _horizontalTextAlignment As StringAlignment = StringAlignment.Center
    Private _verticalTextAlignment As StringAlignment = StringAlignment.Center
    Private _textColor As Color = Color.Black
    Private _backgroundColor As Color = Color.White
    ''' <summary>
    ''' The value shown as the render dialog's WidthValue and passed to RenderWorkspace; it is
    ''' updated only once both the render dialog and the save dialog return OK.
    ''' </summary>
    Private _resolution As Single = 96

    Public Sub New()
        InitializeComponent()
        ' The window opens on a 400 x 300 canvas without asking, through the same NewArea call
        ' that a confirmed NewAreaForm makes.
        NewArea(400, 300)
    End Sub

    ''' <summary>
    ''' An empty canvas of one layer.
    ''' </summary>
    Private Sub NewArea(ByVal width As Integer, ByVal height As Integer)
        ' Clearing drops every layer and its objects, so this discards the whole drawing. One
        ' fresh layer is then added and made current, so commands working on CurrentLayer have one
        ' to work on.
        _viewer.Layers.Clear()
        _viewer.Layers.Add(New Layer())
        _viewer.CurrentLayer = _viewer.Layers(0)
        ' Puts the viewer back on its default designer instead of a create designer left over from
        ' an earlier tool command.
        _viewer.CurrentDesigner = _viewer.DefaultDesigner
        _viewer.WorkspaceWidth = width
        _viewer.WorkspaceHeight = height
    End Sub

    Private Sub _newMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _newMenuItem.Click
        Using dialog As New NewAreaForm()
            ' Cancel leaves the current drawing untouched; only OK clears it.
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                NewArea(dialog.WidthValue, dialog.HeightValue)
            End If
        End Using
    End Sub

    Private Sub _lineMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _lineMenuItem.Click
        Using dialog As New PenSettingsForm()
            dialog.PenWidth = _penWidth
            dialog.PenColor = _penColor
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                _penWidth = dialog.PenWidth
                _penColor = dialog.PenColor
                ' Each OK builds a new Pen and a new designer from the confirmed width and colour
                ' and makes that designer current; on Cancel the previous designer stays current.
                _viewer.CurrentDesigner = New ShapeVObjectCreateDesigner(New LineVObject(New Pen(_penColor, _penWidth)))
            End If
        End Using
    End Sub

    Private Sub _rectangleMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _rectangleMenuItem.Click
        ' The tool changes only when AskPenAndBrush returns True, and the shape is then built from
        ' the fields it has just stored.
        If AskPenAndBrush() Then
            _viewer.CurrentDesigner = New ShapeVObjectCreateDesigner(New RectangleVObject(New Pen(_penColor, _penWidth), FillBrush()))
        End If
    End Sub

    Private Sub _ellipseMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _ellipseMenuItem.Click
        If AskPenAndBrush() Then
            _viewer.CurrentDesigner = New ShapeVObjectCreateDesigner(New EllipseVObject(New Pen(_penColor, _penWidth), FillBrush()))
        End If
    End Sub

    ''' <summary>
    ''' Shared by the rectangle and ellipse commands. It fills the dialog from the four stored
    ''' settings and returns False on anything but OK, leaving them unchanged. On OK it stores all
    ''' four before returning True.
    ''' </summary>
    Private Function AskPenAndBrush() As Boolean
        Using dialog As New PenBrushSettingsForm()
            dialog.PenWidth = _penWidth
            dialog.PenColor = _penColor
            dialog.BrushColor = _brushColor
            dialog.Fill = _fill
            ' Returning from inside Using still disposes the dialog.
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Return False
            End If
            _penWidth = dialog.PenWidth
            _penColor = dialog.PenColor
            _brushColor = dialog.BrushColor
            _fill = dialog.Fill
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Nothing, which leaves the shape unfilled, when Fill is off.
    ''' </summary>
    Private Function FillBrush() As Brush
        If _fill Then
            ' A new brush is made on each call, so each rectangle or ellipse designer gets its
            ' own.
            Return New SolidBrush(_brushColor)
        End If
        Return Nothing
    End Function

    Private Sub _textMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _textMenuItem.Click
        Using dialog As New TextSettingsForm()
            dialog.TextString = _textString
            dialog.TextFont = _textFont
            dialog.HorizontalTextAlignment = _horizontalTextAlignment
            dialog.VerticalTextAlignment = _verticalTextAlignment
            dialog.TextColor = _textColor
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                _textString = dialog.TextString
                _textFont = dialog.TextFont
                _horizontalTextAlignment = dialog.HorizontalTextAlignment
                _verticalTextAlignment = dialog.VerticalTextAlignment
                _textColor = dialog.TextColor
                ' The text tool uses the stored string and font, a brush in the text colour, and
                ' both alignments.
                _viewer.CurrentDesigner = New ShapeVObjectCreateDesigner(New TextVObject(_textString, _textFont, New SolidBrush(_textColor), _horizontalTextAlignment, _verticalTextAlignment))
            End If
        End Using
    End Sub

    Private Sub _backgroundMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _backgroundMenuItem.Click
        ' No dialog opens here: the background tool is set at once, and its colour is changed
        ' afterwards through the background colour command.
        _viewer.CurrentDesigner = New SolidBackgroundVObjectCreateDesigner()
    End Sub

    ''' <summary>
    ''' Colours the backgrounds of the current layer.
    ''' </summary>
    Private Sub _backgroundColorMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _backgroundColorMenuItem.Click
        Using dialog As New BackgroundSettingsForm()
            dialog.BrushColor = _backgroundColor
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                _backgroundColor = dialog.BrushColor
                ' Only objects already on the current layer are recoloured, and only
                ' SolidBackgroundVObject ones. Other layers are left as they are, and
                ' _backgroundColor is not given to the background tool, so it only seeds this
                ' dialog next time.
                For Each vObject As VObject In _viewer.CurrentLayer.VObjects
                    If TypeOf vObject Is SolidBackgroundVObject Then
                        CType(vObject, SolidBackgroundVObject).Color = _backgroundColor
                    End If
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Renames the selected object; with none selected it does nothing.
    ''' </summary>
    Private Sub _renameMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _renameMenuItem.Click
        ' The current designer's VObjects are taken as the selection; when several are selected,
        ' only the first is renamed.
        Dim selection() As IVObject = _viewer.CurrentDesigner.VObjects
        If selection.Length = 0 Then
            Return
        End If
        Using dialog As New ChangeNameForm()
            dialog.Value = selection(0).Name
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                selection(0).Name = dialog.Value
            End If
        End Using
    End Sub

    Private Sub _renderMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _renderMenuItem.Click
        Using dialog As New RenderForm()
            dialog.WidthValue = _resolution
            ' Because of AndAlso, the save dialog opens only after OK in the render dialog.
            ' Cancelling either one writes nothing and keeps the old resolution.
            If dialog.ShowDialog(Me) = DialogResult.OK AndAlso _saveFileDialog.ShowDialog(Me) = DialogResult.OK Then
                _resolution = dialog.WidthValue
                ' The bitmap returned by RenderWorkspace is disposed as soon as it has been saved.
                Using image As Dalrivex.GraphicsMill.Bitmap = _viewer.RenderWorkspace(_resolution)
                    image.Save(_saveFileDialog.FileName)
                End Using
            End If
        End Using
    End Sub

End Class
