Partial Class ResizeOptionsFrame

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
    Friend WithEvents _okButton As System.Windows.Forms.Button
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    Friend WithEvents _layersGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _widthLabel As System.Windows.Forms.Label
    Friend WithEvents _heightLabel As System.Windows.Forms.Label
    Friend WithEvents _widthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _heightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _optimizationFlag As System.Windows.Forms.CheckBox
    Friend WithEvents _qualityComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _proportionsCheckBox As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._okButton = New System.Windows.Forms.Button
        Me._cancelButton = New System.Windows.Forms.Button
        Me._layersGroupBox = New System.Windows.Forms.GroupBox
        Me._proportionsCheckBox = New System.Windows.Forms.CheckBox
        Me._qualityComboBox = New System.Windows.Forms.ComboBox
        Me._optimizationFlag = New System.Windows.Forms.CheckBox
        Me._heightLabel = New System.Windows.Forms.Label
        Me._widthLabel = New System.Windows.Forms.Label
        Me._heightTextBox = New System.Windows.Forms.TextBox
        Me._widthTextBox = New System.Windows.Forms.TextBox
        Me._layersGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        '_okButton
        '
        Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._okButton.Location = New System.Drawing.Point(64, 144)
        Me._okButton.Name = "_okButton"
        Me._okButton.TabIndex = 0
        Me._okButton.Text = "Ok"
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cancelButton.Location = New System.Drawing.Point(144, 144)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.TabIndex = 1
        Me._cancelButton.Text = "Cancel"
        '
        '_layersGroupBox
        '
        Me._layersGroupBox.Controls.Add(Me._proportionsCheckBox)
        Me._layersGroupBox.Controls.Add(Me._qualityComboBox)
        Me._layersGroupBox.Controls.Add(Me._optimizationFlag)
        Me._layersGroupBox.Controls.Add(Me._heightLabel)
        Me._layersGroupBox.Controls.Add(Me._widthLabel)
        Me._layersGroupBox.Controls.Add(Me._heightTextBox)
        Me._layersGroupBox.Controls.Add(Me._widthTextBox)
        Me._layersGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._layersGroupBox.Location = New System.Drawing.Point(8, 8)
        Me._layersGroupBox.Name = "_layersGroupBox"
        Me._layersGroupBox.Size = New System.Drawing.Size(264, 128)
        Me._layersGroupBox.TabIndex = 2
        Me._layersGroupBox.TabStop = False
        Me._layersGroupBox.Text = "Options"
        '
        '_proportionsCheckBox
        '
        Me._proportionsCheckBox.Checked = True
        Me._proportionsCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me._proportionsCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._proportionsCheckBox.Location = New System.Drawing.Point(8, 66)
        Me._proportionsCheckBox.Name = "_proportionsCheckBox"
        Me._proportionsCheckBox.Size = New System.Drawing.Size(136, 24)
        Me._proportionsCheckBox.TabIndex = 6
        Me._proportionsCheckBox.Text = "Constrain Proportions"
        '
        '_qualityComboBox
        '
        Me._qualityComboBox.AllowDrop = True
        Me._qualityComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._qualityComboBox.Location = New System.Drawing.Point(144, 16)
        Me._qualityComboBox.Name = "_qualityComboBox"
        Me._qualityComboBox.Size = New System.Drawing.Size(112, 21)
        Me._qualityComboBox.Sorted = True
        Me._qualityComboBox.TabIndex = 5
        '
        '_optimizationFlag
        '
        Me._optimizationFlag.Checked = True
        Me._optimizationFlag.CheckState = System.Windows.Forms.CheckState.Checked
        Me._optimizationFlag.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optimizationFlag.Location = New System.Drawing.Point(8, 95)
        Me._optimizationFlag.Name = "_optimizationFlag"
        Me._optimizationFlag.Size = New System.Drawing.Size(96, 24)
        Me._optimizationFlag.TabIndex = 4
        Me._optimizationFlag.Text = "Optimize GIF"
        '
        '_heightLabel
        '
        Me._heightLabel.AutoSize = True
        Me._heightLabel.Location = New System.Drawing.Point(8, 43)
        Me._heightLabel.Name = "_heightLabel"
        Me._heightLabel.Size = New System.Drawing.Size(37, 16)
        Me._heightLabel.TabIndex = 3
        Me._heightLabel.Text = "Height"
        '
        '_widthLabel
        '
        Me._widthLabel.AutoSize = True
        Me._widthLabel.Location = New System.Drawing.Point(8, 18)
        Me._widthLabel.Name = "_widthLabel"
        Me._widthLabel.Size = New System.Drawing.Size(33, 16)
        Me._widthLabel.TabIndex = 2
        Me._widthLabel.Text = "Width"
        '
        '_heightTextBox
        '
        Me._heightTextBox.Location = New System.Drawing.Point(64, 41)
        Me._heightTextBox.Name = "_heightTextBox"
        Me._heightTextBox.Size = New System.Drawing.Size(64, 20)
        Me._heightTextBox.TabIndex = 1
        Me._heightTextBox.Text = "0"
        '
        '_widthTextBox
        '
        Me._widthTextBox.Location = New System.Drawing.Point(64, 16)
        Me._widthTextBox.Name = "_widthTextBox"
        Me._widthTextBox.Size = New System.Drawing.Size(64, 20)
        Me._widthTextBox.TabIndex = 0
        Me._widthTextBox.Text = "0"
        '
        'ResizeOptionsFrame
        '
        Me.AcceptButton = Me._okButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(282, 176)
        Me.Controls.Add(Me._layersGroupBox)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._okButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "ResizeOptionsFrame"
        Me.Text = "Resize Options"
        Me._layersGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
