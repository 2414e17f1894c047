Partial Class PenSettingsForm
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

    Friend WithEvents _colorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents _penWidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _penColorButton As System.Windows.Forms.Button
    Friend WithEvents _penWidthLabel As System.Windows.Forms.Label
    Friend WithEvents _penColorLabel As System.Windows.Forms.Label
    Friend WithEvents _okButton As System.Windows.Forms.Button
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._colorDialog = New System.Windows.Forms.ColorDialog
        Me._penWidthTextBox = New System.Windows.Forms.TextBox
        Me._penColorButton = New System.Windows.Forms.Button
        Me._penWidthLabel = New System.Windows.Forms.Label
        Me._penColorLabel = New System.Windows.Forms.Label
        Me._okButton = New System.Windows.Forms.Button
        Me._cancelButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        '_penWidthTextBox
        '
        Me._penWidthTextBox.Location = New System.Drawing.Point(80, 16)
        Me._penWidthTextBox.Name = "_penWidthTextBox"
        Me._penWidthTextBox.Size = New System.Drawing.Size(32, 20)
        Me._penWidthTextBox.TabIndex = 0
        Me._penWidthTextBox.Text = ""
        '
        '_penColorButton
        '
        Me._penColorButton.BackColor = System.Drawing.Color.Black
        Me._penColorButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._penColorButton.Location = New System.Drawing.Point(80, 48)
        Me._penColorButton.Name = "_penColorButton"
        Me._penColorButton.Size = New System.Drawing.Size(32, 20)
        Me._penColorButton.TabIndex = 1
        '
        '_penWidthLabel
        '
        Me._penWidthLabel.AutoSize = True
        Me._penWidthLabel.Location = New System.Drawing.Point(8, 18)
        Me._penWidthLabel.Name = "_penWidthLabel"
        Me._penWidthLabel.Size = New System.Drawing.Size(60, 16)
        Me._penWidthLabel.TabIndex = 2
        Me._penWidthLabel.Text = "Pen Width:"
        '
        '_penColorLabel
        '
        Me._penColorLabel.AutoSize = True
        Me._penColorLabel.Location = New System.Drawing.Point(8, 50)
        Me._penColorLabel.Name = "_penColorLabel"
        Me._penColorLabel.Size = New System.Drawing.Size(58, 16)
        Me._penColorLabel.TabIndex = 3
        Me._penColorLabel.Text = "Pen Color:"
        '
        '_okButton
        '
        Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._okButton.Location = New System.Drawing.Point(24, 80)
        Me._okButton.Name = "_okButton"
        Me._okButton.Size = New System.Drawing.Size(72, 24)
        Me._okButton.TabIndex = 4
        Me._okButton.Text = "OK"
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cancelButton.Location = New System.Drawing.Point(104, 80)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.Size = New System.Drawing.Size(72, 24)
        Me._cancelButton.TabIndex = 5
        Me._cancelButton.Text = "Cancel"
        '
        'PenSettingsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(186, 112)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._okButton)
        Me.Controls.Add(Me._penColorLabel)
        Me.Controls.Add(Me._penWidthLabel)
        Me.Controls.Add(Me._penWidthTextBox)
        Me.Controls.Add(Me._penColorButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PenSettingsForm"
        Me.Text = "Settings"
        Me.ResumeLayout(False)

    End Sub

End Class
