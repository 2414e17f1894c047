<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WaddlePropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TrackBarTextRadius As Main.TrackBarText
    Friend WithEvents DirectionSelector1 As DirectionSelector
    
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WaddlePropertyPage))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackBarTextRadius = New Main.TrackBarText()
        Me.DirectionSelector1 = New Main.DirectionSelector()
        Me.SuspendLayout()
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
        'TrackBarTextRadius
        '
        Me.TrackBarTextRadius.AccessibleDescription = resources.GetString("TrackBarTextRadius.AccessibleDescription")
        Me.TrackBarTextRadius.AccessibleName = resources.GetString("TrackBarTextRadius.AccessibleName")
        Me.TrackBarTextRadius.Anchor = CType(resources.GetObject("TrackBarTextRadius.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextRadius.AutoScroll = CType(resources.GetObject("TrackBarTextRadius.AutoScroll"), Boolean)
        Me.TrackBarTextRadius.AutoScrollMargin = CType(resources.GetObject("TrackBarTextRadius.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextRadius.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextRadius.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextRadius.BackgroundImage = CType(resources.GetObject("TrackBarTextRadius.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextRadius.Dock = CType(resources.GetObject("TrackBarTextRadius.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextRadius.Enabled = CType(resources.GetObject("TrackBarTextRadius.Enabled"), Boolean)
        Me.TrackBarTextRadius.Font = CType(resources.GetObject("TrackBarTextRadius.Font"), System.Drawing.Font)
        Me.TrackBarTextRadius.ImeMode = CType(resources.GetObject("TrackBarTextRadius.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextRadius.Location = CType(resources.GetObject("TrackBarTextRadius.Location"), System.Drawing.Point)
        Me.TrackBarTextRadius.Maximum = 100
        Me.TrackBarTextRadius.Minimum = 3
        Me.TrackBarTextRadius.Name = "TrackBarTextRadius"
        Me.TrackBarTextRadius.RightToLeft = CType(resources.GetObject("TrackBarTextRadius.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextRadius.Size = CType(resources.GetObject("TrackBarTextRadius.Size"), System.Drawing.Size)
        Me.TrackBarTextRadius.TabIndex = CType(resources.GetObject("TrackBarTextRadius.TabIndex"), Integer)
        Me.TrackBarTextRadius.Text = resources.GetString("TrackBarTextRadius.Text")
        Me.TrackBarTextRadius.TickFrequency = 5
        Me.TrackBarTextRadius.Unit = "pixels"
        Me.TrackBarTextRadius.Value = 10
        Me.TrackBarTextRadius.Visible = CType(resources.GetObject("TrackBarTextRadius.Visible"), Boolean)
        '
        'DirectionSelector1
        '
        Me.DirectionSelector1.AccessibleDescription = resources.GetString("DirectionSelector1.AccessibleDescription")
        Me.DirectionSelector1.AccessibleName = resources.GetString("DirectionSelector1.AccessibleName")
        Me.DirectionSelector1.Anchor = CType(resources.GetObject("DirectionSelector1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.DirectionSelector1.AutoScroll = CType(resources.GetObject("DirectionSelector1.AutoScroll"), Boolean)
        Me.DirectionSelector1.AutoScrollMargin = CType(resources.GetObject("DirectionSelector1.AutoScrollMargin"), System.Drawing.Size)
        Me.DirectionSelector1.AutoScrollMinSize = CType(resources.GetObject("DirectionSelector1.AutoScrollMinSize"), System.Drawing.Size)
        Me.DirectionSelector1.BackgroundImage = CType(resources.GetObject("DirectionSelector1.BackgroundImage"), System.Drawing.Image)
        Me.DirectionSelector1.Direction = Dalrivex.GraphicsMill.Transforms.Direction.UpLeft
        Me.DirectionSelector1.Dock = CType(resources.GetObject("DirectionSelector1.Dock"), System.Windows.Forms.DockStyle)
        Me.DirectionSelector1.Enabled = CType(resources.GetObject("DirectionSelector1.Enabled"), Boolean)
        Me.DirectionSelector1.Font = CType(resources.GetObject("DirectionSelector1.Font"), System.Drawing.Font)
        Me.DirectionSelector1.ImeMode = CType(resources.GetObject("DirectionSelector1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.DirectionSelector1.Location = CType(resources.GetObject("DirectionSelector1.Location"), System.Drawing.Point)
        Me.DirectionSelector1.Name = "DirectionSelector1"
        Me.DirectionSelector1.RightToLeft = CType(resources.GetObject("DirectionSelector1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.DirectionSelector1.Size = CType(resources.GetObject("DirectionSelector1.Size"), System.Drawing.Size)
        Me.DirectionSelector1.TabIndex = CType(resources.GetObject("DirectionSelector1.TabIndex"), Integer)
        Me.DirectionSelector1.Visible = CType(resources.GetObject("DirectionSelector1.Visible"), Boolean)
        '
        'WaddlePropertyPage
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.DirectionSelector1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TrackBarTextRadius)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.Name = "WaddlePropertyPage"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Size = CType(resources.GetObject("$this.Size"), System.Drawing.Size)
        Me.ResumeLayout(False)

    End Sub 

End Class
