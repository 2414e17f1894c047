<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step2
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents _step5Label As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents _undoButton As System.Windows.Forms.Button
    Friend WithEvents _redoButton As System.Windows.Forms.Button
    Friend WithEvents _sensitivityPanel As System.Windows.Forms.Panel
    Friend WithEvents _thresholdPanel As System.Windows.Forms.Panel
    Friend WithEvents _step6Label As System.Windows.Forms.Label
    Friend WithEvents _finishLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._step5Label = New System.Windows.Forms.Label()
        Me._undoButton = New System.Windows.Forms.Button()
        Me._redoButton = New System.Windows.Forms.Button()
        Me._sensitivityPanel = New System.Windows.Forms.Panel()
        Me._thresholdPanel = New System.Windows.Forms.Panel()
        Me._step6Label = New System.Windows.Forms.Label()
        Me._finishLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        '_step5Label
        '
        Me._step5Label.Location = New System.Drawing.Point(8, 8)
        Me._step5Label.Name = "_step5Label"
        Me._step5Label.Size = New System.Drawing.Size(152, 40)
        Me._step5Label.TabIndex = 0
        Me._step5Label.Text = "5. Click red eyes. If result is not ok, use Undo button to cancel last change."
        '
        '_undoButton
        '
        Me._undoButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._undoButton.Location = New System.Drawing.Point(5, 56)
        Me._undoButton.Name = "_undoButton"
        Me._undoButton.Size = New System.Drawing.Size(75, 23)
        Me._undoButton.TabIndex = 1
        Me._undoButton.Text = "Undo"
        '
        '_redoButton
        '
        Me._redoButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._redoButton.Location = New System.Drawing.Point(90, 56)
        Me._redoButton.Name = "_redoButton"
        Me._redoButton.Size = New System.Drawing.Size(75, 23)
        Me._redoButton.TabIndex = 2
        Me._redoButton.Text = "Redo"
        '
        '_sensitivityPanel
        '
        Me._sensitivityPanel.Location = New System.Drawing.Point(0, 184)
        Me._sensitivityPanel.Name = "_sensitivityPanel"
        Me._sensitivityPanel.Size = New System.Drawing.Size(170, 56)
        Me._sensitivityPanel.TabIndex = 4
        '
        '_thresholdPanel
        '
        Me._thresholdPanel.Location = New System.Drawing.Point(0, 256)
        Me._thresholdPanel.Name = "_thresholdPanel"
        Me._thresholdPanel.Size = New System.Drawing.Size(170, 56)
        Me._thresholdPanel.TabIndex = 5
        '
        '_step6Label
        '
        Me._step6Label.Location = New System.Drawing.Point(8, 120)
        Me._step6Label.Name = "_step6Label"
        Me._step6Label.Size = New System.Drawing.Size(160, 56)
        Me._step6Label.TabIndex = 6
        Me._step6Label.Text = "6. If too many or too few colors are captured, try to adjust these sliders. Small" & _
            "er values tend to capture more colors."
        '
        '_finishLabel
        '
        Me._finishLabel.Location = New System.Drawing.Point(5, 352)
        Me._finishLabel.Name = "_finishLabel"
        Me._finishLabel.Size = New System.Drawing.Size(160, 40)
        Me._finishLabel.TabIndex = 7
        Me._finishLabel.Text = "When you satisfied click the Finish button to get back to the start screen."
        '
        'Step2
        '
        Me.Controls.Add(Me._finishLabel)
        Me.Controls.Add(Me._step6Label)
        Me.Controls.Add(Me._sensitivityPanel)
        Me.Controls.Add(Me._redoButton)
        Me.Controls.Add(Me._undoButton)
        Me.Controls.Add(Me._step5Label)
        Me.Controls.Add(Me._thresholdPanel)
        Me.Name = "Step2"
        Me.Size = New System.Drawing.Size(170, 400)
        Me.ResumeLayout(False)

    End Sub

End Class
