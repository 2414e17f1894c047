Partial Class mainForm
    Inherits System.Windows.Forms.Form

    ' Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemChangeThumbnail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemSaveThumbnail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMetadataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemAddExifTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemAddIptcTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuItemDeleteTag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents xmpTreeView As System.Windows.Forms.TreeView
    Friend WithEvents filenameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents imageTabPage As System.Windows.Forms.TabPage
    Friend WithEvents imageBitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Friend WithEvents thumbnailBitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Friend WithEvents metaTabPage As System.Windows.Forms.TabPage
    Friend WithEvents tabControl As System.Windows.Forms.TabControl
    Friend WithEvents metaListView As System.Windows.Forms.ListView
    Friend WithEvents saveThumbnailButton As System.Windows.Forms.Button
    Friend WithEvents saveThumbnailFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents openThumbnailFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents imagePanNavigator As Dalrivex.GraphicsMill.WinControls.PanNavigator
    Friend WithEvents imageZoomInNavigator As Dalrivex.GraphicsMill.WinControls.ZoomInNavigator
    Friend WithEvents imageZoomOutNavigator As Dalrivex.GraphicsMill.WinControls.ZoomOutNavigator
    Friend WithEvents imageZoomRectangleNavigator As Dalrivex.GraphicsMill.WinControls.ZoomRectangleNavigator
    Friend WithEvents pixelFormatLabel As System.Windows.Forms.Label
    Friend WithEvents colorSpaceFormatLabel As System.Windows.Forms.Label
    Friend WithEvents fileFormatLabel As System.Windows.Forms.Label
    Friend WithEvents imageSizeLabel As System.Windows.Forms.Label
    Friend WithEvents resizeThumbnailCheck As System.Windows.Forms.CheckBox
    Friend WithEvents panToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents zoomInToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents zoomOutToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents zoomRectToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents imageToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents changeThumbnailButton As System.Windows.Forms.Button
    Friend WithEvents metaToolBar As System.Windows.Forms.ToolBar
    Friend WithEvents addExifTagToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents addIptcTagToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents editTagToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents removeTagToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents xmpTabPage As System.Windows.Forms.TabPage
    Friend WithEvents imageList As System.Windows.Forms.ImageList
    Friend WithEvents saveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents currentFileGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents thumbnailGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents informationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents labelFileFormat As System.Windows.Forms.Label
    Friend WithEvents labelColorSpace As System.Windows.Forms.Label
    Friend WithEvents labelPixelFormat As System.Windows.Forms.Label
    Friend WithEvents labelImageSize As System.Windows.Forms.Label
    Friend WithEvents metaTagColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents metaNameColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents metaValueColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog

    ' Required by the Windows Form Designer
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mainForm))
        Me.filenameTextBox = New System.Windows.Forms.TextBox
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.tabControl = New System.Windows.Forms.TabControl
        Me.metaTabPage = New System.Windows.Forms.TabPage
        Me.metaToolBar = New System.Windows.Forms.ToolBar
        Me.addExifTagToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.addIptcTagToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.editTagToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.removeTagToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.imageList = New System.Windows.Forms.ImageList(Me.components)
        Me.metaListView = New System.Windows.Forms.ListView
        Me.metaTagColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.metaNameColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.metaValueColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.xmpTabPage = New System.Windows.Forms.TabPage
        Me.xmpTreeView = New System.Windows.Forms.TreeView
        Me.imageTabPage = New System.Windows.Forms.TabPage
        Me.imageToolBar = New System.Windows.Forms.ToolBar
        Me.panToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.zoomInToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.zoomOutToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.zoomRectToolBarButton = New System.Windows.Forms.ToolBarButton
        Me.imageBitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me.thumbnailBitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me.saveThumbnailButton = New System.Windows.Forms.Button
        Me.changeThumbnailButton = New System.Windows.Forms.Button
        Me.saveThumbnailFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.openThumbnailFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.saveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.currentFileGroupBox = New System.Windows.Forms.GroupBox
        Me.thumbnailGroupBox = New System.Windows.Forms.GroupBox
        Me.resizeThumbnailCheck = New System.Windows.Forms.CheckBox
        Me.informationGroupBox = New System.Windows.Forms.GroupBox
        Me.fileFormatLabel = New System.Windows.Forms.Label
        Me.colorSpaceFormatLabel = New System.Windows.Forms.Label
        Me.pixelFormatLabel = New System.Windows.Forms.Label
        Me.labelFileFormat = New System.Windows.Forms.Label
        Me.labelColorSpace = New System.Windows.Forms.Label
        Me.labelPixelFormat = New System.Windows.Forms.Label
        Me.labelImageSize = New System.Windows.Forms.Label
        Me.imageSizeLabel = New System.Windows.Forms.Label
        Me.imagePanNavigator = New Dalrivex.GraphicsMill.WinControls.PanNavigator
        Me.imageZoomInNavigator = New Dalrivex.GraphicsMill.WinControls.ZoomInNavigator
        Me.imageZoomOutNavigator = New Dalrivex.GraphicsMill.WinControls.ZoomOutNavigator
        Me.imageZoomRectangleNavigator = New Dalrivex.GraphicsMill.WinControls.ZoomRectangleNavigator
        Me.toolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemSave = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemClose = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.menuItemChangeThumbnail = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemSaveThumbnail = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMetadataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemAddExifTag = New System.Windows.Forms.ToolStripMenuItem
        Me.menuItemAddIptcTag = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.menuItemDeleteTag = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tabControl.SuspendLayout()
        Me.metaTabPage.SuspendLayout()
        Me.xmpTabPage.SuspendLayout()
        Me.imageTabPage.SuspendLayout()
        Me.currentFileGroupBox.SuspendLayout()
        Me.thumbnailGroupBox.SuspendLayout()
        Me.informationGroupBox.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'filenameTextBox
        '
        Me.filenameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filenameTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.filenameTextBox.Location = New System.Drawing.Point(8, 16)
        Me.filenameTextBox.Name = "filenameTextBox"
        Me.filenameTextBox.ReadOnly = True
        Me.filenameTextBox.Size = New System.Drawing.Size(568, 13)
        Me.filenameTextBox.TabIndex = 1
        Me.filenameTextBox.TabStop = False
        Me.filenameTextBox.WordWrap = False
        '
        'openFileDialog
        '
        Me.openFileDialog.Filter = "Jpeg (*.jpg;*.jpeg)|*.jpg;*.jpeg|Tiff (*.tif)|*.tif|All files|*.*"
        Me.openFileDialog.InitialDirectory = "..\Sample Files"
        '
        'tabControl
        '
        Me.tabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl.Controls.Add(Me.metaTabPage)
        Me.tabControl.Controls.Add(Me.xmpTabPage)
        Me.tabControl.Controls.Add(Me.imageTabPage)
        Me.tabControl.Location = New System.Drawing.Point(214, 73)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        Me.tabControl.Size = New System.Drawing.Size(586, 471)
        Me.tabControl.TabIndex = 1
        '
        'metaTabPage
        '
        Me.metaTabPage.Controls.Add(Me.metaToolBar)
        Me.metaTabPage.Controls.Add(Me.metaListView)
        Me.metaTabPage.Location = New System.Drawing.Point(4, 22)
        Me.metaTabPage.Name = "metaTabPage"
        Me.metaTabPage.Size = New System.Drawing.Size(578, 445)
        Me.metaTabPage.TabIndex = 1
        Me.metaTabPage.Text = "Metadata"
        '
        'metaToolBar
        '
        Me.metaToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.addExifTagToolBarButton, Me.addIptcTagToolBarButton, Me.editTagToolBarButton, Me.removeTagToolBarButton})
        Me.metaToolBar.DropDownArrows = True
        Me.metaToolBar.ImageList = Me.imageList
        Me.metaToolBar.Location = New System.Drawing.Point(0, 0)
        Me.metaToolBar.Name = "metaToolBar"
        Me.metaToolBar.ShowToolTips = True
        Me.metaToolBar.Size = New System.Drawing.Size(578, 28)
        Me.metaToolBar.TabIndex = 1
        '
        'addExifTagToolBarButton
        '
        Me.addExifTagToolBarButton.ImageIndex = 1
        Me.addExifTagToolBarButton.Name = "addExifTagToolBarButton"
        '
        'addIptcTagToolBarButton
        '
        Me.addIptcTagToolBarButton.ImageIndex = 2
        Me.addIptcTagToolBarButton.Name = "addIptcTagToolBarButton"
        '
        'editTagToolBarButton
        '
        Me.editTagToolBarButton.ImageIndex = 4
        Me.editTagToolBarButton.Name = "editTagToolBarButton"
        '
        'removeTagToolBarButton
        '
        Me.removeTagToolBarButton.ImageIndex = 3
        Me.removeTagToolBarButton.Name = "removeTagToolBarButton"
        '
        'imageList
        '
        Me.imageList.ImageStream = CType(resources.GetObject("imageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList.Images.SetKeyName(0, "")
        Me.imageList.Images.SetKeyName(1, "")
        Me.imageList.Images.SetKeyName(2, "")
        Me.imageList.Images.SetKeyName(3, "")
        Me.imageList.Images.SetKeyName(4, "")
        Me.imageList.Images.SetKeyName(5, "")
        Me.imageList.Images.SetKeyName(6, "")
        Me.imageList.Images.SetKeyName(7, "")
        Me.imageList.Images.SetKeyName(8, "")
        Me.imageList.Images.SetKeyName(9, "")
        Me.imageList.Images.SetKeyName(10, "")
        '
        'metaListView
        '
        Me.metaListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.metaListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.metaTagColumnHeader, Me.metaNameColumnHeader, Me.metaValueColumnHeader})
        Me.metaListView.FullRowSelect = True
        Me.metaListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.metaListView.LabelEdit = False
        Me.metaListView.Location = New System.Drawing.Point(0, 32)
        Me.metaListView.Name = "metaListView"
        Me.metaListView.Size = New System.Drawing.Size(576, 411)
        Me.metaListView.TabIndex = 0
        Me.metaListView.UseCompatibleStateImageBehavior = False
        Me.metaListView.View = System.Windows.Forms.View.Details
        '
        'metaTagColumnHeader
        '
        Me.metaTagColumnHeader.Text = "Tag"
        '
        'metaNameColumnHeader
        '
        Me.metaNameColumnHeader.Text = "Name"
        Me.metaNameColumnHeader.Width = 220
        '
        'metaValueColumnHeader
        '
        Me.metaValueColumnHeader.Text = "Value"
        Me.metaValueColumnHeader.Width = 260
        '
        'xmpTabPage
        '
        Me.xmpTabPage.Controls.Add(Me.xmpTreeView)
        Me.xmpTabPage.Location = New System.Drawing.Point(4, 22)
        Me.xmpTabPage.Name = "xmpTabPage"
        Me.xmpTabPage.Size = New System.Drawing.Size(578, 445)
        Me.xmpTabPage.TabIndex = 3
        Me.xmpTabPage.Text = "Xmp"
        '
        'xmpTreeView
        '
        Me.xmpTreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.xmpTreeView.Location = New System.Drawing.Point(4, 3)
        Me.xmpTreeView.Name = "xmpTreeView"
        Me.xmpTreeView.Size = New System.Drawing.Size(571, 439)
        Me.xmpTreeView.TabIndex = 0
        '
        'imageTabPage
        '
        Me.imageTabPage.Controls.Add(Me.imageToolBar)
        Me.imageTabPage.Controls.Add(Me.imageBitmapViewer)
        Me.imageTabPage.Location = New System.Drawing.Point(4, 22)
        Me.imageTabPage.Name = "imageTabPage"
        Me.imageTabPage.Size = New System.Drawing.Size(578, 445)
        Me.imageTabPage.TabIndex = 2
        Me.imageTabPage.Text = "Image"
        '
        'imageToolBar
        '
        Me.imageToolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.panToolBarButton, Me.zoomInToolBarButton, Me.zoomOutToolBarButton, Me.zoomRectToolBarButton})
        Me.imageToolBar.DropDownArrows = True
        Me.imageToolBar.ImageList = Me.imageList
        Me.imageToolBar.Location = New System.Drawing.Point(0, 0)
        Me.imageToolBar.Name = "imageToolBar"
        Me.imageToolBar.ShowToolTips = True
        Me.imageToolBar.Size = New System.Drawing.Size(578, 28)
        Me.imageToolBar.TabIndex = 5
        '
        'panToolBarButton
        '
        Me.panToolBarButton.ImageIndex = 9
        Me.panToolBarButton.Name = "panToolBarButton"
        Me.panToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'zoomInToolBarButton
        '
        Me.zoomInToolBarButton.ImageIndex = 6
        Me.zoomInToolBarButton.Name = "zoomInToolBarButton"
        Me.zoomInToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'zoomOutToolBarButton
        '
        Me.zoomOutToolBarButton.ImageIndex = 7
        Me.zoomOutToolBarButton.Name = "zoomOutToolBarButton"
        Me.zoomOutToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'zoomRectToolBarButton
        '
        Me.zoomRectToolBarButton.ImageIndex = 8
        Me.zoomRectToolBarButton.Name = "zoomRectToolBarButton"
        Me.zoomRectToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'imageBitmapViewer
        '
        Me.imageBitmapViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.imageBitmapViewer.BackColor = System.Drawing.Color.White
        Me.imageBitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.imageBitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me.imageBitmapViewer.Location = New System.Drawing.Point(0, 32)
        Me.imageBitmapViewer.Name = "imageBitmapViewer"
        Me.imageBitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me.imageBitmapViewer.Size = New System.Drawing.Size(578, 406)
        Me.imageBitmapViewer.TabIndex = 0
        Me.imageBitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.BestFit
        '
        'thumbnailBitmapViewer
        '
        Me.thumbnailBitmapViewer.BackColor = System.Drawing.Color.White
        Me.thumbnailBitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.thumbnailBitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me.thumbnailBitmapViewer.Location = New System.Drawing.Point(16, 43)
        Me.thumbnailBitmapViewer.Name = "thumbnailBitmapViewer"
        Me.thumbnailBitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me.thumbnailBitmapViewer.Size = New System.Drawing.Size(184, 144)
        Me.thumbnailBitmapViewer.TabIndex = 5
        Me.toolTip.SetToolTip(Me.thumbnailBitmapViewer, "Image thumbnail")
        Me.thumbnailBitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.ActualSize
        '
        'saveThumbnailButton
        '
        Me.saveThumbnailButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.saveThumbnailButton.ImageIndex = 0
        Me.saveThumbnailButton.ImageList = Me.imageList
        Me.saveThumbnailButton.Location = New System.Drawing.Point(52, 189)
        Me.saveThumbnailButton.Name = "saveThumbnailButton"
        Me.saveThumbnailButton.Size = New System.Drawing.Size(32, 24)
        Me.saveThumbnailButton.TabIndex = 2
        Me.toolTip.SetToolTip(Me.saveThumbnailButton, "Save thumbnail")
        '
        'changeThumbnailButton
        '
        Me.changeThumbnailButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.changeThumbnailButton.ImageIndex = 5
        Me.changeThumbnailButton.ImageList = Me.imageList
        Me.changeThumbnailButton.Location = New System.Drawing.Point(16, 189)
        Me.changeThumbnailButton.Name = "changeThumbnailButton"
        Me.changeThumbnailButton.Size = New System.Drawing.Size(32, 24)
        Me.changeThumbnailButton.TabIndex = 3
        Me.toolTip.SetToolTip(Me.changeThumbnailButton, "Change thumbnail")
        '
        'saveThumbnailFileDialog
        '
        Me.saveThumbnailFileDialog.DefaultExt = """jpg"""
        Me.saveThumbnailFileDialog.Filter = "Jpeg (*.jpg;*.jpeg)|*.jpg;*.jpeg|Bitmap (*.bmp)|*.bmp|Tiff (*.tif)|*.tif|Png (*.pn" & _
            "g)|*.png"
        Me.saveThumbnailFileDialog.ShowHelp = True
        Me.saveThumbnailFileDialog.Title = "Save Thumnbnail As"
        '
        'openThumbnailFileDialog
        '
        Me.openThumbnailFileDialog.Filter = "Jpeg (*.jpg;*.jpeg)|*.jpg;*.jpeg|Bitmap (*.bmp)|*.bmp|Tiff (*.tif)|*.tif|Png (*.pn" & _
            "g)|*.png"
        Me.openThumbnailFileDialog.Title = "Load Thumbnail"
        '
        'saveFileDialog
        '
        Me.saveFileDialog.Filter = "Jpeg (*.jpg;*.jpeg)|*.jpg;*.jpeg|Tiff (*.tif)|*.tif"
        '
        'currentFileGroupBox
        '
        Me.currentFileGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.currentFileGroupBox.Controls.Add(Me.filenameTextBox)
        Me.currentFileGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.currentFileGroupBox.Location = New System.Drawing.Point(214, 27)
        Me.currentFileGroupBox.Name = "currentFileGroupBox"
        Me.currentFileGroupBox.Size = New System.Drawing.Size(586, 40)
        Me.currentFileGroupBox.TabIndex = 14
        Me.currentFileGroupBox.TabStop = False
        Me.currentFileGroupBox.Text = "Current file:"
        '
        'thumbnailGroupBox
        '
        Me.thumbnailGroupBox.Controls.Add(Me.resizeThumbnailCheck)
        Me.thumbnailGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.thumbnailGroupBox.Location = New System.Drawing.Point(8, 27)
        Me.thumbnailGroupBox.Name = "thumbnailGroupBox"
        Me.thumbnailGroupBox.Size = New System.Drawing.Size(200, 192)
        Me.thumbnailGroupBox.TabIndex = 15
        Me.thumbnailGroupBox.TabStop = False
        Me.thumbnailGroupBox.Text = "Thumbnail"
        '
        'resizeThumbnailCheck
        '
        Me.resizeThumbnailCheck.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.resizeThumbnailCheck.Location = New System.Drawing.Point(95, 163)
        Me.resizeThumbnailCheck.Name = "resizeThumbnailCheck"
        Me.resizeThumbnailCheck.Size = New System.Drawing.Size(96, 24)
        Me.resizeThumbnailCheck.TabIndex = 0
        Me.resizeThumbnailCheck.Text = "Fit to 160x120"
        Me.toolTip.SetToolTip(Me.resizeThumbnailCheck, "If checked - thumbnail will be automatically resized to 160x120 size during image " & _
                "saving.")
        '
        'informationGroupBox
        '
        Me.informationGroupBox.Controls.Add(Me.fileFormatLabel)
        Me.informationGroupBox.Controls.Add(Me.colorSpaceFormatLabel)
        Me.informationGroupBox.Controls.Add(Me.pixelFormatLabel)
        Me.informationGroupBox.Controls.Add(Me.labelFileFormat)
        Me.informationGroupBox.Controls.Add(Me.labelColorSpace)
        Me.informationGroupBox.Controls.Add(Me.labelPixelFormat)
        Me.informationGroupBox.Controls.Add(Me.labelImageSize)
        Me.informationGroupBox.Controls.Add(Me.imageSizeLabel)
        Me.informationGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.informationGroupBox.Location = New System.Drawing.Point(8, 227)
        Me.informationGroupBox.Name = "informationGroupBox"
        Me.informationGroupBox.Size = New System.Drawing.Size(200, 152)
        Me.informationGroupBox.TabIndex = 16
        Me.informationGroupBox.TabStop = False
        Me.informationGroupBox.Text = "Image Information"
        '
        'fileFormatLabel
        '
        Me.fileFormatLabel.Location = New System.Drawing.Point(80, 104)
        Me.fileFormatLabel.Name = "fileFormatLabel"
        Me.fileFormatLabel.Size = New System.Drawing.Size(112, 40)
        Me.fileFormatLabel.TabIndex = 6
        '
        'colorSpaceFormatLabel
        '
        Me.colorSpaceFormatLabel.Location = New System.Drawing.Point(80, 24)
        Me.colorSpaceFormatLabel.Name = "colorSpaceFormatLabel"
        Me.colorSpaceFormatLabel.Size = New System.Drawing.Size(112, 17)
        Me.colorSpaceFormatLabel.TabIndex = 5
        '
        'pixelFormatLabel
        '
        Me.pixelFormatLabel.Location = New System.Drawing.Point(80, 51)
        Me.pixelFormatLabel.Name = "pixelFormatLabel"
        Me.pixelFormatLabel.Size = New System.Drawing.Size(112, 16)
        Me.pixelFormatLabel.TabIndex = 4
        '
        'labelFileFormat
        '
        Me.labelFileFormat.Location = New System.Drawing.Point(8, 104)
        Me.labelFileFormat.Name = "labelFileFormat"
        Me.labelFileFormat.Size = New System.Drawing.Size(71, 16)
        Me.labelFileFormat.TabIndex = 2
        Me.labelFileFormat.Text = "File format"
        '
        'labelColorSpace
        '
        Me.labelColorSpace.Location = New System.Drawing.Point(8, 24)
        Me.labelColorSpace.Name = "labelColorSpace"
        Me.labelColorSpace.Size = New System.Drawing.Size(71, 17)
        Me.labelColorSpace.TabIndex = 1
        Me.labelColorSpace.Text = "Color space:"
        '
        'labelPixelFormat
        '
        Me.labelPixelFormat.Location = New System.Drawing.Point(8, 52)
        Me.labelPixelFormat.Name = "labelPixelFormat"
        Me.labelPixelFormat.Size = New System.Drawing.Size(72, 16)
        Me.labelPixelFormat.TabIndex = 0
        Me.labelPixelFormat.Text = "Pixel format: "
        '
        'labelImageSize
        '
        Me.labelImageSize.Location = New System.Drawing.Point(8, 77)
        Me.labelImageSize.Name = "labelImageSize"
        Me.labelImageSize.Size = New System.Drawing.Size(63, 14)
        Me.labelImageSize.TabIndex = 3
        Me.labelImageSize.Text = "Image size:"
        '
        'imageSizeLabel
        '
        Me.imageSizeLabel.Location = New System.Drawing.Point(80, 77)
        Me.imageSizeLabel.Name = "imageSizeLabel"
        Me.imageSizeLabel.Size = New System.Drawing.Size(112, 18)
        Me.imageSizeLabel.TabIndex = 6
        '
        'imageZoomRectangleNavigator
        '
        Me.imageZoomRectangleNavigator.OutlineColor1 = System.Drawing.Color.Red
        Me.imageZoomRectangleNavigator.OutlineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'toolTip
        '
        Me.toolTip.AutomaticDelay = 250
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditMetadataToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(804, 24)
        Me.MenuStrip1.TabIndex = 17
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.menuItemSave, Me.menuItemClose, Me.ToolStripMenuItem1, Me.menuItemChangeThumbnail, Me.menuItemSaveThumbnail, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.OpenToolStripMenuItem.Text = "&Open..."
        '
        'menuItemSave
        '
        Me.menuItemSave.Image = CType(resources.GetObject("menuItemSave.Image"), System.Drawing.Image)
        Me.menuItemSave.Name = "menuItemSave"
        Me.menuItemSave.Size = New System.Drawing.Size(185, 22)
        Me.menuItemSave.Text = "&Save..."
        '
        'menuItemClose
        '
        Me.menuItemClose.Name = "menuItemClose"
        Me.menuItemClose.Size = New System.Drawing.Size(185, 22)
        Me.menuItemClose.Text = "Close"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(182, 6)
        '
        'menuItemChangeThumbnail
        '
        Me.menuItemChangeThumbnail.Name = "menuItemChangeThumbnail"
        Me.menuItemChangeThumbnail.Size = New System.Drawing.Size(185, 22)
        Me.menuItemChangeThumbnail.Text = "&Change Thumbnail..."
        '
        'menuItemSaveThumbnail
        '
        Me.menuItemSaveThumbnail.Name = "menuItemSaveThumbnail"
        Me.menuItemSaveThumbnail.Size = New System.Drawing.Size(185, 22)
        Me.menuItemSaveThumbnail.Text = "Save &Thumbnail..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(182, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'EditMetadataToolStripMenuItem
        '
        Me.EditMetadataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemAddExifTag, Me.menuItemAddIptcTag, Me.ToolStripMenuItem3, Me.menuItemDeleteTag})
        Me.EditMetadataToolStripMenuItem.Name = "EditMetadataToolStripMenuItem"
        Me.EditMetadataToolStripMenuItem.Size = New System.Drawing.Size(86, 20)
        Me.EditMetadataToolStripMenuItem.Text = "&Edit Metadata"
        '
        'menuItemAddExifTag
        '
        Me.menuItemAddExifTag.Name = "menuItemAddExifTag"
        Me.menuItemAddExifTag.Size = New System.Drawing.Size(186, 22)
        Me.menuItemAddExifTag.Text = "Add &EXIF Tag..."
        '
        'menuItemAddIptcTag
        '
        Me.menuItemAddIptcTag.Name = "menuItemAddIptcTag"
        Me.menuItemAddIptcTag.Size = New System.Drawing.Size(186, 22)
        Me.menuItemAddIptcTag.Text = "Add &IPTC Tag..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(183, 6)
        '
        'menuItemDeleteTag
        '
        Me.menuItemDeleteTag.Name = "menuItemDeleteTag"
        Me.menuItemDeleteTag.Size = New System.Drawing.Size(186, 22)
        Me.menuItemDeleteTag.Text = "Delete Selected Tags"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(126, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'mainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(804, 547)
        Me.Controls.Add(Me.informationGroupBox)
        Me.Controls.Add(Me.changeThumbnailButton)
        Me.Controls.Add(Me.saveThumbnailButton)
        Me.Controls.Add(Me.thumbnailBitmapViewer)
        Me.Controls.Add(Me.tabControl)
        Me.Controls.Add(Me.currentFileGroupBox)
        Me.Controls.Add(Me.thumbnailGroupBox)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "mainForm"
        Me.Text = "Metadata Demo"
        Me.tabControl.ResumeLayout(False)
        Me.metaTabPage.ResumeLayout(False)
        Me.metaTabPage.PerformLayout()
        Me.xmpTabPage.ResumeLayout(False)
        Me.imageTabPage.ResumeLayout(False)
        Me.imageTabPage.PerformLayout()
        Me.currentFileGroupBox.ResumeLayout(False)
        Me.currentFileGroupBox.PerformLayout()
        Me.thumbnailGroupBox.ResumeLayout(False)
        Me.informationGroupBox.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
