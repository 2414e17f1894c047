Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        CloseGif()
        DeleteTempFile()

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _openMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _closeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _saveFrameAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _exitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _transformMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResizeGifToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptimizeGifToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _helpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _aboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _bitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Friend WithEvents _thumbnailsListView As System.Windows.Forms.ListView
    Friend WithEvents _infoTreeView As System.Windows.Forms.TreeView
    Friend WithEvents _thumbnailsImageList As System.Windows.Forms.ImageList
    Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _saveFileDialog As System.Windows.Forms.SaveFileDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me._thumbnailsListView = New System.Windows.Forms.ListView
        Me._thumbnailsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me._infoTreeView = New System.Windows.Forms.TreeView
        Me._openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me._saveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._openMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._saveMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._saveAsMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._closeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me._saveFrameAsMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me._exitMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._transformMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResizeGifToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptimizeGifToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._helpMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._aboutMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._bitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_thumbnailsListView
        '
        Me._thumbnailsListView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me._thumbnailsListView.HideSelection = False
        Me._thumbnailsListView.LargeImageList = Me._thumbnailsImageList
        Me._thumbnailsListView.Location = New System.Drawing.Point(5, 31)
        Me._thumbnailsListView.MultiSelect = False
        Me._thumbnailsListView.Name = "_thumbnailsListView"
        Me._thumbnailsListView.Size = New System.Drawing.Size(254, 196)
        Me._thumbnailsListView.TabIndex = 1
        Me._thumbnailsListView.UseCompatibleStateImageBehavior = False
        '
        '_thumbnailsImageList
        '
        Me._thumbnailsImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me._thumbnailsImageList.ImageSize = New System.Drawing.Size(16, 16)
        Me._thumbnailsImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        '_infoTreeView
        '
        Me._infoTreeView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me._infoTreeView.HideSelection = False
        Me._infoTreeView.Location = New System.Drawing.Point(5, 233)
        Me._infoTreeView.Name = "_infoTreeView"
        Me._infoTreeView.Size = New System.Drawing.Size(254, 203)
        Me._infoTreeView.TabIndex = 0
        '
        '_openFileDialog
        '
        Me._openFileDialog.Filter = "Gif files|*.gif|All files|*.*"
        Me._openFileDialog.InitialDirectory = "..\Sample Files"
        '
        '_saveFileDialog
        '
        Me._saveFileDialog.DefaultExt = "bmp"
        Me._saveFileDialog.Filter = "Bitmap|*.bmp"
        Me._saveFileDialog.RestoreDirectory = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me._transformMenuItem, Me._helpMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(592, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._openMenuItem, Me._saveMenuItem, Me._saveAsMenuItem, Me._closeMenuItem, Me.ToolStripMenuItem1, Me._saveFrameAsMenuItem, Me.ToolStripMenuItem2, Me._exitMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        '_openMenuItem
        '
        Me._openMenuItem.Image = CType(resources.GetObject("_openMenuItem.Image"), System.Drawing.Image)
        Me._openMenuItem.Name = "_openMenuItem"
        Me._openMenuItem.Size = New System.Drawing.Size(158, 22)
        Me._openMenuItem.Text = "Open"
        '
        '_saveMenuItem
        '
        Me._saveMenuItem.Image = CType(resources.GetObject("_saveMenuItem.Image"), System.Drawing.Image)
        Me._saveMenuItem.Name = "_saveMenuItem"
        Me._saveMenuItem.Size = New System.Drawing.Size(158, 22)
        Me._saveMenuItem.Text = "Save"
        '
        '_saveAsMenuItem
        '
        Me._saveAsMenuItem.Name = "_saveAsMenuItem"
        Me._saveAsMenuItem.Size = New System.Drawing.Size(158, 22)
        Me._saveAsMenuItem.Text = "Save As..."
        '
        '_closeMenuItem
        '
        Me._closeMenuItem.Name = "_closeMenuItem"
        Me._closeMenuItem.Size = New System.Drawing.Size(158, 22)
        Me._closeMenuItem.Text = "Close"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(155, 6)
        '
        '_saveFrameAsMenuItem
        '
        Me._saveFrameAsMenuItem.Name = "_saveFrameAsMenuItem"
        Me._saveFrameAsMenuItem.Size = New System.Drawing.Size(158, 22)
        Me._saveFrameAsMenuItem.Text = "Save Frame As..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(155, 6)
        '
        '_exitMenuItem
        '
        Me._exitMenuItem.Name = "_exitMenuItem"
        Me._exitMenuItem.Size = New System.Drawing.Size(158, 22)
        Me._exitMenuItem.Text = "Exit"
        '
        '_transformMenuItem
        '
        Me._transformMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ResizeGifToolStripMenuItem, Me.OptimizeGifToolStripMenuItem})
        Me._transformMenuItem.Name = "_transformMenuItem"
        Me._transformMenuItem.Size = New System.Drawing.Size(68, 20)
        Me._transformMenuItem.Text = "Transform"
        '
        'ResizeGifToolStripMenuItem
        '
        Me.ResizeGifToolStripMenuItem.Name = "ResizeGifToolStripMenuItem"
        Me.ResizeGifToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.ResizeGifToolStripMenuItem.Text = "Resize Gif..."
        '
        'OptimizeGifToolStripMenuItem
        '
        Me.OptimizeGifToolStripMenuItem.Name = "OptimizeGifToolStripMenuItem"
        Me.OptimizeGifToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.OptimizeGifToolStripMenuItem.Text = "Optimize Gif..."
        '
        '_helpMenuItem
        '
        Me._helpMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._aboutMenuItem})
        Me._helpMenuItem.Name = "_helpMenuItem"
        Me._helpMenuItem.Size = New System.Drawing.Size(40, 20)
        Me._helpMenuItem.Text = "Help"
        '
        '_aboutMenuItem
        '
        Me._aboutMenuItem.Name = "_aboutMenuItem"
        Me._aboutMenuItem.Size = New System.Drawing.Size(115, 22)
        Me._aboutMenuItem.Text = "About..."
        '
        '_bitmapViewer
        '
        Me._bitmapViewer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me._bitmapViewer.BackColor = System.Drawing.Color.White
        Me._bitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me._bitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me._bitmapViewer.Location = New System.Drawing.Point(265, 31)
        Me._bitmapViewer.Name = "_bitmapViewer"
        Me._bitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me._bitmapViewer.Size = New System.Drawing.Size(322, 405)
        Me._bitmapViewer.TabIndex = 0
        Me._bitmapViewer.ZoomMode = CType(0, Dalrivex.GraphicsMill.WinControls.ZoomMode)
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 441)
        Me.Controls.Add(Me._bitmapViewer)
        Me.Controls.Add(Me._thumbnailsListView)
        Me.Controls.Add(Me._infoTreeView)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(584, 440)
        Me.Name = "Form1"
        Me.Text = "AnimatedGif Sample"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
