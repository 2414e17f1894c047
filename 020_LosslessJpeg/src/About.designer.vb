<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents groupBoxInformation As System.Windows.Forms.GroupBox
    Friend WithEvents labelCopyright As System.Windows.Forms.Label
    Friend WithEvents labelSupport As System.Windows.Forms.Label
    Friend WithEvents linkLabelDalrivexLink As System.Windows.Forms.LinkLabel
    Friend WithEvents buttonOK As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.groupBoxInformation = New System.Windows.Forms.GroupBox
        Me.labelCopyright = New System.Windows.Forms.Label
        Me.labelSupport = New System.Windows.Forms.Label
        Me.linkLabelDalrivexLink = New System.Windows.Forms.LinkLabel
        Me.buttonOK = New System.Windows.Forms.Button
        Me.groupBoxInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBoxInformation
        '
        Me.groupBoxInformation.Controls.Add(Me.labelCopyright)
        Me.groupBoxInformation.Controls.Add(Me.labelSupport)
        Me.groupBoxInformation.Controls.Add(Me.linkLabelDalrivexLink)
        Me.groupBoxInformation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupBoxInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.groupBoxInformation.Location = New System.Drawing.Point(8, 8)
        Me.groupBoxInformation.Name = "groupBoxInformation"
        Me.groupBoxInformation.Size = New System.Drawing.Size(320, 96)
        Me.groupBoxInformation.TabIndex = 10
        Me.groupBoxInformation.TabStop = False
        Me.groupBoxInformation.Text = "Dalrivex Graphics Mill 5.0"
        '
        'labelCopyright
        '
        Me.labelCopyright.AutoSize = True
        Me.labelCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.labelCopyright.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.labelCopyright.Location = New System.Drawing.Point(8, 32)
        Me.labelCopyright.Name = "labelCopyright"
        Me.labelCopyright.Size = New System.Drawing.Size(292, 13)
        Me.labelCopyright.TabIndex = 11
        Me.labelCopyright.Text = "Copyright © 2002-2007 by Sample Imaging Inc. All Rights Reserved."
        '
        'labelSupport
        '
        Me.labelSupport.AutoSize = True
        Me.labelSupport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.labelSupport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.labelSupport.Location = New System.Drawing.Point(8, 64)
        Me.labelSupport.Name = "labelSupport"
        Me.labelSupport.Size = New System.Drawing.Size(84, 13)
        Me.labelSupport.TabIndex = 9
        Me.labelSupport.Text = "For support visit:"
        '
        'linkLabelDalrivexLink
        '
        Me.linkLabelDalrivexLink.AutoSize = True
        Me.linkLabelDalrivexLink.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.linkLabelDalrivexLink.LinkArea = New System.Windows.Forms.LinkArea(0, 30)
        Me.linkLabelDalrivexLink.Location = New System.Drawing.Point(128, 64)
        Me.linkLabelDalrivexLink.Name = "linkLabelDalrivexLink"
        Me.linkLabelDalrivexLink.Size = New System.Drawing.Size(195, 13)
        Me.linkLabelDalrivexLink.TabIndex = 8
        Me.linkLabelDalrivexLink.TabStop = True
        Me.linkLabelDalrivexLink.Text = "http://www.img.example/support"
        '
        'buttonOK
        '
        Me.buttonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buttonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.buttonOK.Location = New System.Drawing.Point(221, 107)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(96, 24)
        Me.buttonOK.TabIndex = 9
        Me.buttonOK.Text = "OK"
        '
        'About
        '
        Me.AccessibleName = "About"
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Dialog
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(338, 135)
        Me.Controls.Add(Me.groupBoxInformation)
        Me.Controls.Add(Me.buttonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "About"
        Me.Text = "About"
        Me.groupBoxInformation.ResumeLayout(False)
        Me.groupBoxInformation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
