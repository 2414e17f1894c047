<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOpenProfile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents buttonOk As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents buttonOpenRgbProfile As System.Windows.Forms.Button
    Friend WithEvents labelRgbProfile As System.Windows.Forms.Label
    Friend WithEvents labelCmykProfile As System.Windows.Forms.Label
    Friend WithEvents buttonOpenCmykProfile As System.Windows.Forms.Button
    Friend WithEvents textBoxCmykProfile As System.Windows.Forms.TextBox
    Friend WithEvents labelGrayscaleProfile As System.Windows.Forms.Label
    Friend WithEvents buttonOpenGrayscaleProfile As System.Windows.Forms.Button
    Friend WithEvents textBoxGrayscaleProfile As System.Windows.Forms.TextBox
    Friend WithEvents textBoxRgbProfile As System.Windows.Forms.TextBox
    Friend WithEvents labelInputProfile As System.Windows.Forms.Label
    Friend WithEvents buttonInputProfile As System.Windows.Forms.Button
    Friend WithEvents textBoxInputProfile As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.textBoxRgbProfile = New System.Windows.Forms.TextBox
        Me.buttonOpenRgbProfile = New System.Windows.Forms.Button
        Me.buttonOk = New System.Windows.Forms.Button
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.labelRgbProfile = New System.Windows.Forms.Label
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.labelCmykProfile = New System.Windows.Forms.Label
        Me.buttonOpenCmykProfile = New System.Windows.Forms.Button
        Me.textBoxCmykProfile = New System.Windows.Forms.TextBox
        Me.labelGrayscaleProfile = New System.Windows.Forms.Label
        Me.buttonOpenGrayscaleProfile = New System.Windows.Forms.Button
        Me.textBoxGrayscaleProfile = New System.Windows.Forms.TextBox
        Me.labelInputProfile = New System.Windows.Forms.Label
        Me.buttonInputProfile = New System.Windows.Forms.Button
        Me.textBoxInputProfile = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'textBoxRgbProfile
        '
        Me.textBoxRgbProfile.Location = New System.Drawing.Point(144, 45)
        Me.textBoxRgbProfile.Name = "textBoxRgbProfile"
        Me.textBoxRgbProfile.Size = New System.Drawing.Size(240, 20)
        Me.textBoxRgbProfile.TabIndex = 2
        '
        'buttonOpenRgbProfile
        '
        Me.buttonOpenRgbProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonOpenRgbProfile.Location = New System.Drawing.Point(392, 44)
        Me.buttonOpenRgbProfile.Name = "buttonOpenRgbProfile"
        Me.buttonOpenRgbProfile.Size = New System.Drawing.Size(75, 23)
        Me.buttonOpenRgbProfile.TabIndex = 3
        Me.buttonOpenRgbProfile.Text = "Open"
        '
        'buttonOk
        '
        Me.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonOk.Location = New System.Drawing.Point(160, 146)
        Me.buttonOk.Name = "buttonOk"
        Me.buttonOk.Size = New System.Drawing.Size(75, 23)
        Me.buttonOk.TabIndex = 8
        Me.buttonOk.Text = "OK"
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonCancel.Location = New System.Drawing.Point(248, 146)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 9
        Me.buttonCancel.Text = "Cancel"
        '
        'labelRgbProfile
        '
        Me.labelRgbProfile.AutoSize = True
        Me.labelRgbProfile.Location = New System.Drawing.Point(46, 49)
        Me.labelRgbProfile.Name = "labelRgbProfile"
        Me.labelRgbProfile.Size = New System.Drawing.Size(92, 13)
        Me.labelRgbProfile.TabIndex = 4
        Me.labelRgbProfile.Text = "RGB Color Profile:"
        '
        'openFileDialog
        '
        Me.openFileDialog.Filter = "All profile files (*.icc,*icm)|*.icc;*icm"
        '
        'labelCmykProfile
        '
        Me.labelCmykProfile.AutoSize = True
        Me.labelCmykProfile.Location = New System.Drawing.Point(39, 78)
        Me.labelCmykProfile.Name = "labelCmykProfile"
        Me.labelCmykProfile.Size = New System.Drawing.Size(99, 13)
        Me.labelCmykProfile.TabIndex = 7
        Me.labelCmykProfile.Text = "CMYK Color Profile:"
        '
        'buttonOpenCmykProfile
        '
        Me.buttonOpenCmykProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonOpenCmykProfile.Location = New System.Drawing.Point(392, 73)
        Me.buttonOpenCmykProfile.Name = "buttonOpenCmykProfile"
        Me.buttonOpenCmykProfile.Size = New System.Drawing.Size(75, 23)
        Me.buttonOpenCmykProfile.TabIndex = 5
        Me.buttonOpenCmykProfile.Text = "Open"
        '
        'textBoxCmykProfile
        '
        Me.textBoxCmykProfile.Location = New System.Drawing.Point(144, 74)
        Me.textBoxCmykProfile.Name = "textBoxCmykProfile"
        Me.textBoxCmykProfile.Size = New System.Drawing.Size(240, 20)
        Me.textBoxCmykProfile.TabIndex = 4
        '
        'labelGrayscaleProfile
        '
        Me.labelGrayscaleProfile.AutoSize = True
        Me.labelGrayscaleProfile.Location = New System.Drawing.Point(22, 107)
        Me.labelGrayscaleProfile.Name = "labelGrayscaleProfile"
        Me.labelGrayscaleProfile.Size = New System.Drawing.Size(116, 13)
        Me.labelGrayscaleProfile.TabIndex = 10
        Me.labelGrayscaleProfile.Text = "Grayscale Color Profile:"
        '
        'buttonOpenGrayscaleProfile
        '
        Me.buttonOpenGrayscaleProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonOpenGrayscaleProfile.Location = New System.Drawing.Point(392, 102)
        Me.buttonOpenGrayscaleProfile.Name = "buttonOpenGrayscaleProfile"
        Me.buttonOpenGrayscaleProfile.Size = New System.Drawing.Size(75, 23)
        Me.buttonOpenGrayscaleProfile.TabIndex = 7
        Me.buttonOpenGrayscaleProfile.Text = "Open"
        '
        'textBoxGrayscaleProfile
        '
        Me.textBoxGrayscaleProfile.Location = New System.Drawing.Point(144, 103)
        Me.textBoxGrayscaleProfile.Name = "textBoxGrayscaleProfile"
        Me.textBoxGrayscaleProfile.Size = New System.Drawing.Size(240, 20)
        Me.textBoxGrayscaleProfile.TabIndex = 6
        '
        'labelInputProfile
        '
        Me.labelInputProfile.AutoSize = True
        Me.labelInputProfile.Location = New System.Drawing.Point(46, 20)
        Me.labelInputProfile.Name = "labelInputProfile"
        Me.labelInputProfile.Size = New System.Drawing.Size(93, 13)
        Me.labelInputProfile.TabIndex = 13
        Me.labelInputProfile.Text = "Input Color Profile:"
        '
        'buttonInputProfile
        '
        Me.buttonInputProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonInputProfile.Location = New System.Drawing.Point(392, 15)
        Me.buttonInputProfile.Name = "buttonInputProfile"
        Me.buttonInputProfile.Size = New System.Drawing.Size(75, 23)
        Me.buttonInputProfile.TabIndex = 1
        Me.buttonInputProfile.Text = "Open"
        '
        'textBoxInputProfile
        '
        Me.textBoxInputProfile.Location = New System.Drawing.Point(144, 16)
        Me.textBoxInputProfile.Name = "textBoxInputProfile"
        Me.textBoxInputProfile.Size = New System.Drawing.Size(240, 20)
        Me.textBoxInputProfile.TabIndex = 0
        '
        'FormOpenProfile
        '
        Me.AcceptButton = Me.buttonOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(482, 184)
        Me.Controls.Add(Me.labelInputProfile)
        Me.Controls.Add(Me.buttonInputProfile)
        Me.Controls.Add(Me.textBoxInputProfile)
        Me.Controls.Add(Me.labelGrayscaleProfile)
        Me.Controls.Add(Me.buttonOpenGrayscaleProfile)
        Me.Controls.Add(Me.textBoxGrayscaleProfile)
        Me.Controls.Add(Me.labelCmykProfile)
        Me.Controls.Add(Me.buttonOpenCmykProfile)
        Me.Controls.Add(Me.textBoxCmykProfile)
        Me.Controls.Add(Me.labelRgbProfile)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOk)
        Me.Controls.Add(Me.buttonOpenRgbProfile)
        Me.Controls.Add(Me.textBoxRgbProfile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FormOpenProfile"
        Me.Text = "Color Profiles"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
