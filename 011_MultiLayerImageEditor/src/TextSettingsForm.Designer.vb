Partial Class TextSettingsForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._textBox = New System.Windows.Forms.TextBox
        Me._okButton = New System.Windows.Forms.Button
        Me._cancelButton = New System.Windows.Forms.Button
        Me._fontButton = New System.Windows.Forms.Button
        Me._verticalAlignmentComboBox = New System.Windows.Forms.ComboBox
        Me._horizontalAlignmentComboBox = New System.Windows.Forms.ComboBox
        Me._verticalAlignmentLabel = New System.Windows.Forms.Label
        Me._horizontalAlignmentLabel = New System.Windows.Forms.Label
        Me._fontDialog = New System.Windows.Forms.FontDialog
        Me._colorButton = New System.Windows.Forms.Button
        Me._textColorLabel = New System.Windows.Forms.Label
        Me._colorDialog = New System.Windows.Forms.ColorDialog
        Me.SuspendLayout()
        '
        '_textBox
        '
        Me._textBox.Location = New System.Drawing.Point(8, 8)
        Me._textBox.Multiline = True
        Me._textBox.Name = "_textBox"
        Me._textBox.Size = New System.Drawing.Size(312, 152)
        Me._textBox.TabIndex = 0
        Me._textBox.Text = ""
        '
        '_okButton
        '
        Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._okButton.Location = New System.Drawing.Point(168, 264)
        Me._okButton.Name = "_okButton"
        Me._okButton.Size = New System.Drawing.Size(72, 24)
        Me._okButton.TabIndex = 1
        Me._okButton.Text = "OK"
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cancelButton.Location = New System.Drawing.Point(248, 264)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.Size = New System.Drawing.Size(72, 24)
        Me._cancelButton.TabIndex = 2
        Me._cancelButton.Text = "Cancel"
        '
        '_fontButton
        '
        Me._fontButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._fontButton.Location = New System.Drawing.Point(260, 168)
        Me._fontButton.Name = "_fontButton"
        Me._fontButton.Size = New System.Drawing.Size(56, 23)
        Me._fontButton.TabIndex = 3
        Me._fontButton.Text = "Font..."
        '
        '_verticalAlignmentComboBox
        '
        Me._verticalAlignmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._verticalAlignmentComboBox.Items.AddRange(New Object() {"Center", "Far", "Near"})
        Me._verticalAlignmentComboBox.Location = New System.Drawing.Point(132, 168)
        Me._verticalAlignmentComboBox.Name = "_verticalAlignmentComboBox"
        Me._verticalAlignmentComboBox.Size = New System.Drawing.Size(121, 21)
        Me._verticalAlignmentComboBox.TabIndex = 4
        '
        '_horizontalAlignmentComboBox
        '
        Me._horizontalAlignmentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._horizontalAlignmentComboBox.Items.AddRange(New Object() {"Center", "Far", "Near"})
        Me._horizontalAlignmentComboBox.Location = New System.Drawing.Point(132, 200)
        Me._horizontalAlignmentComboBox.Name = "_horizontalAlignmentComboBox"
        Me._horizontalAlignmentComboBox.Size = New System.Drawing.Size(121, 21)
        Me._horizontalAlignmentComboBox.TabIndex = 5
        '
        '_verticalAlignmentLabel
        '
        Me._verticalAlignmentLabel.AutoSize = True
        Me._verticalAlignmentLabel.Location = New System.Drawing.Point(12, 170)
        Me._verticalAlignmentLabel.Name = "_verticalAlignmentLabel"
        Me._verticalAlignmentLabel.Size = New System.Drawing.Size(112, 16)
        Me._verticalAlignmentLabel.TabIndex = 6
        Me._verticalAlignmentLabel.Text = "Vertical Alignment:"
        '
        '_horizontalAlignmentLabel
        '
        Me._horizontalAlignmentLabel.AutoSize = True
        Me._horizontalAlignmentLabel.Location = New System.Drawing.Point(12, 202)
        Me._horizontalAlignmentLabel.Name = "_horizontalAlignmentLabel"
        Me._horizontalAlignmentLabel.Size = New System.Drawing.Size(99, 16)
        Me._horizontalAlignmentLabel.TabIndex = 7
        Me._horizontalAlignmentLabel.Text = "Horizontal Alignment:"
        '
        '_colorButton
        '
        Me._colorButton.BackColor = System.Drawing.Color.Black
        Me._colorButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me._colorButton.Location = New System.Drawing.Point(132, 232)
        Me._colorButton.Name = "_colorButton"
        Me._colorButton.Size = New System.Drawing.Size(32, 20)
        Me._colorButton.TabIndex = 8
        '
        '_textColorLabel
        '
        Me._textColorLabel.AutoSize = True
        Me._textColorLabel.Location = New System.Drawing.Point(12, 234)
        Me._textColorLabel.Name = "_textColorLabel"
        Me._textColorLabel.Size = New System.Drawing.Size(59, 16)
        Me._textColorLabel.TabIndex = 9
        Me._textColorLabel.Text = "Text Color:"
        '
        'TextSettingsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(328, 296)
        Me.Controls.Add(Me._textColorLabel)
        Me.Controls.Add(Me._colorButton)
        Me.Controls.Add(Me._horizontalAlignmentLabel)
        Me.Controls.Add(Me._verticalAlignmentLabel)
        Me.Controls.Add(Me._horizontalAlignmentComboBox)
        Me.Controls.Add(Me._verticalAlignmentComboBox)
        Me.Controls.Add(Me._fontButton)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._okButton)
        Me.Controls.Add(Me._textBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TextSettingsForm"
        Me.Text = "Settings"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents _textBox As System.Windows.Forms.TextBox
    Friend WithEvents _okButton As System.Windows.Forms.Button
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    Friend WithEvents _fontButton As System.Windows.Forms.Button
    Friend WithEvents _verticalAlignmentComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _horizontalAlignmentComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _verticalAlignmentLabel As System.Windows.Forms.Label
    Friend WithEvents _horizontalAlignmentLabel As System.Windows.Forms.Label
    Friend WithEvents _fontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents _textColorLabel As System.Windows.Forms.Label
    Friend WithEvents _colorButton As System.Windows.Forms.Button
    Friend WithEvents _colorDialog As System.Windows.Forms.ColorDialog
End Class
