Partial Class RenderForm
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

    Friend WithEvents _okButton As System.Windows.Forms.Button
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    Friend WithEvents _widthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _widthLabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._okButton = New System.Windows.Forms.Button
        Me._cancelButton = New System.Windows.Forms.Button
        Me._widthTextBox = New System.Windows.Forms.TextBox
        Me._widthLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        '_okButton
        '
        Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._okButton.Location = New System.Drawing.Point(40, 56)
        Me._okButton.Name = "_okButton"
        Me._okButton.Size = New System.Drawing.Size(72, 24)
        Me._okButton.TabIndex = 0
        Me._okButton.Text = "OK"
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cancelButton.Location = New System.Drawing.Point(120, 56)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.Size = New System.Drawing.Size(72, 24)
        Me._cancelButton.TabIndex = 1
        Me._cancelButton.Text = "Cancel"
        '
        '_widthTextBox
        '
        Me._widthTextBox.Location = New System.Drawing.Point(80, 16)
        Me._widthTextBox.Name = "_widthTextBox"
        Me._widthTextBox.Size = New System.Drawing.Size(64, 20)
        Me._widthTextBox.TabIndex = 2
        Me._widthTextBox.Text = ""
        '
        '_widthLabel
        '
        Me._widthLabel.AutoSize = True
        Me._widthLabel.Location = New System.Drawing.Point(8, 18)
        Me._widthLabel.Name = "_widthLabel"
        Me._widthLabel.Size = New System.Drawing.Size(61, 16)
        Me._widthLabel.TabIndex = 3
        Me._widthLabel.Text = "Image DPI:"
        '
        'RenderForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(202, 86)
        Me.Controls.Add(Me._widthLabel)
        Me.Controls.Add(Me._widthTextBox)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._okButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RenderForm"
        Me.Text = "Render"
        Me.ResumeLayout(False)

    End Sub

End Class
