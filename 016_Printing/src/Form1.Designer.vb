Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents layoutComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents previewButton As System.Windows.Forms.Button
    Friend WithEvents printButton As System.Windows.Forms.Button
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents printSizeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents clearAllButton As System.Windows.Forms.Button
    Friend WithEvents addFolderButton As System.Windows.Forms.Button
    Friend WithEvents addFilesButton As System.Windows.Forms.Button
    Friend WithEvents folderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents openFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents printPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents printModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents imageList1 As System.Windows.Forms.ImageList
    Friend WithEvents printDocument1 As Dalrivex.GraphicsMill.WinControls.ImagePrintDocument
    Friend WithEvents filesListView As Dalrivex.GraphicsMill.WinControls.ThumbnailListView
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents ThumbnailsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents DetailsMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PageSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents removeSelectedButton As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.groupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.printModeComboBox = New System.Windows.Forms.ComboBox
        Me.layoutComboBox = New System.Windows.Forms.ComboBox
        Me.previewButton = New System.Windows.Forms.Button
        Me.printButton = New System.Windows.Forms.Button
        Me.label2 = New System.Windows.Forms.Label
        Me.printSizeComboBox = New System.Windows.Forms.ComboBox
        Me.label1 = New System.Windows.Forms.Label
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.removeSelectedButton = New System.Windows.Forms.Button
        Me.filesListView = New Dalrivex.GraphicsMill.WinControls.ThumbnailListView
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.ThumbnailsMenuItem = New System.Windows.Forms.MenuItem
        Me.DetailsMenuItem = New System.Windows.Forms.MenuItem
        Me.clearAllButton = New System.Windows.Forms.Button
        Me.addFolderButton = New System.Windows.Forms.Button
        Me.addFilesButton = New System.Windows.Forms.Button
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.folderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.openFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.pageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.printDocument1 = New Dalrivex.GraphicsMill.WinControls.ImagePrintDocument
        Me.printPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.PageSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.groupBox2.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox2
        '
        Me.groupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox2.Controls.Add(Me.Label3)
        Me.groupBox2.Controls.Add(Me.printModeComboBox)
        Me.groupBox2.Controls.Add(Me.layoutComboBox)
        Me.groupBox2.Controls.Add(Me.previewButton)
        Me.groupBox2.Controls.Add(Me.printButton)
        Me.groupBox2.Controls.Add(Me.label2)
        Me.groupBox2.Controls.Add(Me.printSizeComboBox)
        Me.groupBox2.Controls.Add(Me.label1)
        Me.groupBox2.Location = New System.Drawing.Point(640, 27)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(224, 128)
        Me.groupBox2.TabIndex = 13
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Print Mode"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(8, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 18)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Print mode:"
        '
        'printModeComboBox
        '
        Me.printModeComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.printModeComboBox.Items.AddRange(New Object() {"Crop to fit", "Shrink to fit", "Resize to fit"})
        Me.printModeComboBox.Location = New System.Drawing.Point(72, 64)
        Me.printModeComboBox.Name = "printModeComboBox"
        Me.printModeComboBox.Size = New System.Drawing.Size(144, 21)
        Me.printModeComboBox.TabIndex = 6
        '
        'layoutComboBox
        '
        Me.layoutComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.layoutComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.layoutComboBox.Items.AddRange(New Object() {"Full page print", "Multiple images print", "Contact sheet print"})
        Me.layoutComboBox.Location = New System.Drawing.Point(72, 16)
        Me.layoutComboBox.Name = "layoutComboBox"
        Me.layoutComboBox.Size = New System.Drawing.Size(144, 21)
        Me.layoutComboBox.TabIndex = 0
        '
        'previewButton
        '
        Me.previewButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.previewButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.previewButton.Location = New System.Drawing.Point(10, 94)
        Me.previewButton.Name = "previewButton"
        Me.previewButton.Size = New System.Drawing.Size(96, 23)
        Me.previewButton.TabIndex = 2
        Me.previewButton.Text = "Pre&view"
        '
        'printButton
        '
        Me.printButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.printButton.Location = New System.Drawing.Point(118, 94)
        Me.printButton.Name = "printButton"
        Me.printButton.Size = New System.Drawing.Size(96, 23)
        Me.printButton.TabIndex = 3
        Me.printButton.Text = "&Print"
        '
        'label2
        '
        Me.label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label2.Location = New System.Drawing.Point(8, 42)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(56, 18)
        Me.label2.TabIndex = 5
        Me.label2.Text = "Print size:"
        '
        'printSizeComboBox
        '
        Me.printSizeComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.printSizeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.printSizeComboBox.Items.AddRange(New Object() {"Real size", "10 x 15 cm", "15 x 20 cm", "20 x 30 cm"})
        Me.printSizeComboBox.Location = New System.Drawing.Point(72, 40)
        Me.printSizeComboBox.Name = "printSizeComboBox"
        Me.printSizeComboBox.Size = New System.Drawing.Size(144, 21)
        Me.printSizeComboBox.TabIndex = 1
        '
        'label1
        '
        Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label1.Location = New System.Drawing.Point(8, 18)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 16)
        Me.label1.TabIndex = 4
        Me.label1.Text = "Layout:"
        '
        'groupBox1
        '
        Me.groupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupBox1.Controls.Add(Me.removeSelectedButton)
        Me.groupBox1.Controls.Add(Me.filesListView)
        Me.groupBox1.Controls.Add(Me.clearAllButton)
        Me.groupBox1.Controls.Add(Me.addFolderButton)
        Me.groupBox1.Controls.Add(Me.addFilesButton)
        Me.groupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupBox1.Location = New System.Drawing.Point(8, 27)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(626, 549)
        Me.groupBox1.TabIndex = 12
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Source Files"
        '
        'removeSelectedButton
        '
        Me.removeSelectedButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.removeSelectedButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.removeSelectedButton.Location = New System.Drawing.Point(248, 517)
        Me.removeSelectedButton.Name = "removeSelectedButton"
        Me.removeSelectedButton.Size = New System.Drawing.Size(112, 23)
        Me.removeSelectedButton.TabIndex = 5
        Me.removeSelectedButton.Text = "&Remove Selected"
        '
        'filesListView
        '
        Me.filesListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filesListView.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(0, "Name", 150, System.Windows.Forms.HorizontalAlignment.Left))
        Me.filesListView.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(2, "Type", 100, System.Windows.Forms.HorizontalAlignment.Left))
        Me.filesListView.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(1, "Size", 60, System.Windows.Forms.HorizontalAlignment.Left))
        Me.filesListView.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(3, "Creation Date", 90, System.Windows.Forms.HorizontalAlignment.Left))
        Me.filesListView.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(-1, "Full Path", 200, System.Windows.Forms.HorizontalAlignment.Left))
        Me.filesListView.ContextMenu = Me.ContextMenu1
        Me.filesListView.ListItemBackgroundImage = Nothing
        Me.filesListView.ListItemForegroundImage = Nothing
        Me.filesListView.Location = New System.Drawing.Point(8, 16)
        Me.filesListView.Name = "filesListView"
        Me.filesListView.Size = New System.Drawing.Size(610, 493)
        Me.filesListView.SortOnColumnClick = True
        Me.filesListView.TabIndex = 4
        Me.filesListView.Text = "ThumbnailListView1"
        Me.filesListView.ThumbnailSize = New System.Drawing.Size(100, 100)
        Me.filesListView.UseDragToMove = True
        Me.filesListView.View = Dalrivex.GraphicsMill.WinControls.View.Details
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ThumbnailsMenuItem, Me.DetailsMenuItem})
        '
        'ThumbnailsMenuItem
        '
        Me.ThumbnailsMenuItem.Index = 0
        Me.ThumbnailsMenuItem.Text = "Thumbnails"
        '
        'DetailsMenuItem
        '
        Me.DetailsMenuItem.Index = 1
        Me.DetailsMenuItem.Text = "Details"
        '
        'clearAllButton
        '
        Me.clearAllButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.clearAllButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.clearAllButton.Location = New System.Drawing.Point(368, 517)
        Me.clearAllButton.Name = "clearAllButton"
        Me.clearAllButton.Size = New System.Drawing.Size(112, 23)
        Me.clearAllButton.TabIndex = 3
        Me.clearAllButton.Text = "Re&move All"
        '
        'addFolderButton
        '
        Me.addFolderButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.addFolderButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.addFolderButton.Location = New System.Drawing.Point(128, 517)
        Me.addFolderButton.Name = "addFolderButton"
        Me.addFolderButton.Size = New System.Drawing.Size(112, 23)
        Me.addFolderButton.TabIndex = 2
        Me.addFolderButton.Text = "A&dd Folder..."
        '
        'addFilesButton
        '
        Me.addFilesButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.addFilesButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.addFilesButton.Location = New System.Drawing.Point(8, 517)
        Me.addFilesButton.Name = "addFilesButton"
        Me.addFilesButton.Size = New System.Drawing.Size(112, 23)
        Me.addFilesButton.TabIndex = 1
        Me.addFilesButton.Text = "Add &Files..."
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "")
        '
        'folderBrowserDialog1
        '
        Me.folderBrowserDialog1.ShowNewFolderButton = False
        '
        'openFileDialog1
        '
        Me.openFileDialog1.Filter = "All Files|*.*|Tiff|*.tif|Jpeg|*.jpg|Png|*.png|Bitmap|*.bmp|Gif|*.gif"
        Me.openFileDialog1.Multiselect = True
        '
        'pageSetupDialog1
        '
        Me.pageSetupDialog1.Document = Me.printDocument1
        '
        'printDocument1
        '
        Me.printDocument1.PrintOptions.FooterFont = New System.Drawing.Font("Arial", 10.0!)
        Me.printDocument1.PrintOptions.HeaderFont = New System.Drawing.Font("Arial", 10.0!)
        Me.printDocument1.PrintOptions.PlaceholderSize = New System.Drawing.Size(0, 0)
        Me.printDocument1.Source = Nothing
        '
        'printPreviewDialog1
        '
        Me.printPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.printPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.printPreviewDialog1.Document = Me.printDocument1
        Me.printPreviewDialog1.Enabled = True
        Me.printPreviewDialog1.Icon = CType(resources.GetObject("printPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.printPreviewDialog1.Name = "printPreviewDialog1"
        Me.printPreviewDialog1.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.PrintToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(874, 24)
        Me.MenuStrip1.TabIndex = 14
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddFilesToolStripMenuItem, Me.AddFolderToolStripMenuItem, Me.RemoveAllToolStripMenuItem, Me.ToolStripSeparator1, Me.PageSetupToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'AddFilesToolStripMenuItem
        '
        Me.AddFilesToolStripMenuItem.Image = CType(resources.GetObject("AddFilesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddFilesToolStripMenuItem.Name = "AddFilesToolStripMenuItem"
        Me.AddFilesToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.AddFilesToolStripMenuItem.Text = "Add &Files..."
        '
        'AddFolderToolStripMenuItem
        '
        Me.AddFolderToolStripMenuItem.Name = "AddFolderToolStripMenuItem"
        Me.AddFolderToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.AddFolderToolStripMenuItem.Text = "Add Fol&der..."
        '
        'RemoveAllToolStripMenuItem
        '
        Me.RemoveAllToolStripMenuItem.Image = CType(resources.GetObject("RemoveAllToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveAllToolStripMenuItem.Name = "RemoveAllToolStripMenuItem"
        Me.RemoveAllToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.RemoveAllToolStripMenuItem.Text = "Remove All"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(138, 6)
        '
        'PageSetupToolStripMenuItem
        '
        Me.PageSetupToolStripMenuItem.Name = "PageSetupToolStripMenuItem"
        Me.PageSetupToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.PageSetupToolStripMenuItem.Text = "Page &Setup..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(138, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PreviewToolStripMenuItem, Me.PrintToolStripMenuItem1})
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(41, 20)
        Me.PrintToolStripMenuItem.Text = "&Print"
        '
        'PreviewToolStripMenuItem
        '
        Me.PreviewToolStripMenuItem.Name = "PreviewToolStripMenuItem"
        Me.PreviewToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.PreviewToolStripMenuItem.Text = "Pre&view"
        '
        'PrintToolStripMenuItem1
        '
        Me.PrintToolStripMenuItem1.Image = CType(resources.GetObject("PrintToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem1.Name = "PrintToolStripMenuItem1"
        Me.PrintToolStripMenuItem1.Size = New System.Drawing.Size(112, 22)
        Me.PrintToolStripMenuItem1.Text = "&Print"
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
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(874, 585)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(752, 200)
        Me.Name = "Form1"
        Me.Text = "Printing Demo"
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
