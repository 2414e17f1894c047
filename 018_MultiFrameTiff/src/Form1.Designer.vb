Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents _buttonRemove As System.Windows.Forms.Button
    Friend WithEvents _buttonAdd As System.Windows.Forms.Button
    Friend WithEvents _groupBoxSelectedFiles As System.Windows.Forms.GroupBox
    Friend WithEvents _thumbnailListViewSelectedFiles As Dalrivex.GraphicsMill.WinControls.ThumbnailListView
    Friend WithEvents _buttonSave As System.Windows.Forms.Button
    Friend WithEvents _buttonDown As System.Windows.Forms.Button
    Friend WithEvents _buttonUp As System.Windows.Forms.Button
    Friend WithEvents menuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents _saveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents menuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents _contextMenuThumbnailView As System.Windows.Forms.ContextMenu
    Friend WithEvents _menuItemDetailedInfo As System.Windows.Forms.MenuItem
    Friend WithEvents _menuItemIcons As System.Windows.Forms.MenuItem
    Friend WithEvents _menuItemList As System.Windows.Forms.MenuItem
    Friend WithEvents _menuItemThumbnails As System.Windows.Forms.MenuItem
    Friend WithEvents _groupBoxFiles As System.Windows.Forms.GroupBox
    Friend WithEvents _thumbnailListViewFiles As Dalrivex.GraphicsMill.WinControls.ThumbnailListView
    Friend WithEvents _groupBoxDirectory As System.Windows.Forms.GroupBox
    Friend WithEvents _buttonDirectoryOpen As System.Windows.Forms.Button
    Friend WithEvents _textBoxDirectory As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuItemSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _menuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuItemEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuItemAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuItemRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _menuItemUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuItemDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _menuItemCompression As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _folderBrowserDialog As System.Windows.Forms.FolderBrowserDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me._buttonRemove = New System.Windows.Forms.Button
        Me._buttonAdd = New System.Windows.Forms.Button
        Me._groupBoxSelectedFiles = New System.Windows.Forms.GroupBox
        Me._thumbnailListViewSelectedFiles = New Dalrivex.GraphicsMill.WinControls.ThumbnailListView
        Me._buttonSave = New System.Windows.Forms.Button
        Me._buttonDown = New System.Windows.Forms.Button
        Me._buttonUp = New System.Windows.Forms.Button
        Me.menuItem1 = New System.Windows.Forms.MenuItem
        Me._saveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.menuItem2 = New System.Windows.Forms.MenuItem
        Me._contextMenuThumbnailView = New System.Windows.Forms.ContextMenu
        Me._menuItemDetailedInfo = New System.Windows.Forms.MenuItem
        Me._menuItemIcons = New System.Windows.Forms.MenuItem
        Me._menuItemList = New System.Windows.Forms.MenuItem
        Me._menuItemThumbnails = New System.Windows.Forms.MenuItem
        Me._groupBoxFiles = New System.Windows.Forms.GroupBox
        Me._thumbnailListViewFiles = New Dalrivex.GraphicsMill.WinControls.ThumbnailListView
        Me._groupBoxDirectory = New System.Windows.Forms.GroupBox
        Me._buttonDirectoryOpen = New System.Windows.Forms.Button
        Me._textBoxDirectory = New System.Windows.Forms.TextBox
        Me._folderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._menuItemSave = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me._menuItemExit = New System.Windows.Forms.ToolStripMenuItem
        Me._menuItemEdit = New System.Windows.Forms.ToolStripMenuItem
        Me._menuItemAdd = New System.Windows.Forms.ToolStripMenuItem
        Me._menuItemRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me._menuItemUp = New System.Windows.Forms.ToolStripMenuItem
        Me._menuItemDown = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._menuItemCompression = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._groupBoxSelectedFiles.SuspendLayout()
        Me._groupBoxFiles.SuspendLayout()
        Me._groupBoxDirectory.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_buttonRemove
        '
        Me._buttonRemove.Enabled = False
        Me._buttonRemove.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._buttonRemove.Location = New System.Drawing.Point(398, 190)
        Me._buttonRemove.Name = "_buttonRemove"
        Me._buttonRemove.Size = New System.Drawing.Size(72, 23)
        Me._buttonRemove.TabIndex = 11
        Me._buttonRemove.Text = "<< Remove"
        '
        '_buttonAdd
        '
        Me._buttonAdd.Enabled = False
        Me._buttonAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._buttonAdd.Location = New System.Drawing.Point(398, 161)
        Me._buttonAdd.Name = "_buttonAdd"
        Me._buttonAdd.Size = New System.Drawing.Size(72, 23)
        Me._buttonAdd.TabIndex = 10
        Me._buttonAdd.Text = "Add >>"
        '
        '_groupBoxSelectedFiles
        '
        Me._groupBoxSelectedFiles.Controls.Add(Me._thumbnailListViewSelectedFiles)
        Me._groupBoxSelectedFiles.Controls.Add(Me._buttonSave)
        Me._groupBoxSelectedFiles.Controls.Add(Me._buttonDown)
        Me._groupBoxSelectedFiles.Controls.Add(Me._buttonUp)
        Me._groupBoxSelectedFiles.Location = New System.Drawing.Point(476, 86)
        Me._groupBoxSelectedFiles.Name = "_groupBoxSelectedFiles"
        Me._groupBoxSelectedFiles.Size = New System.Drawing.Size(384, 416)
        Me._groupBoxSelectedFiles.TabIndex = 9
        Me._groupBoxSelectedFiles.TabStop = False
        Me._groupBoxSelectedFiles.Text = "Selected Files"
        '
        '_thumbnailListViewSelectedFiles
        '
        Me._thumbnailListViewSelectedFiles.AllowDrop = True
        Me._thumbnailListViewSelectedFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me._thumbnailListViewSelectedFiles.ListItemBackgroundImage = Nothing
        Me._thumbnailListViewSelectedFiles.ListItemForegroundImage = Nothing
        Me._thumbnailListViewSelectedFiles.Location = New System.Drawing.Point(8, 48)
        Me._thumbnailListViewSelectedFiles.MultiSelect = False
        Me._thumbnailListViewSelectedFiles.Name = "_thumbnailListViewSelectedFiles"
        Me._thumbnailListViewSelectedFiles.Size = New System.Drawing.Size(368, 360)
        Me._thumbnailListViewSelectedFiles.TabIndex = 4
        Me._thumbnailListViewSelectedFiles.Text = "thumbnailListView2"
        Me._thumbnailListViewSelectedFiles.ThumbnailSize = New System.Drawing.Size(100, 100)
        Me._thumbnailListViewSelectedFiles.UseDragToMove = False
        '
        '_buttonSave
        '
        Me._buttonSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._buttonSave.Location = New System.Drawing.Point(253, 16)
        Me._buttonSave.Name = "_buttonSave"
        Me._buttonSave.Size = New System.Drawing.Size(104, 23)
        Me._buttonSave.TabIndex = 3
        Me._buttonSave.Text = "Save..."
        '
        '_buttonDown
        '
        Me._buttonDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._buttonDown.Location = New System.Drawing.Point(141, 16)
        Me._buttonDown.Name = "_buttonDown"
        Me._buttonDown.Size = New System.Drawing.Size(104, 23)
        Me._buttonDown.TabIndex = 2
        Me._buttonDown.Text = "Shift Forward"
        '
        '_buttonUp
        '
        Me._buttonUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._buttonUp.Location = New System.Drawing.Point(29, 16)
        Me._buttonUp.Name = "_buttonUp"
        Me._buttonUp.Size = New System.Drawing.Size(104, 23)
        Me._buttonUp.TabIndex = 1
        Me._buttonUp.Text = "Shift Backward"
        '
        'menuItem1
        '
        Me.menuItem1.Index = -1
        Me.menuItem1.Text = ""
        '
        '_saveFileDialog
        '
        Me._saveFileDialog.Filter = "Tiff files|*.tif"
        '
        'menuItem2
        '
        Me.menuItem2.Index = -1
        Me.menuItem2.Text = ""
        '
        '_contextMenuThumbnailView
        '
        Me._contextMenuThumbnailView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me._menuItemDetailedInfo, Me._menuItemIcons, Me._menuItemList, Me._menuItemThumbnails})
        '
        '_menuItemDetailedInfo
        '
        Me._menuItemDetailedInfo.Index = 0
        Me._menuItemDetailedInfo.Text = "Detailed Information"
        '
        '_menuItemIcons
        '
        Me._menuItemIcons.Index = 1
        Me._menuItemIcons.Text = "Icons"
        '
        '_menuItemList
        '
        Me._menuItemList.Index = 2
        Me._menuItemList.Text = "List"
        '
        '_menuItemThumbnails
        '
        Me._menuItemThumbnails.Index = 3
        Me._menuItemThumbnails.Text = "Thumbnails"
        '
        '_groupBoxFiles
        '
        Me._groupBoxFiles.Controls.Add(Me._thumbnailListViewFiles)
        Me._groupBoxFiles.Location = New System.Drawing.Point(8, 84)
        Me._groupBoxFiles.Name = "_groupBoxFiles"
        Me._groupBoxFiles.Size = New System.Drawing.Size(384, 416)
        Me._groupBoxFiles.TabIndex = 8
        Me._groupBoxFiles.TabStop = False
        Me._groupBoxFiles.Text = "Files"
        '
        '_thumbnailListViewFiles
        '
        Me._thumbnailListViewFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me._thumbnailListViewFiles.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(0, "Display Name", 200, System.Windows.Forms.HorizontalAlignment.Left))
        Me._thumbnailListViewFiles.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(-1, "Path", 200, System.Windows.Forms.HorizontalAlignment.Left))
        Me._thumbnailListViewFiles.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(1, "File Size", 200, System.Windows.Forms.HorizontalAlignment.Left))
        Me._thumbnailListViewFiles.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(2, "Type", 200, System.Windows.Forms.HorizontalAlignment.Left))
        Me._thumbnailListViewFiles.Columns.Add(New Dalrivex.GraphicsMill.WinControls.ListColumn(3, "Creation Date", 200, System.Windows.Forms.HorizontalAlignment.Left))
        Me._thumbnailListViewFiles.ContextMenu = Me._contextMenuThumbnailView
        Me._thumbnailListViewFiles.ListItemBackgroundImage = Nothing
        Me._thumbnailListViewFiles.ListItemForegroundImage = Nothing
        Me._thumbnailListViewFiles.Location = New System.Drawing.Point(8, 16)
        Me._thumbnailListViewFiles.Name = "_thumbnailListViewFiles"
        Me._thumbnailListViewFiles.Size = New System.Drawing.Size(368, 392)
        Me._thumbnailListViewFiles.TabIndex = 0
        Me._thumbnailListViewFiles.Text = "thumbnailListView1"
        Me._thumbnailListViewFiles.ThumbnailSize = New System.Drawing.Size(100, 100)
        Me._thumbnailListViewFiles.UseDragToMove = False
        '
        '_groupBoxDirectory
        '
        Me._groupBoxDirectory.Controls.Add(Me._buttonDirectoryOpen)
        Me._groupBoxDirectory.Controls.Add(Me._textBoxDirectory)
        Me._groupBoxDirectory.Location = New System.Drawing.Point(8, 30)
        Me._groupBoxDirectory.Name = "_groupBoxDirectory"
        Me._groupBoxDirectory.Size = New System.Drawing.Size(384, 48)
        Me._groupBoxDirectory.TabIndex = 7
        Me._groupBoxDirectory.TabStop = False
        Me._groupBoxDirectory.Text = "Directory"
        '
        '_buttonDirectoryOpen
        '
        Me._buttonDirectoryOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._buttonDirectoryOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._buttonDirectoryOpen.Location = New System.Drawing.Point(352, 16)
        Me._buttonDirectoryOpen.Name = "_buttonDirectoryOpen"
        Me._buttonDirectoryOpen.Size = New System.Drawing.Size(24, 23)
        Me._buttonDirectoryOpen.TabIndex = 1
        Me._buttonDirectoryOpen.Text = "..."
        '
        '_textBoxDirectory
        '
        Me._textBoxDirectory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me._textBoxDirectory.Location = New System.Drawing.Point(11, 18)
        Me._textBoxDirectory.Name = "_textBoxDirectory"
        Me._textBoxDirectory.Size = New System.Drawing.Size(333, 20)
        Me._textBoxDirectory.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me._menuItemEdit, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(868, 24)
        Me.MenuStrip1.TabIndex = 12
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._menuItemSave, Me.ToolStripSeparator2, Me._menuItemExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        '_menuItemSave
        '
        Me._menuItemSave.Image = CType(resources.GetObject("_menuItemSave.Image"), System.Drawing.Image)
        Me._menuItemSave.Name = "_menuItemSave"
        Me._menuItemSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me._menuItemSave.Size = New System.Drawing.Size(152, 22)
        Me._menuItemSave.Text = "&Save..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(149, 6)
        '
        '_menuItemExit
        '
        Me._menuItemExit.Name = "_menuItemExit"
        Me._menuItemExit.Size = New System.Drawing.Size(152, 22)
        Me._menuItemExit.Text = "E&xit"
        '
        '_menuItemEdit
        '
        Me._menuItemEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._menuItemAdd, Me._menuItemRemove, Me.ToolStripSeparator1, Me._menuItemUp, Me._menuItemDown})
        Me._menuItemEdit.Name = "_menuItemEdit"
        Me._menuItemEdit.Size = New System.Drawing.Size(37, 20)
        Me._menuItemEdit.Text = "&Edit"
        '
        '_menuItemAdd
        '
        Me._menuItemAdd.Name = "_menuItemAdd"
        Me._menuItemAdd.Size = New System.Drawing.Size(152, 22)
        Me._menuItemAdd.Text = "&Add"
        '
        '_menuItemRemove
        '
        Me._menuItemRemove.Name = "_menuItemRemove"
        Me._menuItemRemove.Size = New System.Drawing.Size(152, 22)
        Me._menuItemRemove.Text = "&Remove"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        '_menuItemUp
        '
        Me._menuItemUp.Image = CType(resources.GetObject("_menuItemUp.Image"), System.Drawing.Image)
        Me._menuItemUp.Name = "_menuItemUp"
        Me._menuItemUp.Size = New System.Drawing.Size(152, 22)
        Me._menuItemUp.Text = "Shift &Backward"
        '
        '_menuItemDown
        '
        Me._menuItemDown.Image = CType(resources.GetObject("_menuItemDown.Image"), System.Drawing.Image)
        Me._menuItemDown.Name = "_menuItemDown"
        Me._menuItemDown.Size = New System.Drawing.Size(152, 22)
        Me._menuItemDown.Text = "Shift &Forward"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._menuItemCompression})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        '_menuItemCompression
        '
        Me._menuItemCompression.CheckOnClick = True
        Me._menuItemCompression.Name = "_menuItemCompression"
        Me._menuItemCompression.Size = New System.Drawing.Size(165, 22)
        Me._menuItemCompression.Text = "&Compress On Save"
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
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(868, 510)
        Me.Controls.Add(Me._groupBoxDirectory)
        Me.Controls.Add(Me._buttonRemove)
        Me.Controls.Add(Me._buttonAdd)
        Me.Controls.Add(Me._groupBoxSelectedFiles)
        Me.Controls.Add(Me._groupBoxFiles)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "Multiframe TIFF Sample"
        Me._groupBoxSelectedFiles.ResumeLayout(False)
        Me._groupBoxFiles.ResumeLayout(False)
        Me._groupBoxDirectory.ResumeLayout(False)
        Me._groupBoxDirectory.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
