Partial Class ButtonizePropertyPage
    Inherits System.Windows.Forms.UserControl

    ' UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    Friend WithEvents TrackBarTextBorderWidth As Main.TrackBarText
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonRounded As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFlat As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DirectionSelectorLight As Main.DirectionSelector

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ButtonizePropertyPage))
        Me.TrackBarTextBorderWidth = New Main.TrackBarText
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButtonRounded = New System.Windows.Forms.RadioButton
        Me.RadioButtonFlat = New System.Windows.Forms.RadioButton
        Me.DirectionSelectorLight = New Main.DirectionSelector
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TrackBarTextBorderWidth
        '
        Me.TrackBarTextBorderWidth.AccessibleDescription = resources.GetString("TrackBarTextBorderWidth.AccessibleDescription")
        Me.TrackBarTextBorderWidth.AccessibleName = resources.GetString("TrackBarTextBorderWidth.AccessibleName")
        Me.TrackBarTextBorderWidth.Anchor = CType(resources.GetObject("TrackBarTextBorderWidth.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextBorderWidth.AutoScroll = CType(resources.GetObject("TrackBarTextBorderWidth.AutoScroll"), Boolean)
        Me.TrackBarTextBorderWidth.AutoScrollMargin = CType(resources.GetObject("TrackBarTextBorderWidth.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextBorderWidth.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextBorderWidth.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextBorderWidth.BackgroundImage = CType(resources.GetObject("TrackBarTextBorderWidth.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextBorderWidth.Dock = CType(resources.GetObject("TrackBarTextBorderWidth.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextBorderWidth.Enabled = CType(resources.GetObject("TrackBarTextBorderWidth.Enabled"), Boolean)
        Me.TrackBarTextBorderWidth.Font = CType(resources.GetObject("TrackBarTextBorderWidth.Font"), System.Drawing.Font)
        Me.TrackBarTextBorderWidth.ImeMode = CType(resources.GetObject("TrackBarTextBorderWidth.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextBorderWidth.Location = CType(resources.GetObject("TrackBarTextBorderWidth.Location"), System.Drawing.Point)
        Me.TrackBarTextBorderWidth.Maximum = 100
        Me.TrackBarTextBorderWidth.Minimum = 1
        Me.TrackBarTextBorderWidth.Name = "TrackBarTextBorderWidth"
        Me.TrackBarTextBorderWidth.RightToLeft = CType(resources.GetObject("TrackBarTextBorderWidth.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextBorderWidth.Size = CType(resources.GetObject("TrackBarTextBorderWidth.Size"), System.Drawing.Size)
        Me.TrackBarTextBorderWidth.TabIndex = CType(resources.GetObject("TrackBarTextBorderWidth.TabIndex"), Integer)
        Me.TrackBarTextBorderWidth.Text = resources.GetString("TrackBarTextBorderWidth.Text")
        Me.TrackBarTextBorderWidth.TickFrequency = 5
        Me.TrackBarTextBorderWidth.Unit = "pixels"
        Me.TrackBarTextBorderWidth.Value = 20
        Me.TrackBarTextBorderWidth.Visible = CType(resources.GetObject("TrackBarTextBorderWidth.Visible"), Boolean)
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = resources.GetString("GroupBox1.AccessibleDescription")
        Me.GroupBox1.AccessibleName = resources.GetString("GroupBox1.AccessibleName")
        Me.GroupBox1.Anchor = CType(resources.GetObject("GroupBox1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackgroundImage = CType(resources.GetObject("GroupBox1.BackgroundImage"), System.Drawing.Image)
        Me.GroupBox1.Controls.Add(Me.RadioButtonRounded)
        Me.GroupBox1.Controls.Add(Me.RadioButtonFlat)
        Me.GroupBox1.Dock = CType(resources.GetObject("GroupBox1.Dock"), System.Windows.Forms.DockStyle)
        Me.GroupBox1.Enabled = CType(resources.GetObject("GroupBox1.Enabled"), Boolean)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Font = CType(resources.GetObject("GroupBox1.Font"), System.Drawing.Font)
        Me.GroupBox1.ImeMode = CType(resources.GetObject("GroupBox1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.GroupBox1.Location = CType(resources.GetObject("GroupBox1.Location"), System.Drawing.Point)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = CType(resources.GetObject("GroupBox1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.GroupBox1.Size = CType(resources.GetObject("GroupBox1.Size"), System.Drawing.Size)
        Me.GroupBox1.TabIndex = CType(resources.GetObject("GroupBox1.TabIndex"), Integer)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = resources.GetString("GroupBox1.Text")
        Me.GroupBox1.Visible = CType(resources.GetObject("GroupBox1.Visible"), Boolean)
        '
        'RadioButtonRounded
        '
        Me.RadioButtonRounded.AccessibleDescription = resources.GetString("RadioButtonRounded.AccessibleDescription")
        Me.RadioButtonRounded.AccessibleName = resources.GetString("RadioButtonRounded.AccessibleName")
        Me.RadioButtonRounded.Anchor = CType(resources.GetObject("RadioButtonRounded.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonRounded.Appearance = CType(resources.GetObject("RadioButtonRounded.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonRounded.BackgroundImage = CType(resources.GetObject("RadioButtonRounded.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonRounded.CheckAlign = CType(resources.GetObject("RadioButtonRounded.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonRounded.Checked = True
        Me.RadioButtonRounded.Dock = CType(resources.GetObject("RadioButtonRounded.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonRounded.Enabled = CType(resources.GetObject("RadioButtonRounded.Enabled"), Boolean)
        Me.RadioButtonRounded.FlatStyle = CType(resources.GetObject("RadioButtonRounded.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonRounded.Font = CType(resources.GetObject("RadioButtonRounded.Font"), System.Drawing.Font)
        Me.RadioButtonRounded.Image = CType(resources.GetObject("RadioButtonRounded.Image"), System.Drawing.Image)
        Me.RadioButtonRounded.ImageAlign = CType(resources.GetObject("RadioButtonRounded.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonRounded.ImageIndex = CType(resources.GetObject("RadioButtonRounded.ImageIndex"), Integer)
        Me.RadioButtonRounded.ImeMode = CType(resources.GetObject("RadioButtonRounded.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonRounded.Location = CType(resources.GetObject("RadioButtonRounded.Location"), System.Drawing.Point)
        Me.RadioButtonRounded.Name = "RadioButtonRounded"
        Me.RadioButtonRounded.RightToLeft = CType(resources.GetObject("RadioButtonRounded.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonRounded.Size = CType(resources.GetObject("RadioButtonRounded.Size"), System.Drawing.Size)
        Me.RadioButtonRounded.TabIndex = CType(resources.GetObject("RadioButtonRounded.TabIndex"), Integer)
        Me.RadioButtonRounded.TabStop = True
        Me.RadioButtonRounded.Text = resources.GetString("RadioButtonRounded.Text")
        Me.RadioButtonRounded.TextAlign = CType(resources.GetObject("RadioButtonRounded.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonRounded.Visible = CType(resources.GetObject("RadioButtonRounded.Visible"), Boolean)
        '
        'RadioButtonFlat
        '
        Me.RadioButtonFlat.AccessibleDescription = resources.GetString("RadioButtonFlat.AccessibleDescription")
        Me.RadioButtonFlat.AccessibleName = resources.GetString("RadioButtonFlat.AccessibleName")
        Me.RadioButtonFlat.Anchor = CType(resources.GetObject("RadioButtonFlat.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonFlat.Appearance = CType(resources.GetObject("RadioButtonFlat.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonFlat.BackgroundImage = CType(resources.GetObject("RadioButtonFlat.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonFlat.CheckAlign = CType(resources.GetObject("RadioButtonFlat.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonFlat.Dock = CType(resources.GetObject("RadioButtonFlat.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonFlat.Enabled = CType(resources.GetObject("RadioButtonFlat.Enabled"), Boolean)
        Me.RadioButtonFlat.FlatStyle = CType(resources.GetObject("RadioButtonFlat.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonFlat.Font = CType(resources.GetObject("RadioButtonFlat.Font"), System.Drawing.Font)
        Me.RadioButtonFlat.Image = CType(resources.GetObject("RadioButtonFlat.Image"), System.Drawing.Image)
        Me.RadioButtonFlat.ImageAlign = CType(resources.GetObject("RadioButtonFlat.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonFlat.ImageIndex = CType(resources.GetObject("RadioButtonFlat.ImageIndex"), Integer)
        Me.RadioButtonFlat.ImeMode = CType(resources.GetObject("RadioButtonFlat.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonFlat.Location = CType(resources.GetObject("RadioButtonFlat.Location"), System.Drawing.Point)
        Me.RadioButtonFlat.Name = "RadioButtonFlat"
        Me.RadioButtonFlat.RightToLeft = CType(resources.GetObject("RadioButtonFlat.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonFlat.Size = CType(resources.GetObject("RadioButtonFlat.Size"), System.Drawing.Size)
        Me.RadioButtonFlat.TabIndex = CType(resources.GetObject("RadioButtonFlat.TabIndex"), Integer)
        Me.RadioButtonFlat.Text = resources.GetString("RadioButtonFlat.Text")
        Me.RadioButtonFlat.TextAlign = CType(resources.GetObject("RadioButtonFlat.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonFlat.Visible = CType(resources.GetObject("RadioButtonFlat.Visible"), Boolean)
        '
        'DirectionSelectorLight
        '
        Me.DirectionSelectorLight.AccessibleDescription = resources.GetString("DirectionSelectorLight.AccessibleDescription")
        Me.DirectionSelectorLight.AccessibleName = resources.GetString("DirectionSelectorLight.AccessibleName")
        Me.DirectionSelectorLight.Anchor = CType(resources.GetObject("DirectionSelectorLight.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.DirectionSelectorLight.AutoScroll = CType(resources.GetObject("DirectionSelectorLight.AutoScroll"), Boolean)
        Me.DirectionSelectorLight.AutoScrollMargin = CType(resources.GetObject("DirectionSelectorLight.AutoScrollMargin"), System.Drawing.Size)
        Me.DirectionSelectorLight.AutoScrollMinSize = CType(resources.GetObject("DirectionSelectorLight.AutoScrollMinSize"), System.Drawing.Size)
        Me.DirectionSelectorLight.BackgroundImage = CType(resources.GetObject("DirectionSelectorLight.BackgroundImage"), System.Drawing.Image)
        Me.DirectionSelectorLight.Direction = Dalrivex.GraphicsMill.Transforms.Direction.BottomRight
        Me.DirectionSelectorLight.Dock = CType(resources.GetObject("DirectionSelectorLight.Dock"), System.Windows.Forms.DockStyle)
        Me.DirectionSelectorLight.Enabled = CType(resources.GetObject("DirectionSelectorLight.Enabled"), Boolean)
        Me.DirectionSelectorLight.Font = CType(resources.GetObject("DirectionSelectorLight.Font"), System.Drawing.Font)
        Me.DirectionSelectorLight.ImeMode = CType(resources.GetObject("DirectionSelectorLight.ImeMode"), System.Windows.Forms.ImeMode)
        Me.DirectionSelectorLight.Location = CType(resources.GetObject("DirectionSelectorLight.Location"), System.Drawing.Point)
        Me.DirectionSelectorLight.Name = "DirectionSelectorLight"
        Me.DirectionSelectorLight.RightToLeft = CType(resources.GetObject("DirectionSelectorLight.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.DirectionSelectorLight.Size = CType(resources.GetObject("DirectionSelectorLight.Size"), System.Drawing.Size)
        Me.DirectionSelectorLight.TabIndex = CType(resources.GetObject("DirectionSelectorLight.TabIndex"), Integer)
        Me.DirectionSelectorLight.Visible = CType(resources.GetObject("DirectionSelectorLight.Visible"), Boolean)
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = resources.GetString("Label1.AccessibleDescription")
        Me.Label1.AccessibleName = resources.GetString("Label1.AccessibleName")
        Me.Label1.Anchor = CType(resources.GetObject("Label1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = CType(resources.GetObject("Label1.AutoSize"), Boolean)
        Me.Label1.Dock = CType(resources.GetObject("Label1.Dock"), System.Windows.Forms.DockStyle)
        Me.Label1.Enabled = CType(resources.GetObject("Label1.Enabled"), Boolean)
        Me.Label1.Font = CType(resources.GetObject("Label1.Font"), System.Drawing.Font)
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = CType(resources.GetObject("Label1.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label1.ImageIndex = CType(resources.GetObject("Label1.ImageIndex"), Integer)
        Me.Label1.ImeMode = CType(resources.GetObject("Label1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label1.Location = CType(resources.GetObject("Label1.Location"), System.Drawing.Point)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = CType(resources.GetObject("Label1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label1.Size = CType(resources.GetObject("Label1.Size"), System.Drawing.Size)
        Me.Label1.TabIndex = CType(resources.GetObject("Label1.TabIndex"), Integer)
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = CType(resources.GetObject("Label1.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label1.Visible = CType(resources.GetObject("Label1.Visible"), Boolean)
        '
        'ButtonizePropertyPage
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DirectionSelectorLight)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TrackBarTextBorderWidth)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.Name = "ButtonizePropertyPage"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Size = CType(resources.GetObject("$this.Size"), System.Drawing.Size)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
