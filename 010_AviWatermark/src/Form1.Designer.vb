Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents browseImageButton As System.Windows.Forms.Button
    Friend WithEvents imageFilenameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents imageCombineModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents imageXOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents imageYOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents drawImageWatermarkCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents textWatermarkTextBox As System.Windows.Forms.TextBox
    Friend WithEvents drawTextWatermarkCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents textYOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents textXOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents textFontButton As System.Windows.Forms.Button
    Friend WithEvents timerFormatTextBox As System.Windows.Forms.TextBox
    Friend WithEvents drawTimerWatermarkCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents timerXOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents timerYOffsetTextBox As System.Windows.Forms.TextBox
    Friend WithEvents timerFontButton As System.Windows.Forms.Button
    Friend WithEvents timerPrefixTextBox As System.Windows.Forms.TextBox
    Friend WithEvents timerSuffixTextBox As System.Windows.Forms.TextBox
    Friend WithEvents timerStyleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents aviOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents imageWatermarkOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents aviSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents textWatermarkFontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents timerWatermarkFontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents LabelX As System.Windows.Forms.Label
    Friend WithEvents previewBitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Friend WithEvents progressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents applyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pointTextWatermarkCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents pointImageWatermarkCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents pointTimerWatermarkCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    '
    ' Clean up any resources being used.
    '
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


#Region " Windows Form Designer generated code "

    '
    ' Required method for Designer support - do not modify
    ' the contents of this method with the code editor.
    '
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pointImageWatermarkCheckBox = New System.Windows.Forms.CheckBox
        Me.drawImageWatermarkCheckBox = New System.Windows.Forms.CheckBox
        Me.imageYOffsetTextBox = New System.Windows.Forms.TextBox
        Me.imageXOffsetTextBox = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.imageCombineModeComboBox = New System.Windows.Forms.ComboBox
        Me.browseImageButton = New System.Windows.Forms.Button
        Me.imageFilenameTextBox = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.previewBitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.pointTextWatermarkCheckBox = New System.Windows.Forms.CheckBox
        Me.textWatermarkTextBox = New System.Windows.Forms.TextBox
        Me.drawTextWatermarkCheckBox = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.textXOffsetTextBox = New System.Windows.Forms.TextBox
        Me.textYOffsetTextBox = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.textFontButton = New System.Windows.Forms.Button
        Me.timerSuffixTextBox = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.timerPrefixTextBox = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.timerFormatTextBox = New System.Windows.Forms.TextBox
        Me.drawTimerWatermarkCheckBox = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.timerXOffsetTextBox = New System.Windows.Forms.TextBox
        Me.timerYOffsetTextBox = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.timerFontButton = New System.Windows.Forms.Button
        Me.timerStyleComboBox = New System.Windows.Forms.ComboBox
        Me.LabelX = New System.Windows.Forms.Label
        Me.textWatermarkFontDialog = New System.Windows.Forms.FontDialog
        Me.timerWatermarkFontDialog = New System.Windows.Forms.FontDialog
        Me.aviOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.imageWatermarkOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.aviSaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.progressBar = New System.Windows.Forms.ProgressBar
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.pointTimerWatermarkCheckBox = New System.Windows.Forms.CheckBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.applyMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pointImageWatermarkCheckBox)
        Me.GroupBox1.Controls.Add(Me.drawImageWatermarkCheckBox)
        Me.GroupBox1.Controls.Add(Me.imageYOffsetTextBox)
        Me.GroupBox1.Controls.Add(Me.imageXOffsetTextBox)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.imageCombineModeComboBox)
        Me.GroupBox1.Controls.Add(Me.browseImageButton)
        Me.GroupBox1.Controls.Add(Me.imageFilenameTextBox)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 130)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Image Watermark"
        '
        'pointImageWatermarkCheckBox
        '
        Me.pointImageWatermarkCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.pointImageWatermarkCheckBox.AutoSize = True
        Me.pointImageWatermarkCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pointImageWatermarkCheckBox.Location = New System.Drawing.Point(160, 95)
        Me.pointImageWatermarkCheckBox.Name = "pointImageWatermarkCheckBox"
        Me.pointImageWatermarkCheckBox.Size = New System.Drawing.Size(47, 23)
        Me.pointImageWatermarkCheckBox.TabIndex = 19
        Me.pointImageWatermarkCheckBox.Text = "Select"
        Me.pointImageWatermarkCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pointImageWatermarkCheckBox.UseVisualStyleBackColor = True
        '
        'drawImageWatermarkCheckBox
        '
        Me.drawImageWatermarkCheckBox.Location = New System.Drawing.Point(16, 16)
        Me.drawImageWatermarkCheckBox.Name = "drawImageWatermarkCheckBox"
        Me.drawImageWatermarkCheckBox.Size = New System.Drawing.Size(176, 24)
        Me.drawImageWatermarkCheckBox.TabIndex = 18
        Me.drawImageWatermarkCheckBox.Text = "Draw Image Watermark"
        '
        'imageYOffsetTextBox
        '
        Me.imageYOffsetTextBox.Location = New System.Drawing.Point(122, 96)
        Me.imageYOffsetTextBox.Name = "imageYOffsetTextBox"
        Me.imageYOffsetTextBox.Size = New System.Drawing.Size(32, 20)
        Me.imageYOffsetTextBox.TabIndex = 16
        Me.imageYOffsetTextBox.Text = "0"
        '
        'imageXOffsetTextBox
        '
        Me.imageXOffsetTextBox.Location = New System.Drawing.Point(88, 96)
        Me.imageXOffsetTextBox.Name = "imageXOffsetTextBox"
        Me.imageXOffsetTextBox.Size = New System.Drawing.Size(32, 20)
        Me.imageXOffsetTextBox.TabIndex = 14
        Me.imageXOffsetTextBox.Text = "0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(40, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Position:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'imageCombineModeComboBox
        '
        Me.imageCombineModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.imageCombineModeComboBox.Location = New System.Drawing.Point(88, 68)
        Me.imageCombineModeComboBox.Name = "imageCombineModeComboBox"
        Me.imageCombineModeComboBox.Size = New System.Drawing.Size(136, 21)
        Me.imageCombineModeComboBox.TabIndex = 11
        '
        'browseImageButton
        '
        Me.browseImageButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.browseImageButton.Location = New System.Drawing.Point(371, 42)
        Me.browseImageButton.Name = "browseImageButton"
        Me.browseImageButton.Size = New System.Drawing.Size(24, 23)
        Me.browseImageButton.TabIndex = 10
        Me.browseImageButton.Text = "..."
        '
        'imageFilenameTextBox
        '
        Me.imageFilenameTextBox.Location = New System.Drawing.Point(88, 42)
        Me.imageFilenameTextBox.Name = "imageFilenameTextBox"
        Me.imageFilenameTextBox.Size = New System.Drawing.Size(280, 20)
        Me.imageFilenameTextBox.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Image:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(40, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Mode:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'previewBitmapViewer
        '
        Me.previewBitmapViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.previewBitmapViewer.BackColor = System.Drawing.Color.White
        Me.previewBitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
        Me.previewBitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me.previewBitmapViewer.Location = New System.Drawing.Point(424, 33)
        Me.previewBitmapViewer.Name = "previewBitmapViewer"
        Me.previewBitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me.previewBitmapViewer.Size = New System.Drawing.Size(584, 470)
        Me.previewBitmapViewer.TabIndex = 19
        Me.previewBitmapViewer.Text = "BitmapViewer1"
        Me.previewBitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pointTextWatermarkCheckBox)
        Me.GroupBox2.Controls.Add(Me.textWatermarkTextBox)
        Me.GroupBox2.Controls.Add(Me.drawTextWatermarkCheckBox)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.textXOffsetTextBox)
        Me.GroupBox2.Controls.Add(Me.textYOffsetTextBox)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.textFontButton)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(8, 163)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(408, 129)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Text Watermark"
        '
        'pointTextWatermarkCheckBox
        '
        Me.pointTextWatermarkCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.pointTextWatermarkCheckBox.AutoSize = True
        Me.pointTextWatermarkCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pointTextWatermarkCheckBox.Location = New System.Drawing.Point(160, 94)
        Me.pointTextWatermarkCheckBox.Name = "pointTextWatermarkCheckBox"
        Me.pointTextWatermarkCheckBox.Size = New System.Drawing.Size(47, 23)
        Me.pointTextWatermarkCheckBox.TabIndex = 20
        Me.pointTextWatermarkCheckBox.Text = "Select"
        Me.pointTextWatermarkCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pointTextWatermarkCheckBox.UseVisualStyleBackColor = True
        '
        'textWatermarkTextBox
        '
        Me.textWatermarkTextBox.Location = New System.Drawing.Point(88, 69)
        Me.textWatermarkTextBox.Name = "textWatermarkTextBox"
        Me.textWatermarkTextBox.Size = New System.Drawing.Size(296, 20)
        Me.textWatermarkTextBox.TabIndex = 10
        Me.textWatermarkTextBox.Text = "Dalrivex GraphicsMill .NET - AviProcessor Add-on"
        '
        'drawTextWatermarkCheckBox
        '
        Me.drawTextWatermarkCheckBox.Location = New System.Drawing.Point(16, 16)
        Me.drawTextWatermarkCheckBox.Name = "drawTextWatermarkCheckBox"
        Me.drawTextWatermarkCheckBox.Size = New System.Drawing.Size(176, 24)
        Me.drawTextWatermarkCheckBox.TabIndex = 19
        Me.drawTextWatermarkCheckBox.Text = "Draw Text Watermark"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(40, 71)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Text:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textXOffsetTextBox
        '
        Me.textXOffsetTextBox.Location = New System.Drawing.Point(88, 95)
        Me.textXOffsetTextBox.Name = "textXOffsetTextBox"
        Me.textXOffsetTextBox.Size = New System.Drawing.Size(32, 20)
        Me.textXOffsetTextBox.TabIndex = 20
        Me.textXOffsetTextBox.Text = "0"
        '
        'textYOffsetTextBox
        '
        Me.textYOffsetTextBox.Location = New System.Drawing.Point(122, 95)
        Me.textYOffsetTextBox.Name = "textYOffsetTextBox"
        Me.textYOffsetTextBox.Size = New System.Drawing.Size(32, 20)
        Me.textYOffsetTextBox.TabIndex = 21
        Me.textYOffsetTextBox.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(40, 97)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Position:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textFontButton
        '
        Me.textFontButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.textFontButton.Location = New System.Drawing.Point(88, 40)
        Me.textFontButton.Name = "textFontButton"
        Me.textFontButton.Size = New System.Drawing.Size(66, 23)
        Me.textFontButton.TabIndex = 9
        Me.textFontButton.Text = "Font..."
        '
        'timerSuffixTextBox
        '
        Me.timerSuffixTextBox.Location = New System.Drawing.Point(88, 119)
        Me.timerSuffixTextBox.Name = "timerSuffixTextBox"
        Me.timerSuffixTextBox.Size = New System.Drawing.Size(296, 20)
        Me.timerSuffixTextBox.TabIndex = 32
        Me.timerSuffixTextBox.Text = "<Suffix>"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(40, 121)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 16)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Suffix:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'timerPrefixTextBox
        '
        Me.timerPrefixTextBox.Location = New System.Drawing.Point(88, 93)
        Me.timerPrefixTextBox.Name = "timerPrefixTextBox"
        Me.timerPrefixTextBox.Size = New System.Drawing.Size(296, 20)
        Me.timerPrefixTextBox.TabIndex = 30
        Me.timerPrefixTextBox.Text = "<Prefix>"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(40, 95)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 16)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Prefix:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'timerFormatTextBox
        '
        Me.timerFormatTextBox.Location = New System.Drawing.Point(88, 67)
        Me.timerFormatTextBox.Name = "timerFormatTextBox"
        Me.timerFormatTextBox.Size = New System.Drawing.Size(296, 20)
        Me.timerFormatTextBox.TabIndex = 24
        Me.timerFormatTextBox.Text = "F"
        '
        'drawTimerWatermarkCheckBox
        '
        Me.drawTimerWatermarkCheckBox.Location = New System.Drawing.Point(16, 19)
        Me.drawTimerWatermarkCheckBox.Name = "drawTimerWatermarkCheckBox"
        Me.drawTimerWatermarkCheckBox.Size = New System.Drawing.Size(104, 17)
        Me.drawTimerWatermarkCheckBox.TabIndex = 26
        Me.drawTimerWatermarkCheckBox.Text = "Draw Timer"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(40, 69)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Format:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'timerXOffsetTextBox
        '
        Me.timerXOffsetTextBox.Location = New System.Drawing.Point(88, 173)
        Me.timerXOffsetTextBox.Name = "timerXOffsetTextBox"
        Me.timerXOffsetTextBox.Size = New System.Drawing.Size(32, 20)
        Me.timerXOffsetTextBox.TabIndex = 27
        Me.timerXOffsetTextBox.Text = "0"
        '
        'timerYOffsetTextBox
        '
        Me.timerYOffsetTextBox.Location = New System.Drawing.Point(122, 173)
        Me.timerYOffsetTextBox.Name = "timerYOffsetTextBox"
        Me.timerYOffsetTextBox.Size = New System.Drawing.Size(32, 20)
        Me.timerYOffsetTextBox.TabIndex = 28
        Me.timerYOffsetTextBox.Text = "0"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(40, 175)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "Position:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'timerFontButton
        '
        Me.timerFontButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.timerFontButton.Location = New System.Drawing.Point(88, 39)
        Me.timerFontButton.Name = "timerFontButton"
        Me.timerFontButton.Size = New System.Drawing.Size(66, 23)
        Me.timerFontButton.TabIndex = 23
        Me.timerFontButton.Text = "Font..."
        '
        'timerStyleComboBox
        '
        Me.timerStyleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.timerStyleComboBox.Location = New System.Drawing.Point(88, 145)
        Me.timerStyleComboBox.Name = "timerStyleComboBox"
        Me.timerStyleComboBox.Size = New System.Drawing.Size(136, 21)
        Me.timerStyleComboBox.TabIndex = 19
        '
        'LabelX
        '
        Me.LabelX.Location = New System.Drawing.Point(40, 147)
        Me.LabelX.Name = "LabelX"
        Me.LabelX.Size = New System.Drawing.Size(72, 16)
        Me.LabelX.TabIndex = 20
        Me.LabelX.Text = "Style:"
        Me.LabelX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textWatermarkFontDialog
        '
        Me.textWatermarkFontDialog.AllowScriptChange = False
        Me.textWatermarkFontDialog.AllowVectorFonts = False
        Me.textWatermarkFontDialog.AllowVerticalFonts = False
        Me.textWatermarkFontDialog.FontMustExist = True
        Me.textWatermarkFontDialog.ShowColor = True
        '
        'timerWatermarkFontDialog
        '
        Me.timerWatermarkFontDialog.AllowScriptChange = False
        Me.timerWatermarkFontDialog.AllowVectorFonts = False
        Me.timerWatermarkFontDialog.AllowVerticalFonts = False
        Me.timerWatermarkFontDialog.FontMustExist = True
        Me.timerWatermarkFontDialog.ShowColor = True
        '
        'aviOpenFileDialog
        '
        Me.aviOpenFileDialog.Filter = "AVI|*.avi"
        Me.aviOpenFileDialog.InitialDirectory = "..\Sample Files"
        '
        'aviSaveFileDialog
        '
        Me.aviSaveFileDialog.Filter = "AVI|*.avi"
        '
        'progressBar
        '
        Me.progressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressBar.Location = New System.Drawing.Point(8, 513)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(1000, 16)
        Me.progressBar.TabIndex = 20
        Me.progressBar.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.pointTimerWatermarkCheckBox)
        Me.GroupBox3.Controls.Add(Me.timerPrefixTextBox)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.timerFormatTextBox)
        Me.GroupBox3.Controls.Add(Me.drawTimerWatermarkCheckBox)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.timerXOffsetTextBox)
        Me.GroupBox3.Controls.Add(Me.timerYOffsetTextBox)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.timerFontButton)
        Me.GroupBox3.Controls.Add(Me.timerSuffixTextBox)
        Me.GroupBox3.Controls.Add(Me.timerStyleComboBox)
        Me.GroupBox3.Controls.Add(Me.LabelX)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(8, 298)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(408, 205)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Timer Watermark"
        '
        'pointTimerWatermarkCheckBox
        '
        Me.pointTimerWatermarkCheckBox.Appearance = System.Windows.Forms.Appearance.Button
        Me.pointTimerWatermarkCheckBox.AutoSize = True
        Me.pointTimerWatermarkCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pointTimerWatermarkCheckBox.Location = New System.Drawing.Point(160, 172)
        Me.pointTimerWatermarkCheckBox.Name = "pointTimerWatermarkCheckBox"
        Me.pointTimerWatermarkCheckBox.Size = New System.Drawing.Size(47, 23)
        Me.pointTimerWatermarkCheckBox.TabIndex = 22
        Me.pointTimerWatermarkCheckBox.Text = "Select"
        Me.pointTimerWatermarkCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pointTimerWatermarkCheckBox.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1018, 24)
        Me.MenuStrip1.TabIndex = 22
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.applyMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.OpenToolStripMenuItem.Text = "&Open..."
        '
        'applyMenuItem
        '
        Me.applyMenuItem.Image = CType(resources.GetObject("applyMenuItem.Image"), System.Drawing.Image)
        Me.applyMenuItem.Name = "applyMenuItem"
        Me.applyMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.applyMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.applyMenuItem.Text = "Apply Watermark && &Save..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(241, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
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
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1018, 540)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.previewBitmapViewer)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "Form1"
        Me.Text = "AVI Watermark"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
