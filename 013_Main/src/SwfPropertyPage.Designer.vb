<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SwfPropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents TrackBarTextQuality As Main.TrackBarText
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonZip As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonJpeg As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SwfPropertyPage))
        Me.TrackBarTextQuality = New Main.TrackBarText()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonJpeg = New System.Windows.Forms.RadioButton()
        Me.RadioButtonZip = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TrackBarTextQuality
        '
        Me.TrackBarTextQuality.AccessibleDescription = resources.GetString("TrackBarTextQuality.AccessibleDescription")
        Me.TrackBarTextQuality.AccessibleName = resources.GetString("TrackBarTextQuality.AccessibleName")
        Me.TrackBarTextQuality.Anchor = CType(resources.GetObject("TrackBarTextQuality.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextQuality.AutoScroll = CType(resources.GetObject("TrackBarTextQuality.AutoScroll"), Boolean)
        Me.TrackBarTextQuality.AutoScrollMargin = CType(resources.GetObject("TrackBarTextQuality.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextQuality.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextQuality.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextQuality.BackgroundImage = CType(resources.GetObject("TrackBarTextQuality.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextQuality.Dock = CType(resources.GetObject("TrackBarTextQuality.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextQuality.Enabled = CType(resources.GetObject("TrackBarTextQuality.Enabled"), Boolean)
        Me.TrackBarTextQuality.Font = CType(resources.GetObject("TrackBarTextQuality.Font"), System.Drawing.Font)
        Me.TrackBarTextQuality.ImeMode = CType(resources.GetObject("TrackBarTextQuality.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextQuality.Location = CType(resources.GetObject("TrackBarTextQuality.Location"), System.Drawing.Point)
        Me.TrackBarTextQuality.Maximum = 100
        Me.TrackBarTextQuality.Minimum = 0
        Me.TrackBarTextQuality.Name = "TrackBarTextQuality"
        Me.TrackBarTextQuality.RightToLeft = CType(resources.GetObject("TrackBarTextQuality.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextQuality.Size = CType(resources.GetObject("TrackBarTextQuality.Size"), System.Drawing.Size)
        Me.TrackBarTextQuality.TabIndex = CType(resources.GetObject("TrackBarTextQuality.TabIndex"), Integer)
        Me.TrackBarTextQuality.Text = resources.GetString("TrackBarTextQuality.Text")
        Me.TrackBarTextQuality.TickFrequency = 5
        Me.TrackBarTextQuality.Unit = "%"
        Me.TrackBarTextQuality.Value = 60
        Me.TrackBarTextQuality.Visible = CType(resources.GetObject("TrackBarTextQuality.Visible"), Boolean)
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = resources.GetString("GroupBox1.AccessibleDescription")
        Me.GroupBox1.AccessibleName = resources.GetString("GroupBox1.AccessibleName")
        Me.GroupBox1.Anchor = CType(resources.GetObject("GroupBox1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackgroundImage = CType(resources.GetObject("GroupBox1.BackgroundImage"), System.Drawing.Image)
        Me.GroupBox1.Controls.Add(Me.RadioButtonJpeg)
        Me.GroupBox1.Controls.Add(Me.RadioButtonZip)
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
        'RadioButtonJpeg
        '
        Me.RadioButtonJpeg.AccessibleDescription = resources.GetString("RadioButtonJpeg.AccessibleDescription")
        Me.RadioButtonJpeg.AccessibleName = resources.GetString("RadioButtonJpeg.AccessibleName")
        Me.RadioButtonJpeg.Anchor = CType(resources.GetObject("RadioButtonJpeg.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonJpeg.Appearance = CType(resources.GetObject("RadioButtonJpeg.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonJpeg.BackgroundImage = CType(resources.GetObject("RadioButtonJpeg.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonJpeg.CheckAlign = CType(resources.GetObject("RadioButtonJpeg.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonJpeg.Dock = CType(resources.GetObject("RadioButtonJpeg.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonJpeg.Enabled = CType(resources.GetObject("RadioButtonJpeg.Enabled"), Boolean)
        Me.RadioButtonJpeg.FlatStyle = CType(resources.GetObject("RadioButtonJpeg.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonJpeg.Font = CType(resources.GetObject("RadioButtonJpeg.Font"), System.Drawing.Font)
        Me.RadioButtonJpeg.Image = CType(resources.GetObject("RadioButtonJpeg.Image"), System.Drawing.Image)
        Me.RadioButtonJpeg.ImageAlign = CType(resources.GetObject("RadioButtonJpeg.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonJpeg.ImageIndex = CType(resources.GetObject("RadioButtonJpeg.ImageIndex"), Integer)
        Me.RadioButtonJpeg.ImeMode = CType(resources.GetObject("RadioButtonJpeg.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonJpeg.Location = CType(resources.GetObject("RadioButtonJpeg.Location"), System.Drawing.Point)
        Me.RadioButtonJpeg.Name = "RadioButtonJpeg"
        Me.RadioButtonJpeg.RightToLeft = CType(resources.GetObject("RadioButtonJpeg.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonJpeg.Size = CType(resources.GetObject("RadioButtonJpeg.Size"), System.Drawing.Size)
        Me.RadioButtonJpeg.TabIndex = CType(resources.GetObject("RadioButtonJpeg.TabIndex"), Integer)
        Me.RadioButtonJpeg.Text = resources.GetString("RadioButtonJpeg.Text")
        Me.RadioButtonJpeg.TextAlign = CType(resources.GetObject("RadioButtonJpeg.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonJpeg.Visible = CType(resources.GetObject("RadioButtonJpeg.Visible"), Boolean)
        '
        'RadioButtonZip
        '
        Me.RadioButtonZip.AccessibleDescription = resources.GetString("RadioButtonZip.AccessibleDescription")
        Me.RadioButtonZip.AccessibleName = resources.GetString("RadioButtonZip.AccessibleName")
        Me.RadioButtonZip.Anchor = CType(resources.GetObject("RadioButtonZip.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonZip.Appearance = CType(resources.GetObject("RadioButtonZip.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonZip.BackgroundImage = CType(resources.GetObject("RadioButtonZip.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonZip.CheckAlign = CType(resources.GetObject("RadioButtonZip.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonZip.Checked = True
        Me.RadioButtonZip.Dock = CType(resources.GetObject("RadioButtonZip.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonZip.Enabled = CType(resources.GetObject("RadioButtonZip.Enabled"), Boolean)
        Me.RadioButtonZip.FlatStyle = CType(resources.GetObject("RadioButtonZip.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonZip.Font = CType(resources.GetObject("RadioButtonZip.Font"), System.Drawing.Font)
        Me.RadioButtonZip.Image = CType(resources.GetObject("RadioButtonZip.Image"), System.Drawing.Image)
        Me.RadioButtonZip.ImageAlign = CType(resources.GetObject("RadioButtonZip.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonZip.ImageIndex = CType(resources.GetObject("RadioButtonZip.ImageIndex"), Integer)
        Me.RadioButtonZip.ImeMode = CType(resources.GetObject("RadioButtonZip.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonZip.Location = CType(resources.GetObject("RadioButtonZip.Location"), System.Drawing.Point)
        Me.RadioButtonZip.Name = "RadioButtonZip"
        Me.RadioButtonZip.RightToLeft = CType(resources.GetObject("RadioButtonZip.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonZip.Size = CType(resources.GetObject("RadioButtonZip.Size"), System.Drawing.Size)
        Me.RadioButtonZip.TabIndex = CType(resources.GetObject("RadioButtonZip.TabIndex"), Integer)
        Me.RadioButtonZip.TabStop = True
        Me.RadioButtonZip.Text = resources.GetString("RadioButtonZip.Text")
        Me.RadioButtonZip.TextAlign = CType(resources.GetObject("RadioButtonZip.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonZip.Visible = CType(resources.GetObject("RadioButtonZip.Visible"), Boolean)
        '
        'SwfPropertyPage
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TrackBarTextQuality)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.Name = "SwfPropertyPage"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Size = CType(resources.GetObject("$this.Size"), System.Drawing.Size)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
