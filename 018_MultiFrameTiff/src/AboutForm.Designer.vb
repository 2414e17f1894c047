Partial Class AboutForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents groupBoxInformation As System.Windows.Forms.GroupBox
    Friend WithEvents labelCopyright As System.Windows.Forms.Label
    Friend WithEvents labelSupport As System.Windows.Forms.Label
    Friend WithEvents linkLabelDalrivexLink As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AboutForm))
        Me.buttonOK = New System.Windows.Forms.Button
        Me.groupBoxInformation = New System.Windows.Forms.GroupBox
        Me.labelCopyright = New System.Windows.Forms.Label
        Me.labelSupport = New System.Windows.Forms.Label
        Me.linkLabelDalrivexLink = New System.Windows.Forms.LinkLabel
        Me.groupBoxInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'buttonOK
        '
        Me.buttonOK.AccessibleDescription = resources.GetString("buttonOK.AccessibleDescription")
        Me.buttonOK.AccessibleName = resources.GetString("buttonOK.AccessibleName")
        Me.buttonOK.Anchor = CType(resources.GetObject("buttonOK.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.BackgroundImage = CType(resources.GetObject("buttonOK.BackgroundImage"), System.Drawing.Image)
        Me.buttonOK.Dock = CType(resources.GetObject("buttonOK.Dock"), System.Windows.Forms.DockStyle)
        Me.buttonOK.Enabled = CType(resources.GetObject("buttonOK.Enabled"), Boolean)
        Me.buttonOK.FlatStyle = CType(resources.GetObject("buttonOK.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.buttonOK.Font = CType(resources.GetObject("buttonOK.Font"), System.Drawing.Font)
        Me.buttonOK.Image = CType(resources.GetObject("buttonOK.Image"), System.Drawing.Image)
        Me.buttonOK.ImageAlign = CType(resources.GetObject("buttonOK.ImageAlign"), System.Drawing.ContentAlignment)
        Me.buttonOK.ImageIndex = CType(resources.GetObject("buttonOK.ImageIndex"), Integer)
        Me.buttonOK.ImeMode = CType(resources.GetObject("buttonOK.ImeMode"), System.Windows.Forms.ImeMode)
        Me.buttonOK.Location = CType(resources.GetObject("buttonOK.Location"), System.Drawing.Point)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.RightToLeft = CType(resources.GetObject("buttonOK.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.buttonOK.Size = CType(resources.GetObject("buttonOK.Size"), System.Drawing.Size)
        Me.buttonOK.TabIndex = CType(resources.GetObject("buttonOK.TabIndex"), Integer)
        Me.buttonOK.Text = resources.GetString("buttonOK.Text")
        Me.buttonOK.TextAlign = CType(resources.GetObject("buttonOK.TextAlign"), System.Drawing.ContentAlignment)
        Me.buttonOK.Visible = CType(resources.GetObject("buttonOK.Visible"), Boolean)
        '
        'groupBoxInformation
        '
        Me.groupBoxInformation.AccessibleDescription = resources.GetString("groupBoxInformation.AccessibleDescription")
        Me.groupBoxInformation.AccessibleName = resources.GetString("groupBoxInformation.AccessibleName")
        Me.groupBoxInformation.Anchor = CType(resources.GetObject("groupBoxInformation.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.groupBoxInformation.BackgroundImage = CType(resources.GetObject("groupBoxInformation.BackgroundImage"), System.Drawing.Image)
        Me.groupBoxInformation.Controls.Add(Me.labelCopyright)
        Me.groupBoxInformation.Controls.Add(Me.labelSupport)
        Me.groupBoxInformation.Controls.Add(Me.linkLabelDalrivexLink)
        Me.groupBoxInformation.Dock = CType(resources.GetObject("groupBoxInformation.Dock"), System.Windows.Forms.DockStyle)
        Me.groupBoxInformation.Enabled = CType(resources.GetObject("groupBoxInformation.Enabled"), Boolean)
        Me.groupBoxInformation.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupBoxInformation.Font = CType(resources.GetObject("groupBoxInformation.Font"), System.Drawing.Font)
        Me.groupBoxInformation.ImeMode = CType(resources.GetObject("groupBoxInformation.ImeMode"), System.Windows.Forms.ImeMode)
        Me.groupBoxInformation.Location = CType(resources.GetObject("groupBoxInformation.Location"), System.Drawing.Point)
        Me.groupBoxInformation.Name = "groupBoxInformation"
        Me.groupBoxInformation.RightToLeft = CType(resources.GetObject("groupBoxInformation.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.groupBoxInformation.Size = CType(resources.GetObject("groupBoxInformation.Size"), System.Drawing.Size)
        Me.groupBoxInformation.TabIndex = CType(resources.GetObject("groupBoxInformation.TabIndex"), Integer)
        Me.groupBoxInformation.TabStop = False
        Me.groupBoxInformation.Text = resources.GetString("groupBoxInformation.Text")
        Me.groupBoxInformation.Visible = CType(resources.GetObject("groupBoxInformation.Visible"), Boolean)
        '
        'labelCopyright
        '
        Me.labelCopyright.AccessibleDescription = resources.GetString("labelCopyright.AccessibleDescription")
        Me.labelCopyright.AccessibleName = resources.GetString("labelCopyright.AccessibleName")
        Me.labelCopyright.Anchor = CType(resources.GetObject("labelCopyright.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.labelCopyright.AutoSize = CType(resources.GetObject("labelCopyright.AutoSize"), Boolean)
        Me.labelCopyright.Dock = CType(resources.GetObject("labelCopyright.Dock"), System.Windows.Forms.DockStyle)
        Me.labelCopyright.Enabled = CType(resources.GetObject("labelCopyright.Enabled"), Boolean)
        Me.labelCopyright.Font = CType(resources.GetObject("labelCopyright.Font"), System.Drawing.Font)
        Me.labelCopyright.Image = CType(resources.GetObject("labelCopyright.Image"), System.Drawing.Image)
        Me.labelCopyright.ImageAlign = CType(resources.GetObject("labelCopyright.ImageAlign"), System.Drawing.ContentAlignment)
        Me.labelCopyright.ImageIndex = CType(resources.GetObject("labelCopyright.ImageIndex"), Integer)
        Me.labelCopyright.ImeMode = CType(resources.GetObject("labelCopyright.ImeMode"), System.Windows.Forms.ImeMode)
        Me.labelCopyright.Location = CType(resources.GetObject("labelCopyright.Location"), System.Drawing.Point)
        Me.labelCopyright.Name = "labelCopyright"
        Me.labelCopyright.RightToLeft = CType(resources.GetObject("labelCopyright.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.labelCopyright.Size = CType(resources.GetObject("labelCopyright.Size"), System.Drawing.Size)
        Me.labelCopyright.TabIndex = CType(resources.GetObject("labelCopyright.TabIndex"), Integer)
        Me.labelCopyright.Text = resources.GetString("labelCopyright.Text")
        Me.labelCopyright.TextAlign = CType(resources.GetObject("labelCopyright.TextAlign"), System.Drawing.ContentAlignment)
        Me.labelCopyright.Visible = CType(resources.GetObject("labelCopyright.Visible"), Boolean)
        '
        'labelSupport
        '
        Me.labelSupport.AccessibleDescription = resources.GetString("labelSupport.AccessibleDescription")
        Me.labelSupport.AccessibleName = resources.GetString("labelSupport.AccessibleName")
        Me.labelSupport.Anchor = CType(resources.GetObject("labelSupport.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.labelSupport.AutoSize = CType(resources.GetObject("labelSupport.AutoSize"), Boolean)
        Me.labelSupport.Dock = CType(resources.GetObject("labelSupport.Dock"), System.Windows.Forms.DockStyle)
        Me.labelSupport.Enabled = CType(resources.GetObject("labelSupport.Enabled"), Boolean)
        Me.labelSupport.Font = CType(resources.GetObject("labelSupport.Font"), System.Drawing.Font)
        Me.labelSupport.Image = CType(resources.GetObject("labelSupport.Image"), System.Drawing.Image)
        Me.labelSupport.ImageAlign = CType(resources.GetObject("labelSupport.ImageAlign"), System.Drawing.ContentAlignment)
        Me.labelSupport.ImageIndex = CType(resources.GetObject("labelSupport.ImageIndex"), Integer)
        Me.labelSupport.ImeMode = CType(resources.GetObject("labelSupport.ImeMode"), System.Windows.Forms.ImeMode)
        Me.labelSupport.Location = CType(resources.GetObject("labelSupport.Location"), System.Drawing.Point)
        Me.labelSupport.Name = "labelSupport"
        Me.labelSupport.RightToLeft = CType(resources.GetObject("labelSupport.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.labelSupport.Size = CType(resources.GetObject("labelSupport.Size"), System.Drawing.Size)
        Me.labelSupport.TabIndex = CType(resources.GetObject("labelSupport.TabIndex"), Integer)
        Me.labelSupport.Text = resources.GetString("labelSupport.Text")
        Me.labelSupport.TextAlign = CType(resources.GetObject("labelSupport.TextAlign"), System.Drawing.ContentAlignment)
        Me.labelSupport.Visible = CType(resources.GetObject("labelSupport.Visible"), Boolean)
        '
        'linkLabelDalrivexLink
        '
        Me.linkLabelDalrivexLink.AccessibleDescription = resources.GetString("linkLabelDalrivexLink.AccessibleDescription")
        Me.linkLabelDalrivexLink.AccessibleName = resources.GetString("linkLabelDalrivexLink.AccessibleName")
        Me.linkLabelDalrivexLink.Anchor = CType(resources.GetObject("linkLabelDalrivexLink.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.linkLabelDalrivexLink.AutoSize = CType(resources.GetObject("linkLabelDalrivexLink.AutoSize"), Boolean)
        Me.linkLabelDalrivexLink.Dock = CType(resources.GetObject("linkLabelDalrivexLink.Dock"), System.Windows.Forms.DockStyle)
        Me.linkLabelDalrivexLink.Enabled = CType(resources.GetObject("linkLabelDalrivexLink.Enabled"), Boolean)
        Me.linkLabelDalrivexLink.Font = CType(resources.GetObject("linkLabelDalrivexLink.Font"), System.Drawing.Font)
        Me.linkLabelDalrivexLink.Image = CType(resources.GetObject("linkLabelDalrivexLink.Image"), System.Drawing.Image)
        Me.linkLabelDalrivexLink.ImageAlign = CType(resources.GetObject("linkLabelDalrivexLink.ImageAlign"), System.Drawing.ContentAlignment)
        Me.linkLabelDalrivexLink.ImageIndex = CType(resources.GetObject("linkLabelDalrivexLink.ImageIndex"), Integer)
        Me.linkLabelDalrivexLink.ImeMode = CType(resources.GetObject("linkLabelDalrivexLink.ImeMode"), System.Windows.Forms.ImeMode)
        Me.linkLabelDalrivexLink.LinkArea = CType(resources.GetObject("linkLabelDalrivexLink.LinkArea"), System.Windows.Forms.LinkArea)
        Me.linkLabelDalrivexLink.Location = CType(resources.GetObject("linkLabelDalrivexLink.Location"), System.Drawing.Point)
        Me.linkLabelDalrivexLink.Name = "linkLabelDalrivexLink"
        Me.linkLabelDalrivexLink.RightToLeft = CType(resources.GetObject("linkLabelDalrivexLink.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.linkLabelDalrivexLink.Size = CType(resources.GetObject("linkLabelDalrivexLink.Size"), System.Drawing.Size)
        Me.linkLabelDalrivexLink.TabIndex = CType(resources.GetObject("linkLabelDalrivexLink.TabIndex"), Integer)
        Me.linkLabelDalrivexLink.TabStop = True
        Me.linkLabelDalrivexLink.Text = resources.GetString("linkLabelDalrivexLink.Text")
        Me.linkLabelDalrivexLink.TextAlign = CType(resources.GetObject("linkLabelDalrivexLink.TextAlign"), System.Drawing.ContentAlignment)
        Me.linkLabelDalrivexLink.Visible = CType(resources.GetObject("linkLabelDalrivexLink.Visible"), Boolean)
        '
        'AboutForm
        '
        Me.AcceptButton = Me.buttonOK
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.groupBoxInformation)
        Me.Controls.Add(Me.buttonOK)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximizeBox = False
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimizeBox = False
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "AboutForm"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.groupBoxInformation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
