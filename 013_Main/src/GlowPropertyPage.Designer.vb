<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlowPropertyPage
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
    Friend WithEvents TrackBarTextSpread As Main.TrackBarText
    Friend WithEvents TrackBarTextIntensity As Main.TrackBarText

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(GlowPropertyPage))
        Me.TrackBarTextSpread = New Main.TrackBarText
        Me.TrackBarTextIntensity = New Main.TrackBarText
        Me.SuspendLayout()
        '
        'TrackBarTextSpread
        '
        Me.TrackBarTextSpread.AccessibleDescription = resources.GetString("TrackBarTextSpread.AccessibleDescription")
        Me.TrackBarTextSpread.AccessibleName = resources.GetString("TrackBarTextSpread.AccessibleName")
        Me.TrackBarTextSpread.Anchor = CType(resources.GetObject("TrackBarTextSpread.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextSpread.AutoScroll = CType(resources.GetObject("TrackBarTextSpread.AutoScroll"), Boolean)
        Me.TrackBarTextSpread.AutoScrollMargin = CType(resources.GetObject("TrackBarTextSpread.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextSpread.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextSpread.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextSpread.BackgroundImage = CType(resources.GetObject("TrackBarTextSpread.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextSpread.Dock = CType(resources.GetObject("TrackBarTextSpread.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextSpread.Enabled = CType(resources.GetObject("TrackBarTextSpread.Enabled"), Boolean)
        Me.TrackBarTextSpread.Font = CType(resources.GetObject("TrackBarTextSpread.Font"), System.Drawing.Font)
        Me.TrackBarTextSpread.ImeMode = CType(resources.GetObject("TrackBarTextSpread.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextSpread.Location = CType(resources.GetObject("TrackBarTextSpread.Location"), System.Drawing.Point)
        Me.TrackBarTextSpread.Maximum = 100
        Me.TrackBarTextSpread.Minimum = 1
        Me.TrackBarTextSpread.Name = "TrackBarTextSpread"
        Me.TrackBarTextSpread.RightToLeft = CType(resources.GetObject("TrackBarTextSpread.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextSpread.Size = CType(resources.GetObject("TrackBarTextSpread.Size"), System.Drawing.Size)
        Me.TrackBarTextSpread.TabIndex = CType(resources.GetObject("TrackBarTextSpread.TabIndex"), Integer)
        Me.TrackBarTextSpread.Text = resources.GetString("TrackBarTextSpread.Text")
        Me.TrackBarTextSpread.TickFrequency = 5
        Me.TrackBarTextSpread.Unit = "pixels"
        Me.TrackBarTextSpread.Value = 10
        Me.TrackBarTextSpread.Visible = CType(resources.GetObject("TrackBarTextSpread.Visible"), Boolean)
        '
        'TrackBarTextIntensity
        '
        Me.TrackBarTextIntensity.AccessibleDescription = resources.GetString("TrackBarTextIntensity.AccessibleDescription")
        Me.TrackBarTextIntensity.AccessibleName = resources.GetString("TrackBarTextIntensity.AccessibleName")
        Me.TrackBarTextIntensity.Anchor = CType(resources.GetObject("TrackBarTextIntensity.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextIntensity.AutoScroll = CType(resources.GetObject("TrackBarTextIntensity.AutoScroll"), Boolean)
        Me.TrackBarTextIntensity.AutoScrollMargin = CType(resources.GetObject("TrackBarTextIntensity.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextIntensity.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextIntensity.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextIntensity.BackgroundImage = CType(resources.GetObject("TrackBarTextIntensity.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextIntensity.Dock = CType(resources.GetObject("TrackBarTextIntensity.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextIntensity.Enabled = CType(resources.GetObject("TrackBarTextIntensity.Enabled"), Boolean)
        Me.TrackBarTextIntensity.Font = CType(resources.GetObject("TrackBarTextIntensity.Font"), System.Drawing.Font)
        Me.TrackBarTextIntensity.ImeMode = CType(resources.GetObject("TrackBarTextIntensity.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextIntensity.Location = CType(resources.GetObject("TrackBarTextIntensity.Location"), System.Drawing.Point)
        Me.TrackBarTextIntensity.Maximum = 10
        Me.TrackBarTextIntensity.Minimum = 1
        Me.TrackBarTextIntensity.Name = "TrackBarTextIntensity"
        Me.TrackBarTextIntensity.RightToLeft = CType(resources.GetObject("TrackBarTextIntensity.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextIntensity.Size = CType(resources.GetObject("TrackBarTextIntensity.Size"), System.Drawing.Size)
        Me.TrackBarTextIntensity.TabIndex = CType(resources.GetObject("TrackBarTextIntensity.TabIndex"), Integer)
        Me.TrackBarTextIntensity.Text = resources.GetString("TrackBarTextIntensity.Text")
        Me.TrackBarTextIntensity.TickFrequency = 1
        Me.TrackBarTextIntensity.Unit = ""
        Me.TrackBarTextIntensity.Value = 3
        Me.TrackBarTextIntensity.Visible = CType(resources.GetObject("TrackBarTextIntensity.Visible"), Boolean)
        '
        'GlowPropertyPage
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.TrackBarTextIntensity)
        Me.Controls.Add(Me.TrackBarTextSpread)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.Name = "GlowPropertyPage"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Size = CType(resources.GetObject("$this.Size"), System.Drawing.Size)
        Me.ResumeLayout(False)

    End Sub

End Class
