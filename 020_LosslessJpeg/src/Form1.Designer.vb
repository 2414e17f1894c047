Imports Dalrivex.GraphicsMill.WinControls

Partial Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents _ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents _openToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _saveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _undoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _redoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _zoomInToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _zoomOutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _rectToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _panToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents _ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _mosaicToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents _fileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _openFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _editMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _undoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _redoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _transformMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _mosaicMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _optionsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _propertiesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _aboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _aboutAboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rectangleRubberband As RectangleRubberband

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents _zoomToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents _spaceToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents _toolBarIconsImageList As System.Windows.Forms.ImageList
    Friend WithEvents _zoomInNavigator As ZoomInNavigator
    Friend WithEvents _zoomOutNavigator As ZoomOutNavigator
    Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _saveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents _bitmapViewer As BitmapViewer
    Friend WithEvents _panNavigator As PanNavigator
    Private components As System.ComponentModel.IContainer


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me._toolBarIconsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me._zoomInNavigator = New Dalrivex.GraphicsMill.WinControls.ZoomInNavigator
        Me._zoomOutNavigator = New Dalrivex.GraphicsMill.WinControls.ZoomOutNavigator
        Me._bitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me._rectangleRubberband = New Dalrivex.GraphicsMill.WinControls.RectangleRubberband
        Me._openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me._saveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me._panNavigator = New Dalrivex.GraphicsMill.WinControls.PanNavigator
        Me._ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me._openToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._saveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me._undoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._redoToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me._zoomInToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._zoomOutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._rectToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._panToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me._mosaicToolStripButton = New System.Windows.Forms.ToolStripButton
        Me._spaceToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me._zoomToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me._fileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._openFileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._saveFileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._separator1MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me._exitMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._editMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._undoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._redoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._transformMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._mosaicMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._optionsMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._propertiesMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._aboutMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._aboutAboutMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_toolBarIconsImageList
        '
        Me._toolBarIconsImageList.ImageStream = CType(resources.GetObject("_toolBarIconsImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me._toolBarIconsImageList.TransparentColor = System.Drawing.Color.Transparent
        Me._toolBarIconsImageList.Images.SetKeyName(0, "")
        Me._toolBarIconsImageList.Images.SetKeyName(1, "")
        Me._toolBarIconsImageList.Images.SetKeyName(2, "")
        Me._toolBarIconsImageList.Images.SetKeyName(3, "")
        Me._toolBarIconsImageList.Images.SetKeyName(4, "")
        Me._toolBarIconsImageList.Images.SetKeyName(5, "")
        Me._toolBarIconsImageList.Images.SetKeyName(6, "")
        Me._toolBarIconsImageList.Images.SetKeyName(7, "")
        Me._toolBarIconsImageList.Images.SetKeyName(8, "")
        Me._toolBarIconsImageList.Images.SetKeyName(9, "")
        Me._toolBarIconsImageList.Images.SetKeyName(10, "")
        Me._toolBarIconsImageList.Images.SetKeyName(11, "")
        Me._toolBarIconsImageList.Images.SetKeyName(12, "")
        Me._toolBarIconsImageList.Images.SetKeyName(13, "")
        Me._toolBarIconsImageList.Images.SetKeyName(14, "")
        Me._toolBarIconsImageList.Images.SetKeyName(15, "")
        Me._toolBarIconsImageList.Images.SetKeyName(16, "")
        '
        '_bitmapViewer
        '
        Me._bitmapViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._bitmapViewer.BackColor = System.Drawing.Color.White
        Me._bitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me._bitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me._bitmapViewer.Location = New System.Drawing.Point(0, 50)
        Me._bitmapViewer.Name = "_bitmapViewer"
        Me._bitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me._bitmapViewer.Size = New System.Drawing.Size(488, 223)
        Me._bitmapViewer.TabIndex = 1
        Me._bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
        '
        '_rectangleRubberband
        '
        Me._rectangleRubberband.GripColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._rectangleRubberband.MaskColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(0, Byte), Integer))
        Me._rectangleRubberband.MaskOpacity = 127
        Me._rectangleRubberband.MaskStyle = Dalrivex.GraphicsMill.WinControls.MaskStyle.MaskOutsideRubberbandArea
        Me._rectangleRubberband.OutlineColor1 = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(222, Byte), Integer))
        Me._rectangleRubberband.OutlineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._rectangleRubberband.Rectangle = New System.Drawing.Rectangle(0, 0, 0, 0)
        '
        '_openFileDialog
        '
        Me._openFileDialog.AddExtension = False
        Me._openFileDialog.Filter = "Jpeg Images|*.jpg;*.jpeg"
        Me._openFileDialog.InitialDirectory = "..\Sample Files"
        '
        '_saveFileDialog
        '
        Me._saveFileDialog.Filter = "Jpeg Images|*.jpg;*.jpeg"
        '
        '_ToolStrip1
        '
        Me._ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._openToolStripButton, Me._saveToolStripButton, Me._ToolStripSeparator1, Me._undoToolStripButton, Me._redoToolStripButton, Me._ToolStripSeparator2, Me._zoomInToolStripButton, Me._zoomOutToolStripButton, Me._rectToolStripButton, Me._panToolStripButton, Me._ToolStripSeparator3, Me._mosaicToolStripButton, Me._spaceToolStripLabel, Me._zoomToolStripComboBox})
        Me._ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me._ToolStrip1.Name = "_ToolStrip1"
        Me._ToolStrip1.Size = New System.Drawing.Size(488, 25)
        Me._ToolStrip1.TabIndex = 2
        Me._ToolStrip1.Text = "ToolStrip1"
        '
        '_openToolStripButton
        '
        Me._openToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._openToolStripButton.Image = CType(resources.GetObject("_openToolStripButton.Image"), System.Drawing.Image)
        Me._openToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._openToolStripButton.Name = "_openToolStripButton"
        Me._openToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._openToolStripButton.Text = "ToolStripButton1"
        Me._openToolStripButton.ToolTipText = "Open"
        '
        '_saveToolStripButton
        '
        Me._saveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._saveToolStripButton.Enabled = False
        Me._saveToolStripButton.Image = CType(resources.GetObject("_saveToolStripButton.Image"), System.Drawing.Image)
        Me._saveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._saveToolStripButton.Name = "_saveToolStripButton"
        Me._saveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._saveToolStripButton.Text = "ToolStripButton2"
        Me._saveToolStripButton.ToolTipText = "Save"
        '
        '_ToolStripSeparator1
        '
        Me._ToolStripSeparator1.Name = "_ToolStripSeparator1"
        Me._ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        '_undoToolStripButton
        '
        Me._undoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._undoToolStripButton.Enabled = False
        Me._undoToolStripButton.Image = CType(resources.GetObject("_undoToolStripButton.Image"), System.Drawing.Image)
        Me._undoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._undoToolStripButton.Name = "_undoToolStripButton"
        Me._undoToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._undoToolStripButton.Text = "ToolStripButton3"
        Me._undoToolStripButton.ToolTipText = "Undo"
        '
        '_redoToolStripButton
        '
        Me._redoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._redoToolStripButton.Enabled = False
        Me._redoToolStripButton.Image = CType(resources.GetObject("_redoToolStripButton.Image"), System.Drawing.Image)
        Me._redoToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._redoToolStripButton.Name = "_redoToolStripButton"
        Me._redoToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._redoToolStripButton.Text = "ToolStripButton4"
        Me._redoToolStripButton.ToolTipText = "Redo"
        '
        '_ToolStripSeparator2
        '
        Me._ToolStripSeparator2.Name = "_ToolStripSeparator2"
        Me._ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        '_zoomInToolStripButton
        '
        Me._zoomInToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._zoomInToolStripButton.Enabled = False
        Me._zoomInToolStripButton.Image = CType(resources.GetObject("_zoomInToolStripButton.Image"), System.Drawing.Image)
        Me._zoomInToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._zoomInToolStripButton.Name = "_zoomInToolStripButton"
        Me._zoomInToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._zoomInToolStripButton.Text = "ToolStripButton5"
        Me._zoomInToolStripButton.ToolTipText = "Zoom in"
        '
        '_zoomOutToolStripButton
        '
        Me._zoomOutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._zoomOutToolStripButton.Enabled = False
        Me._zoomOutToolStripButton.Image = CType(resources.GetObject("_zoomOutToolStripButton.Image"), System.Drawing.Image)
        Me._zoomOutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._zoomOutToolStripButton.Name = "_zoomOutToolStripButton"
        Me._zoomOutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._zoomOutToolStripButton.Text = "ToolStripButton6"
        Me._zoomOutToolStripButton.ToolTipText = "Zoom out"
        '
        '_rectToolStripButton
        '
        Me._rectToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._rectToolStripButton.Enabled = False
        Me._rectToolStripButton.Image = CType(resources.GetObject("_rectToolStripButton.Image"), System.Drawing.Image)
        Me._rectToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._rectToolStripButton.Name = "_rectToolStripButton"
        Me._rectToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._rectToolStripButton.Text = "ToolStripButton7"
        Me._rectToolStripButton.ToolTipText = "Select area"
        '
        '_panToolStripButton
        '
        Me._panToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._panToolStripButton.Enabled = False
        Me._panToolStripButton.Image = CType(resources.GetObject("_panToolStripButton.Image"), System.Drawing.Image)
        Me._panToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._panToolStripButton.Name = "_panToolStripButton"
        Me._panToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._panToolStripButton.Text = "ToolStripButton8"
        Me._panToolStripButton.ToolTipText = "Pan"
        '
        '_ToolStripSeparator3
        '
        Me._ToolStripSeparator3.Name = "_ToolStripSeparator3"
        Me._ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        '_mosaicToolStripButton
        '
        Me._mosaicToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me._mosaicToolStripButton.Enabled = False
        Me._mosaicToolStripButton.Image = CType(resources.GetObject("_mosaicToolStripButton.Image"), System.Drawing.Image)
        Me._mosaicToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me._mosaicToolStripButton.Name = "_mosaicToolStripButton"
        Me._mosaicToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me._mosaicToolStripButton.Text = "ToolStripButton9"
        Me._mosaicToolStripButton.ToolTipText = "Apply mosaic"
        '
        '_spaceToolStripLabel
        '
        Me._spaceToolStripLabel.Name = "_spaceToolStripLabel"
        Me._spaceToolStripLabel.Size = New System.Drawing.Size(28, 22)
        Me._spaceToolStripLabel.Text = "       "
        '
        '_zoomToolStripComboBox
        '
        Me._zoomToolStripComboBox.Name = "_zoomToolStripComboBox"
        Me._zoomToolStripComboBox.Size = New System.Drawing.Size(121, 25)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._fileMenuItem, Me._editMenuItem, Me._transformMenuItem, Me._optionsMenuItem, Me._aboutMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(488, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '_fileMenuItem
        '
        Me._fileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._openFileMenuItem, Me._saveFileMenuItem, Me._separator1MenuItem, Me._exitMenuItem})
        Me._fileMenuItem.Name = "_fileMenuItem"
        Me._fileMenuItem.Size = New System.Drawing.Size(35, 20)
        Me._fileMenuItem.Text = "&File"
        '
        '_openFileMenuItem
        '
        Me._openFileMenuItem.Image = CType(resources.GetObject("_openFileMenuItem.Image"), System.Drawing.Image)
        Me._openFileMenuItem.Name = "_openFileMenuItem"
        Me._openFileMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me._openFileMenuItem.Size = New System.Drawing.Size(152, 22)
        Me._openFileMenuItem.Text = "&Open"
        '
        '_saveFileMenuItem
        '
        Me._saveFileMenuItem.Enabled = False
        Me._saveFileMenuItem.Name = "_saveFileMenuItem"
        Me._saveFileMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me._saveFileMenuItem.Size = New System.Drawing.Size(152, 22)
        Me._saveFileMenuItem.Text = "&Save"
        '
        '_separator1MenuItem
        '
        Me._separator1MenuItem.Name = "_separator1MenuItem"
        Me._separator1MenuItem.Size = New System.Drawing.Size(149, 6)
        '
        '_exitMenuItem
        '
        Me._exitMenuItem.Name = "_exitMenuItem"
        Me._exitMenuItem.Size = New System.Drawing.Size(152, 22)
        Me._exitMenuItem.Text = "E&xit"
        '
        '_editMenuItem
        '
        Me._editMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._undoMenuItem, Me._redoMenuItem})
        Me._editMenuItem.Name = "_editMenuItem"
        Me._editMenuItem.Size = New System.Drawing.Size(37, 20)
        Me._editMenuItem.Text = "&Edit"
        '
        '_undoMenuItem
        '
        Me._undoMenuItem.Enabled = False
        Me._undoMenuItem.Image = CType(resources.GetObject("_undoMenuItem.Image"), System.Drawing.Image)
        Me._undoMenuItem.Name = "_undoMenuItem"
        Me._undoMenuItem.Size = New System.Drawing.Size(99, 22)
        Me._undoMenuItem.Text = "&Undo"
        '
        '_redoMenuItem
        '
        Me._redoMenuItem.Enabled = False
        Me._redoMenuItem.Image = CType(resources.GetObject("_redoMenuItem.Image"), System.Drawing.Image)
        Me._redoMenuItem.Name = "_redoMenuItem"
        Me._redoMenuItem.Size = New System.Drawing.Size(99, 22)
        Me._redoMenuItem.Text = "&Redo"
        '
        '_transformMenuItem
        '
        Me._transformMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._mosaicMenuItem})
        Me._transformMenuItem.Name = "_transformMenuItem"
        Me._transformMenuItem.Size = New System.Drawing.Size(68, 20)
        Me._transformMenuItem.Text = "&Transform"
        '
        '_mosaicMenuItem
        '
        Me._mosaicMenuItem.Enabled = False
        Me._mosaicMenuItem.Image = CType(resources.GetObject("_mosaicMenuItem.Image"), System.Drawing.Image)
        Me._mosaicMenuItem.Name = "_mosaicMenuItem"
        Me._mosaicMenuItem.Size = New System.Drawing.Size(106, 22)
        Me._mosaicMenuItem.Text = "&Mosaic"
        '
        '_optionsMenuItem
        '
        Me._optionsMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._propertiesMenuItem})
        Me._optionsMenuItem.Name = "_optionsMenuItem"
        Me._optionsMenuItem.Size = New System.Drawing.Size(56, 20)
        Me._optionsMenuItem.Text = "&Options"
        '
        '_propertiesMenuItem
        '
        Me._propertiesMenuItem.Name = "_propertiesMenuItem"
        Me._propertiesMenuItem.Size = New System.Drawing.Size(123, 22)
        Me._propertiesMenuItem.Text = "&Properties"
        '
        '_aboutMenuItem
        '
        Me._aboutMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._aboutAboutMenuItem})
        Me._aboutMenuItem.Name = "_aboutMenuItem"
        Me._aboutMenuItem.Size = New System.Drawing.Size(40, 20)
        Me._aboutMenuItem.Text = "&Help"
        '
        '_aboutAboutMenuItem
        '
        Me._aboutAboutMenuItem.Name = "_aboutAboutMenuItem"
        Me._aboutAboutMenuItem.Size = New System.Drawing.Size(103, 22)
        Me._aboutAboutMenuItem.Text = "&About"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(488, 273)
        Me.Controls.Add(Me._ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me._bitmapViewer)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "LosslessJpeg"
        Me._ToolStrip1.ResumeLayout(False)
        Me._ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
