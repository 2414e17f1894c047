<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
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

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents frameSizeLabel As System.Windows.Forms.Label
    Friend WithEvents audioTrackCountLabel As System.Windows.Forms.Label
    Friend WithEvents videoCodecLabel As System.Windows.Forms.Label
    Friend WithEvents frameCountLabel As System.Windows.Forms.Label
    Friend WithEvents durationLabel As System.Windows.Forms.Label
    Friend WithEvents _trackBar As System.Windows.Forms.TrackBar
    Friend WithEvents _bitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseFileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFrameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportAudioMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbouMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents currentFrameTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents currentTimeLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents prev10SecButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents goButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents prevFrameButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents nextFrameButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents next10SecButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.durationLabel = New System.Windows.Forms.Label
        Me.frameCountLabel = New System.Windows.Forms.Label
        Me.videoCodecLabel = New System.Windows.Forms.Label
        Me.audioTrackCountLabel = New System.Windows.Forms.Label
        Me.frameSizeLabel = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me._trackBar = New System.Windows.Forms.TrackBar
        Me._bitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseFileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveFrameMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportAudioMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbouMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.currentTimeLabel = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.currentFrameTextBox = New System.Windows.Forms.ToolStripTextBox
        Me.goButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.prev10SecButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.prevFrameButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.nextFrameButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.next10SecButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.GroupBox1.SuspendLayout()
        CType(Me._trackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.InitialDirectory = "..\Sample Files"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Frame Count:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Compressor ID:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(9, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Duration:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(9, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Audiotrack Count:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.durationLabel)
        Me.GroupBox1.Controls.Add(Me.frameCountLabel)
        Me.GroupBox1.Controls.Add(Me.videoCodecLabel)
        Me.GroupBox1.Controls.Add(Me.audioTrackCountLabel)
        Me.GroupBox1.Controls.Add(Me.frameSizeLabel)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(542, 34)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 152)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File Info"
        '
        'durationLabel
        '
        Me.durationLabel.Location = New System.Drawing.Point(104, 24)
        Me.durationLabel.Name = "durationLabel"
        Me.durationLabel.Size = New System.Drawing.Size(128, 16)
        Me.durationLabel.TabIndex = 13
        '
        'frameCountLabel
        '
        Me.frameCountLabel.Location = New System.Drawing.Point(104, 48)
        Me.frameCountLabel.Name = "frameCountLabel"
        Me.frameCountLabel.Size = New System.Drawing.Size(128, 16)
        Me.frameCountLabel.TabIndex = 12
        '
        'videoCodecLabel
        '
        Me.videoCodecLabel.Location = New System.Drawing.Point(104, 72)
        Me.videoCodecLabel.Name = "videoCodecLabel"
        Me.videoCodecLabel.Size = New System.Drawing.Size(128, 16)
        Me.videoCodecLabel.TabIndex = 11
        '
        'audioTrackCountLabel
        '
        Me.audioTrackCountLabel.Location = New System.Drawing.Point(104, 120)
        Me.audioTrackCountLabel.Name = "audioTrackCountLabel"
        Me.audioTrackCountLabel.Size = New System.Drawing.Size(128, 16)
        Me.audioTrackCountLabel.TabIndex = 10
        '
        'frameSizeLabel
        '
        Me.frameSizeLabel.Location = New System.Drawing.Point(104, 96)
        Me.frameSizeLabel.Name = "frameSizeLabel"
        Me.frameSizeLabel.Size = New System.Drawing.Size(128, 16)
        Me.frameSizeLabel.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(9, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 16)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Frame Size:"
        '
        '_trackBar
        '
        Me._trackBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._trackBar.AutoSize = False
        Me._trackBar.Location = New System.Drawing.Point(8, 479)
        Me._trackBar.Name = "_trackBar"
        Me._trackBar.Size = New System.Drawing.Size(528, 27)
        Me._trackBar.TabIndex = 8
        '
        '_bitmapViewer
        '
        Me._bitmapViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._bitmapViewer.BackColor = System.Drawing.Color.White
        Me._bitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me._bitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me._bitmapViewer.Location = New System.Drawing.Point(8, 34)
        Me._bitmapViewer.Name = "_bitmapViewer"
        Me._bitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me._bitmapViewer.Size = New System.Drawing.Size(528, 439)
        Me._bitmapViewer.TabIndex = 9
        Me._bitmapViewer.Text = "BitmapViewer1"
        Me._bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.BestFit
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(792, 24)
        Me.MenuStrip1.TabIndex = 18
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFileMenuItem, Me.CloseFileMenuItem, Me.ToolStripSeparator1, Me.SaveFrameMenuItem, Me.ExportAudioMenuItem, Me.ToolStripSeparator2, Me.ExitMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'OpenFileMenuItem
        '
        Me.OpenFileMenuItem.Image = CType(resources.GetObject("OpenFileMenuItem.Image"), System.Drawing.Image)
        Me.OpenFileMenuItem.Name = "OpenFileMenuItem"
        Me.OpenFileMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenFileMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.OpenFileMenuItem.Text = "&Open File..."
        '
        'CloseFileMenuItem
        '
        Me.CloseFileMenuItem.Name = "CloseFileMenuItem"
        Me.CloseFileMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.CloseFileMenuItem.Text = "&Close File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(183, 6)
        '
        'SaveFrameMenuItem
        '
        Me.SaveFrameMenuItem.Image = CType(resources.GetObject("SaveFrameMenuItem.Image"), System.Drawing.Image)
        Me.SaveFrameMenuItem.Name = "SaveFrameMenuItem"
        Me.SaveFrameMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveFrameMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.SaveFrameMenuItem.Text = "&Save Frame..."
        '
        'ExportAudioMenuItem
        '
        Me.ExportAudioMenuItem.Name = "ExportAudioMenuItem"
        Me.ExportAudioMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.ExportAudioMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ExportAudioMenuItem.Text = "&Export Audio..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(183, 6)
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.ExitMenuItem.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbouMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AbouMenuItem
        '
        Me.AbouMenuItem.Name = "AbouMenuItem"
        Me.AbouMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.AbouMenuItem.Text = "&About"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.currentTimeLabel, Me.ToolStripSeparator3, Me.ToolStripLabel1, Me.currentFrameTextBox, Me.goButton, Me.ToolStripSeparator9, Me.ToolStripLabel3, Me.ToolStripSeparator4, Me.prev10SecButton, Me.ToolStripSeparator5, Me.prevFrameButton, Me.ToolStripSeparator7, Me.nextFrameButton, Me.ToolStripSeparator8, Me.next10SecButton, Me.ToolStripSeparator6})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(792, 25)
        Me.ToolStrip1.TabIndex = 20
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(76, 22)
        Me.ToolStripLabel2.Text = "Current Time: "
        '
        'currentTimeLabel
        '
        Me.currentTimeLabel.Name = "currentTimeLabel"
        Me.currentTimeLabel.Size = New System.Drawing.Size(51, 22)
        Me.currentTimeLabel.Text = "00:00:00"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(112, 22)
        Me.ToolStripLabel1.Text = "Current Frame Index:"
        '
        'currentFrameTextBox
        '
        Me.currentFrameTextBox.Name = "currentFrameTextBox"
        Me.currentFrameTextBox.Size = New System.Drawing.Size(100, 25)
        '
        'goButton
        '
        Me.goButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.goButton.Image = CType(resources.GetObject("goButton.Image"), System.Drawing.Image)
        Me.goButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.goButton.Name = "goButton"
        Me.goButton.Size = New System.Drawing.Size(24, 22)
        Me.goButton.Text = "Go"
        Me.goButton.ToolTipText = "Switch to selected frame"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(82, 22)
        Me.ToolStripLabel3.Tag = "                                "
        Me.ToolStripLabel3.Text = "                         "
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'prev10SecButton
        '
        Me.prev10SecButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.prev10SecButton.Image = CType(resources.GetObject("prev10SecButton.Image"), System.Drawing.Image)
        Me.prev10SecButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev10SecButton.Name = "prev10SecButton"
        Me.prev10SecButton.Size = New System.Drawing.Size(61, 22)
        Me.prev10SecButton.Text = "<< 10 sec"
        Me.prev10SecButton.ToolTipText = "Rewind 10 seconds back "
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'prevFrameButton
        '
        Me.prevFrameButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.prevFrameButton.Image = CType(resources.GetObject("prevFrameButton.Image"), System.Drawing.Image)
        Me.prevFrameButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prevFrameButton.Name = "prevFrameButton"
        Me.prevFrameButton.Size = New System.Drawing.Size(55, 22)
        Me.prevFrameButton.Text = "<< 1 sec"
        Me.prevFrameButton.ToolTipText = "Rewind 1 second back "
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'nextFrameButton
        '
        Me.nextFrameButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.nextFrameButton.Image = CType(resources.GetObject("nextFrameButton.Image"), System.Drawing.Image)
        Me.nextFrameButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.nextFrameButton.Name = "nextFrameButton"
        Me.nextFrameButton.Size = New System.Drawing.Size(55, 22)
        Me.nextFrameButton.Text = "1 sec >>"
        Me.nextFrameButton.ToolTipText = "Rewind 1 seconds forward"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'next10SecButton
        '
        Me.next10SecButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.next10SecButton.Image = CType(resources.GetObject("next10SecButton.Image"), System.Drawing.Image)
        Me.next10SecButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.next10SecButton.Name = "next10SecButton"
        Me.next10SecButton.Size = New System.Drawing.Size(61, 22)
        Me.next10SecButton.Text = "10 sec >>"
        Me.next10SecButton.ToolTipText = "Rewind 10 seconds forward"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me._bitmapViewer)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me._trackBar)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(792, 549)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanelVisible = False
        Me.ToolStripContainer1.Size = New System.Drawing.Size(792, 573)
        Me.ToolStripContainer1.TabIndex = 21
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Form1"
        Me.Text = "AVI Viewer"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me._trackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
