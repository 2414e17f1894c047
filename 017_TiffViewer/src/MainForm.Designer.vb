Partial Class MainForm
	Inherits System.Windows.Forms.Form

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	''' <summary>
	''' The required designer variable.
	''' </summary>
	Private components As System.ComponentModel.IContainer

#Region "Form members"

	Friend WithEvents panelMain As System.Windows.Forms.Panel
	Friend WithEvents panelThumbnails As System.Windows.Forms.Panel
	Friend WithEvents imageListToolbarImages As System.Windows.Forms.ImageList
	Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
	Friend WithEvents bitmapViewerMainView As Dalrivex.GraphicsMill.WinControls.BitmapViewer
	Friend WithEvents panNavigatorExample As Dalrivex.GraphicsMill.WinControls.PanNavigator
	Friend WithEvents zoomInNavigatorExample As Dalrivex.GraphicsMill.WinControls.ZoomInNavigator
	Friend WithEvents zoomOutNavigatorExample As Dalrivex.GraphicsMill.WinControls.ZoomOutNavigator

	Friend WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog
	Friend WithEvents saveFileDialog As System.Windows.Forms.SaveFileDialog
	Friend WithEvents thumbnailsView As System.Windows.Forms.ListView
	Friend WithEvents zoomRectangleNavigatorExample As Dalrivex.GraphicsMill.WinControls.ZoomRectangleNavigator
	Friend WithEvents printDocument As Dalrivex.GraphicsMill.WinControls.ImagePrintDocument

	Friend WithEvents printDialog As System.Windows.Forms.PrintDialog
	Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog

	Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
	Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
	Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Friend WithEvents openToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents arrowToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents panToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents zoomInToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents zoomOutToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents prevToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents nextToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents profileToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents printToolStripButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents PageSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents zoomToolStripComboBox As System.Windows.Forms.ToolStripComboBox
	Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
	Friend WithEvents zoomRectToolStripButton As System.Windows.Forms.ToolStripButton
#End Region

#Region "Form designer generated code"
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.panelMain = New System.Windows.Forms.Panel()
		Me.bitmapViewerMainView = New Dalrivex.GraphicsMill.WinControls.BitmapViewer()
		Me.panelThumbnails = New System.Windows.Forms.Panel()
		Me.thumbnailsView = New System.Windows.Forms.ListView()
		Me.imageListToolbarImages = New System.Windows.Forms.ImageList(Me.components)
		Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton()
		Me.panNavigatorExample = New Dalrivex.GraphicsMill.WinControls.PanNavigator()
		Me.zoomInNavigatorExample = New Dalrivex.GraphicsMill.WinControls.ZoomInNavigator()
		Me.zoomOutNavigatorExample = New Dalrivex.GraphicsMill.WinControls.ZoomOutNavigator()
		Me.openFileDialog = New System.Windows.Forms.OpenFileDialog()
		Me.saveFileDialog = New System.Windows.Forms.SaveFileDialog()
		Me.zoomRectangleNavigatorExample = New Dalrivex.GraphicsMill.WinControls.ZoomRectangleNavigator()
		Me.printDocument = New Dalrivex.GraphicsMill.WinControls.ImagePrintDocument()
		Me.printDialog = New System.Windows.Forms.PrintDialog()
		Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
		Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
		Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
		Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
		Me.PageSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
		Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
		Me.openToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.prevToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.nextToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
		Me.arrowToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.panToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.zoomInToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.zoomOutToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.zoomRectToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.zoomToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.profileToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
		Me.printToolStripButton = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
		Me.panelMain.SuspendLayout()
		Me.panelThumbnails.SuspendLayout()
		Me.MenuStrip1.SuspendLayout()
		Me.ToolStrip1.SuspendLayout()
		Me.ToolStripContainer1.ContentPanel.SuspendLayout()
		Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
		Me.ToolStripContainer1.SuspendLayout()
		Me.SuspendLayout()
		'
		'panelMain
		'
		Me.panelMain.BackColor = System.Drawing.SystemColors.ControlDark
		Me.panelMain.Controls.Add(Me.bitmapViewerMainView)
		Me.panelMain.Controls.Add(Me.panelThumbnails)
		Me.panelMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelMain.Location = New System.Drawing.Point(0, 0)
		Me.panelMain.Name = "panelMain"
		Me.panelMain.Size = New System.Drawing.Size(792, 524)
		Me.panelMain.TabIndex = 1
		'
		'bitmapViewerMainView
		'
		Me.bitmapViewerMainView.BackColor = System.Drawing.SystemColors.ControlDark
		Me.bitmapViewerMainView.ColorManagementEnabled = True
		Me.bitmapViewerMainView.Cursor = System.Windows.Forms.Cursors.Default
		Me.bitmapViewerMainView.DefaultCursor = System.Windows.Forms.Cursors.Default
		Me.bitmapViewerMainView.Dock = System.Windows.Forms.DockStyle.Fill
		Me.bitmapViewerMainView.Location = New System.Drawing.Point(265, 0)
		Me.bitmapViewerMainView.Name = "bitmapViewerMainView"
		Me.bitmapViewerMainView.ScrollingPosition = New System.Drawing.Point(0, 0)
		Me.bitmapViewerMainView.Size = New System.Drawing.Size(527, 524)
		Me.bitmapViewerMainView.TabIndex = 2
		Me.bitmapViewerMainView.Text = "Picture View"
		Me.bitmapViewerMainView.WorkspaceBorderColor = System.Drawing.Color.DimGray
		Me.bitmapViewerMainView.WorkspaceBorderWidth = 1
		Me.bitmapViewerMainView.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.BestFit
		Me.bitmapViewerMainView.ZoomQuality = Dalrivex.GraphicsMill.WinControls.ZoomQuality.HighQualityBilinear
		'
		'panelThumbnails
		'
		Me.panelThumbnails.AutoScroll = True
		Me.panelThumbnails.BackColor = System.Drawing.SystemColors.Window
		Me.panelThumbnails.Controls.Add(Me.thumbnailsView)
		Me.panelThumbnails.Dock = System.Windows.Forms.DockStyle.[Left]
		Me.panelThumbnails.Location = New System.Drawing.Point(0, 0)
		Me.panelThumbnails.Name = "panelThumbnails"
		Me.panelThumbnails.Size = New System.Drawing.Size(265, 524)
		Me.panelThumbnails.TabIndex = 1
		'
		'thumbnailsView
		'
		Me.thumbnailsView.BackColor = System.Drawing.SystemColors.ControlLight
		Me.thumbnailsView.Dock = System.Windows.Forms.DockStyle.Fill
		Me.thumbnailsView.GridLines = True
		Me.thumbnailsView.Location = New System.Drawing.Point(0, 0)
		Me.thumbnailsView.Name = "thumbnailsView"
		Me.thumbnailsView.Size = New System.Drawing.Size(265, 524)
		Me.thumbnailsView.TabIndex = 0
		Me.thumbnailsView.UseCompatibleStateImageBehavior = False
		'
		'imageListToolbarImages
		'
		Me.imageListToolbarImages.ImageStream = CType(resources.GetObject("imageListToolbarImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imageListToolbarImages.TransparentColor = System.Drawing.Color.Transparent
		Me.imageListToolbarImages.Images.SetKeyName(0, "")
		Me.imageListToolbarImages.Images.SetKeyName(1, "")
		Me.imageListToolbarImages.Images.SetKeyName(2, "")
		Me.imageListToolbarImages.Images.SetKeyName(3, "")
		Me.imageListToolbarImages.Images.SetKeyName(4, "")
		Me.imageListToolbarImages.Images.SetKeyName(5, "")
		Me.imageListToolbarImages.Images.SetKeyName(6, "")
		Me.imageListToolbarImages.Images.SetKeyName(7, "")
		Me.imageListToolbarImages.Images.SetKeyName(8, "")
		Me.imageListToolbarImages.Images.SetKeyName(9, "")
		Me.imageListToolbarImages.Images.SetKeyName(10, "")
		Me.imageListToolbarImages.Images.SetKeyName(11, "")
		Me.imageListToolbarImages.Images.SetKeyName(12, "")
		Me.imageListToolbarImages.Images.SetKeyName(13, "")
		Me.imageListToolbarImages.Images.SetKeyName(14, "")
		Me.imageListToolbarImages.Images.SetKeyName(15, "")
		Me.imageListToolbarImages.Images.SetKeyName(16, "")
		Me.imageListToolbarImages.Images.SetKeyName(17, "")
		'
		'ToolBarButton1
		'
		Me.ToolBarButton1.Name = "ToolBarButton1"
		'
		'openFileDialog
		'
		Me.openFileDialog.InitialDirectory = "..\Sample Files"
		'
		'zoomRectangleNavigatorExample
		'
		Me.zoomRectangleNavigatorExample.OutlineColor1 = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(222, Byte), Integer))
		Me.zoomRectangleNavigatorExample.OutlineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		'
		'printDocument
		'
		Me.printDocument.PrintOptions.FooterFont = New System.Drawing.Font("Arial", 10.0!)
		Me.printDocument.PrintOptions.HeaderFont = New System.Drawing.Font("Arial", 10.0!)
		Me.printDocument.PrintOptions.ImageFitMode = Dalrivex.GraphicsMill.WinControls.ImageFitMode.ZoomToFit
		Me.printDocument.PrintOptions.PlaceholderAutoRotate = True
		Me.printDocument.PrintOptions.PlaceholderSize = New System.Drawing.Size(0, 0)
		Me.printDocument.Source = Nothing
		'
		'printDialog
		'
		Me.printDialog.AllowSomePages = True
		Me.printDialog.Document = Me.printDocument
		'
		'PageSetupDialog1
		'
		Me.PageSetupDialog1.Document = Me.printDocument
		'
		'PrintPreviewDialog1
		'
		Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
		Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
		Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
		Me.PrintPreviewDialog1.Document = Me.printDocument
		Me.PrintPreviewDialog1.Enabled = True
		Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
		Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
		Me.PrintPreviewDialog1.Visible = False
		'
		'MenuStrip1
		'
		Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
		Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
		Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
		Me.MenuStrip1.Name = "MenuStrip1"
		Me.MenuStrip1.Size = New System.Drawing.Size(792, 24)
		Me.MenuStrip1.TabIndex = 4
		Me.MenuStrip1.Text = "MenuStrip1"
		'
		'FileToolStripMenuItem
		'
		Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator5, Me.PageSetupToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripSeparator6, Me.ExitToolStripMenuItem})
		Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
		Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
		Me.FileToolStripMenuItem.Text = "&File"
		'
		'OpenToolStripMenuItem
		'
		Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
		Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
		Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.OpenToolStripMenuItem.Text = "&Open..."
		'
		'ToolStripSeparator5
		'
		Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
		Me.ToolStripSeparator5.Size = New System.Drawing.Size(146, 6)
		'
		'PageSetupToolStripMenuItem
		'
		Me.PageSetupToolStripMenuItem.Name = "PageSetupToolStripMenuItem"
		Me.PageSetupToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.PageSetupToolStripMenuItem.Text = "Page Setup..."
		'
		'PrintPreviewToolStripMenuItem
		'
		Me.PrintPreviewToolStripMenuItem.Enabled = False
		Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
		Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.PrintPreviewToolStripMenuItem.Text = "Print Preview..."
		'
		'PrintToolStripMenuItem
		'
		Me.PrintToolStripMenuItem.Enabled = False
		Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
		Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
		Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.PrintToolStripMenuItem.Text = "Print..."
		'
		'ToolStripSeparator6
		'
		Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
		Me.ToolStripSeparator6.Size = New System.Drawing.Size(146, 6)
		'
		'ExitToolStripMenuItem
		'
		Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
		Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
		Me.ExitToolStripMenuItem.Text = "E&xit"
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
		Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
		Me.AboutToolStripMenuItem.Text = "&About"
		'
		'ToolStrip1
		'
		Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.openToolStripButton, Me.ToolStripSeparator1, Me.prevToolStripButton, Me.nextToolStripButton, Me.ToolStripSeparator3, Me.arrowToolStripButton, Me.panToolStripButton, Me.zoomInToolStripButton, Me.zoomOutToolStripButton, Me.zoomRectToolStripButton, Me.zoomToolStripComboBox, Me.ToolStripSeparator2, Me.profileToolStripButton, Me.ToolStripSeparator4, Me.printToolStripButton})
		Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Size = New System.Drawing.Size(792, 25)
		Me.ToolStrip1.Stretch = True
		Me.ToolStrip1.TabIndex = 5
		Me.ToolStrip1.Text = "ToolStrip1"
		'
		'openToolStripButton
		'
		Me.openToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.openToolStripButton.Image = CType(resources.GetObject("openToolStripButton.Image"), System.Drawing.Image)
		Me.openToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.openToolStripButton.Name = "openToolStripButton"
		Me.openToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.openToolStripButton.Text = "ToolStripButton1"
		Me.openToolStripButton.ToolTipText = "Open TIFF"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
		'
		'prevToolStripButton
		'
		Me.prevToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.prevToolStripButton.Enabled = False
		Me.prevToolStripButton.Image = CType(resources.GetObject("prevToolStripButton.Image"), System.Drawing.Image)
		Me.prevToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.prevToolStripButton.Name = "prevToolStripButton"
		Me.prevToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.prevToolStripButton.Text = "ToolStripButton6"
		Me.prevToolStripButton.ToolTipText = "Previous frame"
		'
		'nextToolStripButton
		'
		Me.nextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.nextToolStripButton.Enabled = False
		Me.nextToolStripButton.Image = CType(resources.GetObject("nextToolStripButton.Image"), System.Drawing.Image)
		Me.nextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.nextToolStripButton.Name = "nextToolStripButton"
		Me.nextToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.nextToolStripButton.Text = "ToolStripButton7"
		Me.nextToolStripButton.ToolTipText = "Next frame"
		'
		'ToolStripSeparator3
		'
		Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
		Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
		'
		'arrowToolStripButton
		'
		Me.arrowToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.arrowToolStripButton.Enabled = False
		Me.arrowToolStripButton.Image = CType(resources.GetObject("arrowToolStripButton.Image"), System.Drawing.Image)
		Me.arrowToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.arrowToolStripButton.Name = "arrowToolStripButton"
		Me.arrowToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.arrowToolStripButton.Text = "ToolStripButton2"
		Me.arrowToolStripButton.ToolTipText = "Pointer tool"
		'
		'panToolStripButton
		'
		Me.panToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.panToolStripButton.Enabled = False
		Me.panToolStripButton.Image = CType(resources.GetObject("panToolStripButton.Image"), System.Drawing.Image)
		Me.panToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.panToolStripButton.Name = "panToolStripButton"
		Me.panToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.panToolStripButton.Text = "ToolStripButton3"
		Me.panToolStripButton.ToolTipText = "Pan tool"
		'
		'zoomInToolStripButton
		'
		Me.zoomInToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.zoomInToolStripButton.Enabled = False
		Me.zoomInToolStripButton.Image = CType(resources.GetObject("zoomInToolStripButton.Image"), System.Drawing.Image)
		Me.zoomInToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.zoomInToolStripButton.Name = "zoomInToolStripButton"
		Me.zoomInToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.zoomInToolStripButton.Text = "ToolStripButton4"
		Me.zoomInToolStripButton.ToolTipText = "Zoom in tool"
		'
		'zoomOutToolStripButton
		'
		Me.zoomOutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.zoomOutToolStripButton.Enabled = False
		Me.zoomOutToolStripButton.Image = CType(resources.GetObject("zoomOutToolStripButton.Image"), System.Drawing.Image)
		Me.zoomOutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.zoomOutToolStripButton.Name = "zoomOutToolStripButton"
		Me.zoomOutToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.zoomOutToolStripButton.Text = "ToolStripButton5"
		Me.zoomOutToolStripButton.ToolTipText = "Zoom out tool"
		'
		'zoomRectToolStripButton
		'
		Me.zoomRectToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.zoomRectToolStripButton.Enabled = False
		Me.zoomRectToolStripButton.Image = CType(resources.GetObject("zoomRectToolStripButton.Image"), System.Drawing.Image)
		Me.zoomRectToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.zoomRectToolStripButton.Name = "zoomRectToolStripButton"
		Me.zoomRectToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.zoomRectToolStripButton.Text = "ToolStripButton1"
		Me.zoomRectToolStripButton.ToolTipText = "Region zoom"
		'
		'zoomToolStripComboBox
		'
		Me.zoomToolStripComboBox.Name = "zoomToolStripComboBox"
		Me.zoomToolStripComboBox.Size = New System.Drawing.Size(121, 25)
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
		'
		'profileToolStripButton
		'
		Me.profileToolStripButton.CheckOnClick = True
		Me.profileToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.profileToolStripButton.Enabled = False
		Me.profileToolStripButton.Image = CType(resources.GetObject("profileToolStripButton.Image"), System.Drawing.Image)
		Me.profileToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.profileToolStripButton.Name = "profileToolStripButton"
		Me.profileToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.profileToolStripButton.Text = "ToolStripButton8"
		Me.profileToolStripButton.ToolTipText = "Enable color management"
		'
		'ToolStripSeparator4
		'
		Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
		Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
		'
		'printToolStripButton
		'
		Me.printToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.printToolStripButton.Enabled = False
		Me.printToolStripButton.Image = CType(resources.GetObject("printToolStripButton.Image"), System.Drawing.Image)
		Me.printToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.printToolStripButton.Name = "printToolStripButton"
		Me.printToolStripButton.Size = New System.Drawing.Size(23, 22)
		Me.printToolStripButton.Text = "ToolStripButton9"
		Me.printToolStripButton.ToolTipText = "Print"
		'
		'ToolStripContainer1
		'
		Me.ToolStripContainer1.ContentPanel.AutoScroll = True
		Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.panelMain)
		Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 524)
		Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
		Me.ToolStripContainer1.Name = "ToolStripContainer1"
		Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 573)
		Me.ToolStripContainer1.TabIndex = 6
		Me.ToolStripContainer1.Text = "ToolStripContainer1"
		'
		'ToolStripContainer1.TopToolStripPanel
		'
		Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
		Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(792, 573)
		Me.Controls.Add(Me.ToolStripContainer1)
		Me.MainMenuStrip = Me.MenuStrip1
		Me.Name = "MainForm"
		Me.Text = "TIFF Viewer Demo"
		Me.panelMain.ResumeLayout(False)
		Me.panelThumbnails.ResumeLayout(False)
		Me.MenuStrip1.ResumeLayout(False)
		Me.MenuStrip1.PerformLayout()
		Me.ToolStrip1.ResumeLayout(False)
		Me.ToolStrip1.PerformLayout()
		Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
		Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
		Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
		Me.ToolStripContainer1.ResumeLayout(False)
		Me.ToolStripContainer1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
