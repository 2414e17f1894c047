Partial Class Step0
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Step0))
        Me._patternPictureBox = New System.Windows.Forms.PictureBox()
        Me._loadButton = New System.Windows.Forms.Button()
        Me._saveButton = New System.Windows.Forms.Button()
        Me._openFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me._saveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me._step2Label = New System.Windows.Forms.Label()
        Me._step1Label = New System.Windows.Forms.Label()
        Me._step3Label = New System.Windows.Forms.Label()
        CType(Me._patternPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_patternPictureBox
        '
        Me._patternPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me._patternPictureBox.Image = CType(resources.GetObject("_patternPictureBox.Image"), System.Drawing.Image)
        Me._patternPictureBox.Location = New System.Drawing.Point(30, 161)
        Me._patternPictureBox.Name = "_patternPictureBox"
        Me._patternPictureBox.Size = New System.Drawing.Size(110, 113)
        Me._patternPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me._patternPictureBox.TabIndex = 0
        Me._patternPictureBox.TabStop = False
        Me._patternPictureBox.Visible = False
        '
        '_loadButton
        '
        Me._loadButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._loadButton.Location = New System.Drawing.Point(8, 48)
        Me._loadButton.Name = "_loadButton"
        Me._loadButton.Size = New System.Drawing.Size(75, 23)
        Me._loadButton.TabIndex = 1
        Me._loadButton.Text = "Load..."
        '
        '_saveButton
        '
        Me._saveButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._saveButton.Location = New System.Drawing.Point(88, 48)
        Me._saveButton.Name = "_saveButton"
        Me._saveButton.Size = New System.Drawing.Size(75, 23)
        Me._saveButton.TabIndex = 2
        Me._saveButton.Text = "Save..."
        '
        '_openFileDialog
        '
        Me._openFileDialog.InitialDirectory = "..\Sample Files"
        '
        '_step2Label
        '
        Me._step2Label.Location = New System.Drawing.Point(5, 126)
        Me._step2Label.Name = "_step2Label"
        Me._step2Label.Size = New System.Drawing.Size(160, 32)
        Me._step2Label.TabIndex = 3
        Me._step2Label.Text = "2. Select red-eyed face. Be as precise as possible:"
        Me._step2Label.Visible = False
        '
        '_step1Label
        '
        Me._step1Label.Location = New System.Drawing.Point(8, 8)
        Me._step1Label.Name = "_step1Label"
        Me._step1Label.Size = New System.Drawing.Size(160, 32)
        Me._step1Label.TabIndex = 4
        Me._step1Label.Text = "1. Load an image to edit. Save it when you are satisfied."
        '
        '_step3Label
        '
        Me._step3Label.Location = New System.Drawing.Point(5, 371)
        Me._step3Label.Name = "_step3Label"
        Me._step3Label.Size = New System.Drawing.Size(160, 24)
        Me._step3Label.TabIndex = 5
        Me._step3Label.Text = "3. Click Next button when you selected the face."
        Me._step3Label.Visible = False
        '
        'Step0
        '
        Me.Controls.Add(Me._step3Label)
        Me.Controls.Add(Me._step1Label)
        Me.Controls.Add(Me._step2Label)
        Me.Controls.Add(Me._saveButton)
        Me.Controls.Add(Me._loadButton)
        Me.Controls.Add(Me._patternPictureBox)
        Me.Name = "Step0"
        Me.Size = New System.Drawing.Size(170, 400)
        CType(Me._patternPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents _patternPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents _loadButton As System.Windows.Forms.Button
    Friend WithEvents _saveButton As System.Windows.Forms.Button
    Friend WithEvents _openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _saveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents _step3Label As System.Windows.Forms.Label
    Friend WithEvents _step2Label As System.Windows.Forms.Label
    Friend WithEvents _step1Label As System.Windows.Forms.Label
End Class
