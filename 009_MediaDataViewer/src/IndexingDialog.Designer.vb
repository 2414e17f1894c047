Partial Public Class IndexingDialog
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
    Friend WithEvents _progressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._progressBar = New System.Windows.Forms.ProgressBar
        Me._cancelButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        '_progressBar
        '
        Me._progressBar.Location = New System.Drawing.Point(12, 8)
        Me._progressBar.Name = "_progressBar"
        Me._progressBar.Size = New System.Drawing.Size(344, 23)
        Me._progressBar.TabIndex = 0
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._cancelButton.Location = New System.Drawing.Point(147, 48)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.TabIndex = 1
        Me._cancelButton.Text = "Cancel"
        '
        'IndexingDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(368, 86)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._progressBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IndexingDialog"
        Me.Text = "Indexing..."
        Me.ResumeLayout(False)

    End Sub

End Class
