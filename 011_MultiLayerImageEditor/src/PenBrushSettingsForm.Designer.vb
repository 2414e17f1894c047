Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Partial Class PenBrushSettingsForm
	Inherits System.Windows.Forms.Form

	Private Components As System.ComponentModel.IContainer

	Friend WithEvents _cancelButton As System.Windows.Forms.Button
	Friend WithEvents _okButton As System.Windows.Forms.Button
	Friend WithEvents _penColorLabel As System.Windows.Forms.Label
	Friend WithEvents _colorDialog As System.Windows.Forms.ColorDialog
	Friend WithEvents _penWidthLabel As System.Windows.Forms.Label
	Friend WithEvents _penWidthTextBox As System.Windows.Forms.TextBox
	Friend WithEvents _penColorButton As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents _brushColorButton As System.Windows.Forms.Button
	Friend WithEvents _fillCheckBox As System.Windows.Forms.CheckBox

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (Components Is Nothing) Then
				Components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

#Region " Windows Form Designer generated code "

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
           Me._cancelButton = New System.Windows.Forms.Button
           Me._okButton = New System.Windows.Forms.Button
           Me._penColorLabel = New System.Windows.Forms.Label
           Me._colorDialog = New System.Windows.Forms.ColorDialog
           Me._penWidthLabel = New System.Windows.Forms.Label
           Me._penWidthTextBox = New System.Windows.Forms.TextBox
           Me._penColorButton = New System.Windows.Forms.Button
           Me.Label1 = New System.Windows.Forms.Label
           Me._brushColorButton = New System.Windows.Forms.Button
           Me._fillCheckBox = New System.Windows.Forms.CheckBox
           Me.SuspendLayout()
           '
           '_cancelButton
           '
           Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
           Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me._cancelButton.Location = New System.Drawing.Point(112, 144)
           Me._cancelButton.Name = "_cancelButton"
           Me._cancelButton.Size = New System.Drawing.Size(72, 24)
           Me._cancelButton.TabIndex = 11
           Me._cancelButton.Text = "Cancel"
           '
           '_okButton
           '
           Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
           Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me._okButton.Location = New System.Drawing.Point(32, 144)
           Me._okButton.Name = "_okButton"
           Me._okButton.Size = New System.Drawing.Size(72, 24)
           Me._okButton.TabIndex = 10
           Me._okButton.Text = "OK"
           '
           '_penColorLabel
           '
           Me._penColorLabel.AutoSize = True
           Me._penColorLabel.Location = New System.Drawing.Point(8, 48)
           Me._penColorLabel.Name = "_penColorLabel"
           Me._penColorLabel.Size = New System.Drawing.Size(58, 16)
           Me._penColorLabel.TabIndex = 9
           Me._penColorLabel.Text = "Pen Color:"
           '
           '_penWidthLabel
           '
           Me._penWidthLabel.AutoSize = True
           Me._penWidthLabel.Location = New System.Drawing.Point(8, 16)
           Me._penWidthLabel.Name = "_penWidthLabel"
           Me._penWidthLabel.Size = New System.Drawing.Size(60, 16)
           Me._penWidthLabel.TabIndex = 8
           Me._penWidthLabel.Text = "Pen Width:"
           '
           '_penWidthTextBox
           '
           Me._penWidthTextBox.Location = New System.Drawing.Point(88, 14)
           Me._penWidthTextBox.Name = "_penWidthTextBox"
           Me._penWidthTextBox.Size = New System.Drawing.Size(32, 20)
           Me._penWidthTextBox.TabIndex = 6
           Me._penWidthTextBox.Text = ""
           '
           '_penColorButton
           '
           Me._penColorButton.BackColor = System.Drawing.Color.Black
           Me._penColorButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me._penColorButton.Location = New System.Drawing.Point(88, 46)
           Me._penColorButton.Name = "_penColorButton"
           Me._penColorButton.Size = New System.Drawing.Size(32, 20)
           Me._penColorButton.TabIndex = 7
           '
           'Label1
           '
           Me.Label1.AutoSize = True
           Me.Label1.Location = New System.Drawing.Point(8, 80)
           Me.Label1.Name = "Label1"
           Me.Label1.Size = New System.Drawing.Size(67, 16)
           Me.Label1.TabIndex = 13
           Me.Label1.Text = "Brush Color:"
           '
           '_brushColorButton
           '
           Me._brushColorButton.BackColor = System.Drawing.Color.Black
           Me._brushColorButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
           Me._brushColorButton.Location = New System.Drawing.Point(88, 78)
           Me._brushColorButton.Name = "_brushColorButton"
           Me._brushColorButton.Size = New System.Drawing.Size(32, 20)
           Me._brushColorButton.TabIndex = 12
           '
           '_fillCheckBox
           '
           Me._fillCheckBox.Checked = True
           Me._fillCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
           Me._fillCheckBox.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me._fillCheckBox.Location = New System.Drawing.Point(8, 112)
           Me._fillCheckBox.Name = "_fillCheckBox"
           Me._fillCheckBox.TabIndex = 14
           Me._fillCheckBox.Text = "Fill"
           '
           'PenBrushSettingsForm
           '
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.CancelButton = Me._cancelButton
           Me.ClientSize = New System.Drawing.Size(194, 176)
           Me.Controls.Add(Me._fillCheckBox)
           Me.Controls.Add(Me.Label1)
           Me.Controls.Add(Me._penColorLabel)
           Me.Controls.Add(Me._penWidthLabel)
           Me.Controls.Add(Me._penWidthTextBox)
           Me.Controls.Add(Me._brushColorButton)
           Me.Controls.Add(Me._okButton)
           Me.Controls.Add(Me._penColorButton)
           Me.Controls.Add(Me._cancelButton)
           Me.ForeColor = System.Drawing.SystemColors.ControlText
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
           Me.MaximizeBox = False
           Me.MinimizeBox = False
           Me.Name = "PenBrushSettingsForm"
           Me.Text = "Settings"
           Me.ResumeLayout(False)

       End Sub

#End Region

End Class
