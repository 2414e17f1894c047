Partial Class AddNewTagDialog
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents valueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents tagComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents buttonOk As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.buttonOk = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.valueTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tagComboBox = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'buttonOk
        '
        Me.buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonOk.Location = New System.Drawing.Point(144, 80)
        Me.buttonOk.Name = "buttonOk"
        Me.buttonOk.TabIndex = 2
        Me.buttonOk.Text = "OK"
        '
        'buttonCancel
        '
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonCancel.Location = New System.Drawing.Point(224, 80)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.TabIndex = 3
        Me.buttonCancel.Text = "Cancel"
        '
        'valueTextBox
        '
        Me.valueTextBox.Location = New System.Drawing.Point(56, 48)
        Me.valueTextBox.Name = "valueTextBox"
        Me.valueTextBox.Size = New System.Drawing.Size(248, 20)
        Me.valueTextBox.TabIndex = 1
        Me.valueTextBox.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Value:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Tag:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tagComboBox
        '
        Me.tagComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tagComboBox.Location = New System.Drawing.Point(56, 16)
        Me.tagComboBox.MaxDropDownItems = 20
        Me.tagComboBox.Name = "tagComboBox"
        Me.tagComboBox.Size = New System.Drawing.Size(248, 21)
        Me.tagComboBox.TabIndex = 0
        '
        'AddNewTagDialog
        '
        Me.AcceptButton = Me.buttonOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(312, 109)
        Me.Controls.Add(Me.tagComboBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.valueTextBox)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddNewTagDialog"
        Me.Text = "Add New Tag"
        Me.ResumeLayout(False)

    End Sub

End Class
