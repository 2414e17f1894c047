<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
Partial Class Properties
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._okButton = New System.Windows.Forms.Button
        Me._cancelButton = New System.Windows.Forms.Button
        Me._groupBox = New System.Windows.Forms.GroupBox
        Me._heightTextBox = New System.Windows.Forms.TextBox
        Me._widthTextBox = New System.Windows.Forms.TextBox
        Me._heightLabel = New System.Windows.Forms.Label
        Me._widthLabel = New System.Windows.Forms.Label
        Me._groupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        '_okButton
        '
        Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._okButton.Location = New System.Drawing.Point(31, 96)
        Me._okButton.Name = "_okButton"
        Me._okButton.TabIndex = 10
        Me._okButton.Text = "OK"
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cancelButton.Location = New System.Drawing.Point(111, 96)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.TabIndex = 9
        Me._cancelButton.Text = "Cancel"
        '
        '_groupBox
        '
        Me._groupBox.Controls.Add(Me._heightTextBox)
        Me._groupBox.Controls.Add(Me._widthTextBox)
        Me._groupBox.Controls.Add(Me._heightLabel)
        Me._groupBox.Controls.Add(Me._widthLabel)
        Me._groupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._groupBox.Location = New System.Drawing.Point(8, 8)
        Me._groupBox.Name = "_groupBox"
        Me._groupBox.Size = New System.Drawing.Size(200, 80)
        Me._groupBox.TabIndex = 8
        Me._groupBox.TabStop = False
        Me._groupBox.Text = "Mosaic Transform"
        '
        '_heightTextBox
        '
        Me._heightTextBox.Location = New System.Drawing.Point(96, 50)
        Me._heightTextBox.Name = "_heightTextBox"
        Me._heightTextBox.Size = New System.Drawing.Size(56, 20)
        Me._heightTextBox.TabIndex = 11
        Me._heightTextBox.Text = "0"
        '
        '_widthTextBox
        '
        Me._widthTextBox.Location = New System.Drawing.Point(96, 18)
        Me._widthTextBox.Name = "_widthTextBox"
        Me._widthTextBox.Size = New System.Drawing.Size(56, 20)
        Me._widthTextBox.TabIndex = 10
        Me._widthTextBox.Text = "0"
        '
        '_heightLabel
        '
        Me._heightLabel.AutoSize = True
        Me._heightLabel.Location = New System.Drawing.Point(48, 52)
        Me._heightLabel.Name = "_heightLabel"
        Me._heightLabel.Size = New System.Drawing.Size(37, 16)
        Me._heightLabel.TabIndex = 9
        Me._heightLabel.Text = "Height"
        '
        '_widthLabel
        '
        Me._widthLabel.AutoSize = True
        Me._widthLabel.Location = New System.Drawing.Point(48, 20)
        Me._widthLabel.Name = "_widthLabel"
        Me._widthLabel.Size = New System.Drawing.Size(33, 16)
        Me._widthLabel.TabIndex = 8
        Me._widthLabel.Text = "Width"
        '
        'Properties
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Dialog
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(216, 128)
        Me.Controls.Add(Me._groupBox)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._okButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Properties"
        Me.Text = "Properties"
        Me._groupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _groupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _heightLabel As System.Windows.Forms.Label
    Friend WithEvents _widthLabel As System.Windows.Forms.Label
    Friend WithEvents _widthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _heightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _okButton As System.Windows.Forms.Button
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
End Class
