Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

Partial Class NewAreaForm
	Inherits System.Windows.Forms.Form

	Private Components As System.ComponentModel.IContainer
	Friend WithEvents _widthTextBox As System.Windows.Forms.TextBox
	Friend WithEvents _heightTextBox As System.Windows.Forms.TextBox
	Friend WithEvents _okButton As System.Windows.Forms.Button
	Friend WithEvents _cancelButton As System.Windows.Forms.Button
	Friend WithEvents _widthLabel As System.Windows.Forms.Label
	Friend WithEvents _heightLabel As System.Windows.Forms.Label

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
           Me._widthTextBox = New System.Windows.Forms.TextBox
           Me._heightTextBox = New System.Windows.Forms.TextBox
           Me._okButton = New System.Windows.Forms.Button
           Me._cancelButton = New System.Windows.Forms.Button
           Me._widthLabel = New System.Windows.Forms.Label
           Me._heightLabel = New System.Windows.Forms.Label
           Me.SuspendLayout()
           '
           '_widthTextBox
           '
           Me._widthTextBox.Location = New System.Drawing.Point(56, 16)
           Me._widthTextBox.Name = "_widthTextBox"
           Me._widthTextBox.Size = New System.Drawing.Size(104, 20)
           Me._widthTextBox.TabIndex = 0
           Me._widthTextBox.Text = "400"
           '
           '_heightTextBox
           '
           Me._heightTextBox.Location = New System.Drawing.Point(56, 46)
           Me._heightTextBox.Name = "_heightTextBox"
           Me._heightTextBox.Size = New System.Drawing.Size(104, 20)
           Me._heightTextBox.TabIndex = 1
           Me._heightTextBox.Text = "300"
           '
           '_okButton
           '
           Me._okButton.DialogResult = System.Windows.Forms.DialogResult.OK
           Me._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me._okButton.Location = New System.Drawing.Point(48, 88)
           Me._okButton.Name = "_okButton"
           Me._okButton.Size = New System.Drawing.Size(72, 24)
           Me._okButton.TabIndex = 2
           Me._okButton.Text = "OK"
           '
           '_cancelButton
           '
           Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
           Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
           Me._cancelButton.Location = New System.Drawing.Point(128, 88)
           Me._cancelButton.Name = "_cancelButton"
           Me._cancelButton.Size = New System.Drawing.Size(72, 24)
           Me._cancelButton.TabIndex = 3
           Me._cancelButton.Text = "Cancel"
           '
           '_widthLabel
           '
           Me._widthLabel.AutoSize = True
           Me._widthLabel.Location = New System.Drawing.Point(8, 18)
           Me._widthLabel.Name = "_widthLabel"
           Me._widthLabel.Size = New System.Drawing.Size(38, 13)
           Me._widthLabel.TabIndex = 4
           Me._widthLabel.Text = "Width:"
           '
           '_heightLabel
           '
           Me._heightLabel.AutoSize = True
           Me._heightLabel.Location = New System.Drawing.Point(8, 48)
           Me._heightLabel.Name = "_heightLabel"
           Me._heightLabel.Size = New System.Drawing.Size(41, 13)
           Me._heightLabel.TabIndex = 5
           Me._heightLabel.Text = "Height:"
           '
           'NewAreaForm
           '
           Me.AcceptButton = Me._okButton
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.CancelButton = Me._cancelButton
           Me.ClientSize = New System.Drawing.Size(210, 120)
           Me.Controls.Add(Me._heightLabel)
           Me.Controls.Add(Me._widthLabel)
           Me.Controls.Add(Me._cancelButton)
           Me.Controls.Add(Me._okButton)
           Me.Controls.Add(Me._heightTextBox)
           Me.Controls.Add(Me._widthTextBox)
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
           Me.MaximizeBox = False
           Me.MinimizeBox = False
           Me.Name = "NewAreaForm"
           Me.Text = "New"
           Me.ResumeLayout(False)
           Me.PerformLayout()

       End Sub

#End Region

End Class
