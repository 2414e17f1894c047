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

	Friend WithEvents _bitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer
	Friend WithEvents _fileInfoTabControl As System.Windows.Forms.TabControl
	Friend WithEvents _infoTabPage As System.Windows.Forms.TabPage
	Friend WithEvents _durationLabel As System.Windows.Forms.Label
	Friend WithEvents _fpsLabel As System.Windows.Forms.Label
	Friend WithEvents _fileFormatLabel As System.Windows.Forms.Label
	Friend WithEvents _fileFormatValueLabel As System.Windows.Forms.Label
	Friend WithEvents _durationValueLabel As System.Windows.Forms.Label
	Friend WithEvents _fpsValueLabel As System.Windows.Forms.Label
	Friend WithEvents _readerLabel As System.Windows.Forms.Label
	Friend WithEvents _readerValueLabel As System.Windows.Forms.Label
	Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
	Friend WithEvents _next10SecButton As System.Windows.Forms.Button
	Friend WithEvents _prev10SecButton As System.Windows.Forms.Button
	Friend WithEvents _currentTimeLabel As System.Windows.Forms.Label
	Friend WithEvents _loadFrameButton As System.Windows.Forms.Button
	Friend WithEvents _currentFrameTextBox As System.Windows.Forms.TextBox
	Friend WithEvents _currentFrameLabel As System.Windows.Forms.Label
	Friend WithEvents _trackBar As System.Windows.Forms.TrackBar
	Friend WithEvents _frameCountValueLabel As System.Windows.Forms.Label
	Friend WithEvents _frameCountLabel As System.Windows.Forms.Label
    Friend WithEvents _next1SecButton As System.Windows.Forms.Button
    Friend WithEvents _prev1SecButton As System.Windows.Forms.Button
    Friend WithEvents _next1FrameButton As System.Windows.Forms.Button
    Friend WithEvents _next10FramesButton As System.Windows.Forms.Button
    Friend WithEvents _prev10FramesButton As System.Windows.Forms.Button
    Friend WithEvents _prev1FrameButton As System.Windows.Forms.Button
    Friend WithEvents _tagColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _valueColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _lyricsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _lyricsListView As System.Windows.Forms.ListView
    Friend WithEvents _timeColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _songColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents _fileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _metaDataTabPage As System.Windows.Forms.TabPage
    Friend WithEvents _metaDataListView As System.Windows.Forms.ListView
    Friend WithEvents _indexOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _indexSaveFileDialog As System.Windows.Forms.SaveFileDialog
	Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
	Friend WithEvents _fileMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _openMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _closeMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _div1MenuItem As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents _indexMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _div2MenuItem As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents _exitMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _codecMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _autoMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _qtMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _wmMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _dsMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents _helpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _aboutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _currentlyOpenedLabel As System.Windows.Forms.Label
    Friend WithEvents _pixelFormatValueLabel As System.Windows.Forms.Label
    Friend WithEvents _heightValueLabel As System.Windows.Forms.Label
    Friend WithEvents _widthValueLabel As System.Windows.Forms.Label
    Friend WithEvents _pixelFormatLabel As System.Windows.Forms.Label
    Friend WithEvents _heightLabel As System.Windows.Forms.Label
    Friend WithEvents _widthLabel As System.Windows.Forms.Label

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me._bitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me._fileInfoTabControl = New System.Windows.Forms.TabControl
        Me._infoTabPage = New System.Windows.Forms.TabPage
        Me._next1FrameButton = New System.Windows.Forms.Button
        Me._prev1FrameButton = New System.Windows.Forms.Button
        Me._next10FramesButton = New System.Windows.Forms.Button
        Me._prev10FramesButton = New System.Windows.Forms.Button
        Me._frameCountValueLabel = New System.Windows.Forms.Label
        Me._pixelFormatValueLabel = New System.Windows.Forms.Label
        Me._frameCountLabel = New System.Windows.Forms.Label
        Me._heightValueLabel = New System.Windows.Forms.Label
        Me._next1SecButton = New System.Windows.Forms.Button
        Me._widthValueLabel = New System.Windows.Forms.Label
        Me._prev1SecButton = New System.Windows.Forms.Button
        Me._pixelFormatLabel = New System.Windows.Forms.Label
        Me._next10SecButton = New System.Windows.Forms.Button
        Me._heightLabel = New System.Windows.Forms.Label
        Me._widthLabel = New System.Windows.Forms.Label
        Me._prev10SecButton = New System.Windows.Forms.Button
        Me._currentTimeLabel = New System.Windows.Forms.Label
        Me._loadFrameButton = New System.Windows.Forms.Button
        Me._currentFrameTextBox = New System.Windows.Forms.TextBox
        Me._currentFrameLabel = New System.Windows.Forms.Label
        Me._readerValueLabel = New System.Windows.Forms.Label
        Me._readerLabel = New System.Windows.Forms.Label
        Me._fpsValueLabel = New System.Windows.Forms.Label
        Me._durationValueLabel = New System.Windows.Forms.Label
        Me._fileFormatValueLabel = New System.Windows.Forms.Label
        Me._fpsLabel = New System.Windows.Forms.Label
        Me._durationLabel = New System.Windows.Forms.Label
        Me._fileFormatLabel = New System.Windows.Forms.Label
        Me._metaDataTabPage = New System.Windows.Forms.TabPage
        Me._metaDataListView = New System.Windows.Forms.ListView
        Me._tagColumnHeader = New System.Windows.Forms.ColumnHeader
        Me._valueColumnHeader = New System.Windows.Forms.ColumnHeader
        Me._lyricsTabPage = New System.Windows.Forms.TabPage
        Me._lyricsListView = New System.Windows.Forms.ListView
        Me._timeColumnHeader = New System.Windows.Forms.ColumnHeader
        Me._songColumnHeader = New System.Windows.Forms.ColumnHeader
        Me._trackBar = New System.Windows.Forms.TrackBar
        Me._openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me._fileNameTextBox = New System.Windows.Forms.TextBox
        Me._indexOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me._indexSaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me._fileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._openMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._closeMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._div1MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me._indexMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._div2MenuItem = New System.Windows.Forms.ToolStripSeparator
        Me._exitMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._codecMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._autoMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._qtMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._wmMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._dsMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._helpMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._aboutMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._currentlyOpenedLabel = New System.Windows.Forms.Label
        Me._fileInfoTabControl.SuspendLayout()
        Me._infoTabPage.SuspendLayout()
        Me._metaDataTabPage.SuspendLayout()
        Me._lyricsTabPage.SuspendLayout()
        CType(Me._trackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_bitmapViewer
        '
        Me._bitmapViewer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me._bitmapViewer.BackColor = System.Drawing.Color.White
        Me._bitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me._bitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me._bitmapViewer.Location = New System.Drawing.Point(8, 54)
        Me._bitmapViewer.Name = "_bitmapViewer"
        Me._bitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me._bitmapViewer.Size = New System.Drawing.Size(590, 521)
        Me._bitmapViewer.TabIndex = 1
        Me._bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
        '
        '_fileInfoTabControl
        '
        Me._fileInfoTabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._fileInfoTabControl.Controls.Add(Me._infoTabPage)
        Me._fileInfoTabControl.Controls.Add(Me._metaDataTabPage)
        Me._fileInfoTabControl.Controls.Add(Me._lyricsTabPage)
        Me._fileInfoTabControl.Location = New System.Drawing.Point(604, 35)
        Me._fileInfoTabControl.Name = "_fileInfoTabControl"
        Me._fileInfoTabControl.SelectedIndex = 0
        Me._fileInfoTabControl.Size = New System.Drawing.Size(344, 540)
        Me._fileInfoTabControl.TabIndex = 1
        '
        '_infoTabPage
        '
        Me._infoTabPage.BackColor = System.Drawing.Color.Transparent
        Me._infoTabPage.Controls.Add(Me._next1FrameButton)
        Me._infoTabPage.Controls.Add(Me._prev1FrameButton)
        Me._infoTabPage.Controls.Add(Me._next10FramesButton)
        Me._infoTabPage.Controls.Add(Me._prev10FramesButton)
        Me._infoTabPage.Controls.Add(Me._frameCountValueLabel)
        Me._infoTabPage.Controls.Add(Me._pixelFormatValueLabel)
        Me._infoTabPage.Controls.Add(Me._frameCountLabel)
        Me._infoTabPage.Controls.Add(Me._heightValueLabel)
        Me._infoTabPage.Controls.Add(Me._next1SecButton)
        Me._infoTabPage.Controls.Add(Me._widthValueLabel)
        Me._infoTabPage.Controls.Add(Me._prev1SecButton)
        Me._infoTabPage.Controls.Add(Me._pixelFormatLabel)
        Me._infoTabPage.Controls.Add(Me._next10SecButton)
        Me._infoTabPage.Controls.Add(Me._heightLabel)
        Me._infoTabPage.Controls.Add(Me._widthLabel)
        Me._infoTabPage.Controls.Add(Me._prev10SecButton)
        Me._infoTabPage.Controls.Add(Me._currentTimeLabel)
        Me._infoTabPage.Controls.Add(Me._loadFrameButton)
        Me._infoTabPage.Controls.Add(Me._currentFrameTextBox)
        Me._infoTabPage.Controls.Add(Me._currentFrameLabel)
        Me._infoTabPage.Controls.Add(Me._readerValueLabel)
        Me._infoTabPage.Controls.Add(Me._readerLabel)
        Me._infoTabPage.Controls.Add(Me._fpsValueLabel)
        Me._infoTabPage.Controls.Add(Me._durationValueLabel)
        Me._infoTabPage.Controls.Add(Me._fileFormatValueLabel)
        Me._infoTabPage.Controls.Add(Me._fpsLabel)
        Me._infoTabPage.Controls.Add(Me._durationLabel)
        Me._infoTabPage.Controls.Add(Me._fileFormatLabel)
        Me._infoTabPage.Location = New System.Drawing.Point(4, 22)
        Me._infoTabPage.Name = "_infoTabPage"
        Me._infoTabPage.Size = New System.Drawing.Size(336, 514)
        Me._infoTabPage.TabIndex = 0
        Me._infoTabPage.Text = "Information"
        Me._infoTabPage.UseVisualStyleBackColor = True
        '
        '_next1FrameButton
        '
        Me._next1FrameButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._next1FrameButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._next1FrameButton.Location = New System.Drawing.Point(168, 392)
        Me._next1FrameButton.Name = "_next1FrameButton"
        Me._next1FrameButton.Size = New System.Drawing.Size(48, 23)
        Me._next1FrameButton.TabIndex = 32
        Me._next1FrameButton.Text = "1 >"
        '
        '_prev1FrameButton
        '
        Me._prev1FrameButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._prev1FrameButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._prev1FrameButton.Location = New System.Drawing.Point(120, 392)
        Me._prev1FrameButton.Name = "_prev1FrameButton"
        Me._prev1FrameButton.Size = New System.Drawing.Size(48, 23)
        Me._prev1FrameButton.TabIndex = 31
        Me._prev1FrameButton.Text = "< 1"
        '
        '_next10FramesButton
        '
        Me._next10FramesButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._next10FramesButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._next10FramesButton.Location = New System.Drawing.Point(216, 392)
        Me._next10FramesButton.Name = "_next10FramesButton"
        Me._next10FramesButton.Size = New System.Drawing.Size(64, 23)
        Me._next10FramesButton.TabIndex = 30
        Me._next10FramesButton.Text = "10 >>"
        '
        '_prev10FramesButton
        '
        Me._prev10FramesButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._prev10FramesButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._prev10FramesButton.Location = New System.Drawing.Point(56, 392)
        Me._prev10FramesButton.Name = "_prev10FramesButton"
        Me._prev10FramesButton.Size = New System.Drawing.Size(64, 23)
        Me._prev10FramesButton.TabIndex = 29
        Me._prev10FramesButton.Text = "<< 10"
        '
        '_frameCountValueLabel
        '
        Me._frameCountValueLabel.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me._frameCountValueLabel.Location = New System.Drawing.Point(128, 169)
        Me._frameCountValueLabel.Name = "_frameCountValueLabel"
        Me._frameCountValueLabel.Size = New System.Drawing.Size(104, 24)
        Me._frameCountValueLabel.TabIndex = 27
        Me._frameCountValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_pixelFormatValueLabel
        '
        Me._pixelFormatValueLabel.Location = New System.Drawing.Point(128, 282)
        Me._pixelFormatValueLabel.Name = "_pixelFormatValueLabel"
        Me._pixelFormatValueLabel.Size = New System.Drawing.Size(104, 24)
        Me._pixelFormatValueLabel.TabIndex = 11
        Me._pixelFormatValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_frameCountLabel
        '
        Me._frameCountLabel.AutoSize = True
        Me._frameCountLabel.Location = New System.Drawing.Point(16, 172)
        Me._frameCountLabel.Name = "_frameCountLabel"
        Me._frameCountLabel.Size = New System.Drawing.Size(75, 13)
        Me._frameCountLabel.TabIndex = 26
        Me._frameCountLabel.Text = "Frames Count:"
        Me._frameCountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_heightValueLabel
        '
        Me._heightValueLabel.Location = New System.Drawing.Point(128, 245)
        Me._heightValueLabel.Name = "_heightValueLabel"
        Me._heightValueLabel.Size = New System.Drawing.Size(104, 24)
        Me._heightValueLabel.TabIndex = 10
        Me._heightValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_next1SecButton
        '
        Me._next1SecButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._next1SecButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._next1SecButton.Location = New System.Drawing.Point(168, 456)
        Me._next1SecButton.Name = "_next1SecButton"
        Me._next1SecButton.Size = New System.Drawing.Size(48, 23)
        Me._next1SecButton.TabIndex = 25
        Me._next1SecButton.Text = "1 sec >"
        '
        '_widthValueLabel
        '
        Me._widthValueLabel.Location = New System.Drawing.Point(128, 208)
        Me._widthValueLabel.Name = "_widthValueLabel"
        Me._widthValueLabel.Size = New System.Drawing.Size(104, 24)
        Me._widthValueLabel.TabIndex = 9
        Me._widthValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_prev1SecButton
        '
        Me._prev1SecButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._prev1SecButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._prev1SecButton.Location = New System.Drawing.Point(120, 456)
        Me._prev1SecButton.Name = "_prev1SecButton"
        Me._prev1SecButton.Size = New System.Drawing.Size(48, 23)
        Me._prev1SecButton.TabIndex = 24
        Me._prev1SecButton.Text = "< 1 sec"
        '
        '_pixelFormatLabel
        '
        Me._pixelFormatLabel.AutoSize = True
        Me._pixelFormatLabel.Location = New System.Drawing.Point(17, 285)
        Me._pixelFormatLabel.Name = "_pixelFormatLabel"
        Me._pixelFormatLabel.Size = New System.Drawing.Size(99, 13)
        Me._pixelFormatLabel.TabIndex = 5
        Me._pixelFormatLabel.Text = "Frame Pixel Format:"
        Me._pixelFormatLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_next10SecButton
        '
        Me._next10SecButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._next10SecButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._next10SecButton.Location = New System.Drawing.Point(216, 456)
        Me._next10SecButton.Name = "_next10SecButton"
        Me._next10SecButton.Size = New System.Drawing.Size(64, 23)
        Me._next10SecButton.TabIndex = 23
        Me._next10SecButton.Text = "10 sec >>"
        '
        '_heightLabel
        '
        Me._heightLabel.AutoSize = True
        Me._heightLabel.Location = New System.Drawing.Point(17, 248)
        Me._heightLabel.Name = "_heightLabel"
        Me._heightLabel.Size = New System.Drawing.Size(73, 13)
        Me._heightLabel.TabIndex = 4
        Me._heightLabel.Text = "Frame Height:"
        Me._heightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_widthLabel
        '
        Me._widthLabel.AutoSize = True
        Me._widthLabel.Location = New System.Drawing.Point(16, 211)
        Me._widthLabel.Name = "_widthLabel"
        Me._widthLabel.Size = New System.Drawing.Size(70, 13)
        Me._widthLabel.TabIndex = 3
        Me._widthLabel.Text = "Frame Width:"
        Me._widthLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_prev10SecButton
        '
        Me._prev10SecButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._prev10SecButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._prev10SecButton.Location = New System.Drawing.Point(56, 456)
        Me._prev10SecButton.Name = "_prev10SecButton"
        Me._prev10SecButton.Size = New System.Drawing.Size(64, 23)
        Me._prev10SecButton.TabIndex = 22
        Me._prev10SecButton.Text = "<< 10 sec"
        '
        '_currentTimeLabel
        '
        Me._currentTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._currentTimeLabel.Location = New System.Drawing.Point(50, 432)
        Me._currentTimeLabel.Name = "_currentTimeLabel"
        Me._currentTimeLabel.Size = New System.Drawing.Size(208, 16)
        Me._currentTimeLabel.TabIndex = 21
        Me._currentTimeLabel.Text = "Current Time: "
        '
        '_loadFrameButton
        '
        Me._loadFrameButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._loadFrameButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._loadFrameButton.Location = New System.Drawing.Point(217, 357)
        Me._loadFrameButton.Name = "_loadFrameButton"
        Me._loadFrameButton.Size = New System.Drawing.Size(32, 22)
        Me._loadFrameButton.TabIndex = 20
        Me._loadFrameButton.Text = ">>"
        '
        '_currentFrameTextBox
        '
        Me._currentFrameTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._currentFrameTextBox.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me._currentFrameTextBox.Location = New System.Drawing.Point(138, 358)
        Me._currentFrameTextBox.Name = "_currentFrameTextBox"
        Me._currentFrameTextBox.Size = New System.Drawing.Size(72, 20)
        Me._currentFrameTextBox.TabIndex = 18
        '
        '_currentFrameLabel
        '
        Me._currentFrameLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._currentFrameLabel.AutoSize = True
        Me._currentFrameLabel.Location = New System.Drawing.Point(50, 360)
        Me._currentFrameLabel.Name = "_currentFrameLabel"
        Me._currentFrameLabel.Size = New System.Drawing.Size(76, 13)
        Me._currentFrameLabel.TabIndex = 19
        Me._currentFrameLabel.Text = "Current Frame:"
        '
        '_readerValueLabel
        '
        Me._readerValueLabel.Location = New System.Drawing.Point(128, 17)
        Me._readerValueLabel.Name = "_readerValueLabel"
        Me._readerValueLabel.Size = New System.Drawing.Size(104, 24)
        Me._readerValueLabel.TabIndex = 13
        Me._readerValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_readerLabel
        '
        Me._readerLabel.AutoSize = True
        Me._readerLabel.Location = New System.Drawing.Point(16, 20)
        Me._readerLabel.Name = "_readerLabel"
        Me._readerLabel.Size = New System.Drawing.Size(45, 13)
        Me._readerLabel.TabIndex = 12
        Me._readerLabel.Text = "Reader:"
        Me._readerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_fpsValueLabel
        '
        Me._fpsValueLabel.Location = New System.Drawing.Point(128, 131)
        Me._fpsValueLabel.Name = "_fpsValueLabel"
        Me._fpsValueLabel.Size = New System.Drawing.Size(104, 24)
        Me._fpsValueLabel.TabIndex = 8
        Me._fpsValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_durationValueLabel
        '
        Me._durationValueLabel.Location = New System.Drawing.Point(128, 93)
        Me._durationValueLabel.Name = "_durationValueLabel"
        Me._durationValueLabel.Size = New System.Drawing.Size(104, 24)
        Me._durationValueLabel.TabIndex = 7
        Me._durationValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_fileFormatValueLabel
        '
        Me._fileFormatValueLabel.Location = New System.Drawing.Point(128, 55)
        Me._fileFormatValueLabel.Name = "_fileFormatValueLabel"
        Me._fileFormatValueLabel.Size = New System.Drawing.Size(104, 24)
        Me._fileFormatValueLabel.TabIndex = 6
        Me._fileFormatValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_fpsLabel
        '
        Me._fpsLabel.AutoSize = True
        Me._fpsLabel.Location = New System.Drawing.Point(16, 134)
        Me._fpsLabel.Name = "_fpsLabel"
        Me._fpsLabel.Size = New System.Drawing.Size(102, 13)
        Me._fpsLabel.TabIndex = 2
        Me._fpsLabel.Text = "Frames per Second:"
        Me._fpsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_durationLabel
        '
        Me._durationLabel.AutoSize = True
        Me._durationLabel.Location = New System.Drawing.Point(16, 96)
        Me._durationLabel.Name = "_durationLabel"
        Me._durationLabel.Size = New System.Drawing.Size(50, 13)
        Me._durationLabel.TabIndex = 1
        Me._durationLabel.Text = "Duration:"
        Me._durationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_fileFormatLabel
        '
        Me._fileFormatLabel.AutoSize = True
        Me._fileFormatLabel.Location = New System.Drawing.Point(16, 58)
        Me._fileFormatLabel.Name = "_fileFormatLabel"
        Me._fileFormatLabel.Size = New System.Drawing.Size(61, 13)
        Me._fileFormatLabel.TabIndex = 0
        Me._fileFormatLabel.Text = "File Format:"
        Me._fileFormatLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_metaDataTabPage
        '
        Me._metaDataTabPage.Controls.Add(Me._metaDataListView)
        Me._metaDataTabPage.Location = New System.Drawing.Point(4, 22)
        Me._metaDataTabPage.Name = "_metaDataTabPage"
        Me._metaDataTabPage.Size = New System.Drawing.Size(336, 514)
        Me._metaDataTabPage.TabIndex = 1
        Me._metaDataTabPage.Text = "Data"
        Me._metaDataTabPage.UseVisualStyleBackColor = True
        '
        '_metaDataListView
        '
        Me._metaDataListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._metaDataListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._tagColumnHeader, Me._valueColumnHeader})
        Me._metaDataListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me._metaDataListView.HoverSelection = True
        Me._metaDataListView.Location = New System.Drawing.Point(8, 7)
        Me._metaDataListView.Name = "_metaDataListView"
        Me._metaDataListView.Size = New System.Drawing.Size(320, 500)
        Me._metaDataListView.TabIndex = 0
        Me._metaDataListView.UseCompatibleStateImageBehavior = False
        Me._metaDataListView.View = System.Windows.Forms.View.Details
        '
        '_tagColumnHeader
        '
        Me._tagColumnHeader.Text = "Tag"
        Me._tagColumnHeader.Width = 150
        '
        '_valueColumnHeader
        '
        Me._valueColumnHeader.Text = "Value"
        Me._valueColumnHeader.Width = 160
        '
        '_lyricsTabPage
        '
        Me._lyricsTabPage.Controls.Add(Me._lyricsListView)
        Me._lyricsTabPage.Location = New System.Drawing.Point(4, 22)
        Me._lyricsTabPage.Name = "_lyricsTabPage"
        Me._lyricsTabPage.Size = New System.Drawing.Size(336, 514)
        Me._lyricsTabPage.TabIndex = 2
        Me._lyricsTabPage.Text = "Synchronised Lyrics"
        Me._lyricsTabPage.UseVisualStyleBackColor = True
        '
        '_lyricsListView
        '
        Me._lyricsListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._lyricsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._timeColumnHeader, Me._songColumnHeader})
        Me._lyricsListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me._lyricsListView.HoverSelection = True
        Me._lyricsListView.Location = New System.Drawing.Point(8, 7)
        Me._lyricsListView.Name = "_lyricsListView"
        Me._lyricsListView.Size = New System.Drawing.Size(320, 500)
        Me._lyricsListView.TabIndex = 1
        Me._lyricsListView.UseCompatibleStateImageBehavior = False
        Me._lyricsListView.View = System.Windows.Forms.View.Details
        '
        '_timeColumnHeader
        '
        Me._timeColumnHeader.Text = "Time"
        Me._timeColumnHeader.Width = 150
        '
        '_songColumnHeader
        '
        Me._songColumnHeader.Text = "Song Text"
        Me._songColumnHeader.Width = 160
        '
        '_trackBar
        '
        Me._trackBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._trackBar.Location = New System.Drawing.Point(40, 592)
        Me._trackBar.Name = "_trackBar"
        Me._trackBar.Size = New System.Drawing.Size(878, 45)
        Me._trackBar.TabIndex = 2
        '
        '_openFileDialog
        '
        Me._openFileDialog.Filter = "All Files|*.*"
        Me._openFileDialog.InitialDirectory = "..\Sample Files"
        '
        '_fileNameTextBox
        '
        Me._fileNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._fileNameTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._fileNameTextBox.Location = New System.Drawing.Point(64, 35)
        Me._fileNameTextBox.Name = "_fileNameTextBox"
        Me._fileNameTextBox.ReadOnly = True
        Me._fileNameTextBox.Size = New System.Drawing.Size(510, 13)
        Me._fileNameTextBox.TabIndex = 2
        Me._fileNameTextBox.TabStop = False
        Me._fileNameTextBox.WordWrap = False
        '
        '_indexOpenFileDialog
        '
        Me._indexOpenFileDialog.Filter = "All files|*.*"
        '
        '_indexSaveFileDialog
        '
        Me._indexSaveFileDialog.Filter = "All files|*.*"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._fileMenuItem, Me._codecMenuItem, Me._helpMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(958, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '_fileMenuItem
        '
        Me._fileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._openMenuItem, Me._closeMenuItem, Me._div1MenuItem, Me._indexMenuItem, Me._div2MenuItem, Me._exitMenuItem})
        Me._fileMenuItem.Name = "_fileMenuItem"
        Me._fileMenuItem.Size = New System.Drawing.Size(35, 20)
        Me._fileMenuItem.Text = "&File"
        '
        '_openMenuItem
        '
        Me._openMenuItem.Image = CType(resources.GetObject("_openMenuItem.Image"), System.Drawing.Image)
        Me._openMenuItem.Name = "_openMenuItem"
        Me._openMenuItem.Size = New System.Drawing.Size(136, 22)
        Me._openMenuItem.Text = "&Open..."
        '
        '_closeMenuItem
        '
        Me._closeMenuItem.Name = "_closeMenuItem"
        Me._closeMenuItem.Size = New System.Drawing.Size(136, 22)
        Me._closeMenuItem.Text = "&Close"
        '
        '_div1MenuItem
        '
        Me._div1MenuItem.Name = "_div1MenuItem"
        Me._div1MenuItem.Size = New System.Drawing.Size(133, 6)
        '
        '_indexMenuItem
        '
        Me._indexMenuItem.Name = "_indexMenuItem"
        Me._indexMenuItem.Size = New System.Drawing.Size(136, 22)
        Me._indexMenuItem.Text = "&Index ASF..."
        '
        '_div2MenuItem
        '
        Me._div2MenuItem.Name = "_div2MenuItem"
        Me._div2MenuItem.Size = New System.Drawing.Size(133, 6)
        '
        '_exitMenuItem
        '
        Me._exitMenuItem.Name = "_exitMenuItem"
        Me._exitMenuItem.Size = New System.Drawing.Size(136, 22)
        Me._exitMenuItem.Text = "E&xit"
        '
        '_codecMenuItem
        '
        Me._codecMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._autoMenuItem, Me._qtMenuItem, Me._wmMenuItem, Me._dsMenuItem})
        Me._codecMenuItem.Name = "_codecMenuItem"
        Me._codecMenuItem.Size = New System.Drawing.Size(49, 20)
        Me._codecMenuItem.Text = "&Codec"
        '
        '_autoMenuItem
        '
        Me._autoMenuItem.Checked = True
        Me._autoMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me._autoMenuItem.Name = "_autoMenuItem"
        Me._autoMenuItem.Size = New System.Drawing.Size(148, 22)
        Me._autoMenuItem.Text = "&Auto"
        '
        '_qtMenuItem
        '
        Me._qtMenuItem.Name = "_qtMenuItem"
        Me._qtMenuItem.Size = New System.Drawing.Size(148, 22)
        Me._qtMenuItem.Text = "&Quick Time"
        '
        '_wmMenuItem
        '
        Me._wmMenuItem.Name = "_wmMenuItem"
        Me._wmMenuItem.Size = New System.Drawing.Size(148, 22)
        Me._wmMenuItem.Text = "&Windows Media"
        '
        '_dsMenuItem
        '
        Me._dsMenuItem.Name = "_dsMenuItem"
        Me._dsMenuItem.Size = New System.Drawing.Size(148, 22)
        Me._dsMenuItem.Text = "&Direct Show"
        '
        '_helpMenuItem
        '
        Me._helpMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._aboutMenuItem})
        Me._helpMenuItem.Name = "_helpMenuItem"
        Me._helpMenuItem.Size = New System.Drawing.Size(40, 20)
        Me._helpMenuItem.Text = "&Help"
        '
        '_aboutMenuItem
        '
        Me._aboutMenuItem.Name = "_aboutMenuItem"
        Me._aboutMenuItem.Size = New System.Drawing.Size(103, 22)
        Me._aboutMenuItem.Text = "&About"
        '
        '_currentlyOpenedLabel
        '
        Me._currentlyOpenedLabel.AutoSize = True
        Me._currentlyOpenedLabel.Location = New System.Drawing.Point(5, 35)
        Me._currentlyOpenedLabel.Name = "_currentlyOpenedLabel"
        Me._currentlyOpenedLabel.Size = New System.Drawing.Size(57, 13)
        Me._currentlyOpenedLabel.TabIndex = 5
        Me._currentlyOpenedLabel.Text = "File Name:"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(958, 661)
        Me.Controls.Add(Me._currentlyOpenedLabel)
        Me.Controls.Add(Me._trackBar)
        Me.Controls.Add(Me._fileInfoTabControl)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me._bitmapViewer)
        Me.Controls.Add(Me._fileNameTextBox)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(500, 250)
        Me.Name = "Form1"
        Me.Text = "Media Data Viewer"
        Me._fileInfoTabControl.ResumeLayout(False)
        Me._infoTabPage.ResumeLayout(False)
        Me._infoTabPage.PerformLayout()
        Me._metaDataTabPage.ResumeLayout(False)
        Me._lyricsTabPage.ResumeLayout(False)
        CType(Me._trackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
