Partial Class Step1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._step4Label = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        '_step4Label
        '
        Me._step4Label.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me._step4Label.Location = New System.Drawing.Point(5, 344)
        Me._step4Label.Name = "_step4Label"
        Me._step4Label.Size = New System.Drawing.Size(160, 56)
        Me._step4Label.TabIndex = 0
        Me._step4Label.Text = "4. Are you satisfied? Click Yes to accept changes and return.  Click No if you wan" & _
            "t to remove red eyes manually."
        '
        'Step1
        '
        Me.Controls.Add(Me._step4Label)
        Me.Name = "Step1"
        Me.Size = New System.Drawing.Size(170, 400)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents _step4Label As System.Windows.Forms.Label

End Class
