Partial Class ChangeNameForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents _okButton As System.Windows.Forms.Button

    Friend WithEvents _cancelButton As System.Windows.Forms.Button

    Friend WithEvents _nameTextBox As System.Windows.Forms.TextBox

    Friend WithEvents _nameLabel As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._okButton = New System.Windows.Forms.Button
        Me._cancelButton = New System.Windows.Forms.Button
        Me._nameTextBox = New System.Windows.Forms.TextBox
        Me._nameLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        '_okButton
        '
        Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._okButton.Location = New System.Drawing.Point(96, 48)
        Me._okButton.Name = "_okButton"
        Me._okButton.Size = New System.Drawing.Size(72, 24)
        Me._okButton.TabIndex = 0
        Me._okButton.Text = "OK"
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cancelButton.Location = New System.Drawing.Point(184, 48)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.Size = New System.Drawing.Size(72, 24)
        Me._cancelButton.TabIndex = 1
        Me._cancelButton.Text = "Cancel"
        '
        '_nameTextBox
        '
        Me._nameTextBox.Location = New System.Drawing.Point(48, 16)
        Me._nameTextBox.Name = "_nameTextBox"
        Me._nameTextBox.Size = New System.Drawing.Size(164, 20)
        Me._nameTextBox.TabIndex = 2
        Me._nameTextBox.Text = ""
        '
        '_nameLabel
        '
        Me._nameLabel.AutoSize = True
        Me._nameLabel.Location = New System.Drawing.Point(8, 18)
        Me._nameLabel.Name = "_nameLabel"
        Me._nameLabel.Size = New System.Drawing.Size(38, 16)
        Me._nameLabel.TabIndex = 3
        Me._nameLabel.Text = "Name:"
        '
        'ChangeNameForm
        '
        Me.AcceptButton = Me._okButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(266, 80)
        Me.Controls.Add(Me._nameLabel)
        Me.Controls.Add(Me._nameTextBox)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._okButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChangeNameForm"
        Me.Text = "Name"
        Me.ResumeLayout(False)

    End Sub

End Class
