Partial Class BackgroundSettingsForm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents _okButton As System.Windows.Forms.Button
    Friend WithEvents _colorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents _colorButton As System.Windows.Forms.Button
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    Friend WithEvents _colorLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._colorButton = New System.Windows.Forms.Button
        Me._okButton = New System.Windows.Forms.Button
        Me._colorLabel = New System.Windows.Forms.Label
        Me._colorDialog = New System.Windows.Forms.ColorDialog
        Me._cancelButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        '_colorButton
        '
        Me._colorButton.BackColor = System.Drawing.Color.White
        Me._colorButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._colorButton.Location = New System.Drawing.Point(64, 16)
        Me._colorButton.Name = "_colorButton"
        Me._colorButton.Size = New System.Drawing.Size(32, 20)
        Me._colorButton.TabIndex = 0
        Me._colorButton.UseVisualStyleBackColor = False
        '
        '_okButton
        '
        Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._okButton.Location = New System.Drawing.Point(24, 56)
        Me._okButton.Name = "_okButton"
        Me._okButton.Size = New System.Drawing.Size(72, 24)
        Me._okButton.TabIndex = 2
        Me._okButton.Text = "OK"
        '
        '_colorLabel
        '
        Me._colorLabel.AutoSize = True
        Me._colorLabel.Location = New System.Drawing.Point(24, 18)
        Me._colorLabel.Name = "_colorLabel"
        Me._colorLabel.Size = New System.Drawing.Size(34, 13)
        Me._colorLabel.TabIndex = 3
        Me._colorLabel.Text = "Color:"
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cancelButton.Location = New System.Drawing.Point(104, 56)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.Size = New System.Drawing.Size(72, 24)
        Me._cancelButton.TabIndex = 4
        Me._cancelButton.Text = "Cancel"
        '
        'BackgroundSettingsForm
        '
        Me.AcceptButton = Me._okButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(186, 88)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._colorLabel)
        Me.Controls.Add(Me._okButton)
        Me.Controls.Add(Me._colorButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BackgroundSettingsForm"
        Me.Text = "Background Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
