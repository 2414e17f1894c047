Partial Public Class SwirlPropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCenterY As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCenterX As System.Windows.Forms.TextBox
    Friend WithEvents TrackBarTextScale As Main.TrackBarText
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonMedium As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonLow As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonHigh As System.Windows.Forms.RadioButton

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SwirlPropertyPage))
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxCenterY = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxCenterX = New System.Windows.Forms.TextBox
        Me.TrackBarTextScale = New Main.TrackBarText
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButtonHigh = New System.Windows.Forms.RadioButton
        Me.RadioButtonMedium = New System.Windows.Forms.RadioButton
        Me.RadioButtonLow = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = resources.GetString("Label2.AccessibleDescription")
        Me.Label2.AccessibleName = resources.GetString("Label2.AccessibleName")
        Me.Label2.Anchor = CType(resources.GetObject("Label2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = CType(resources.GetObject("Label2.AutoSize"), Boolean)
        Me.Label2.Dock = CType(resources.GetObject("Label2.Dock"), System.Windows.Forms.DockStyle)
        Me.Label2.Enabled = CType(resources.GetObject("Label2.Enabled"), Boolean)
        Me.Label2.Font = CType(resources.GetObject("Label2.Font"), System.Drawing.Font)
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = CType(resources.GetObject("Label2.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label2.ImageIndex = CType(resources.GetObject("Label2.ImageIndex"), Integer)
        Me.Label2.ImeMode = CType(resources.GetObject("Label2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label2.Location = CType(resources.GetObject("Label2.Location"), System.Drawing.Point)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = CType(resources.GetObject("Label2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Label2.Size = CType(resources.GetObject("Label2.Size"), System.Drawing.Size)
        Me.Label2.TabIndex = CType(resources.GetObject("Label2.TabIndex"), Integer)
        Me.Label2.Text = resources.GetString("Label2.Text")
        Me.Label2.TextAlign = CType(resources.GetObject("Label2.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label2.Visible = CType(resources.GetObject("Label2.Visible"), Boolean)
        '
        'TextBoxCenterY
        '
        Me.TextBoxCenterY.AccessibleDescription = resources.GetString("TextBoxCenterY.AccessibleDescription")
        Me.TextBoxCenterY.AccessibleName = resources.GetString("TextBoxCenterY.AccessibleName")
        Me.TextBoxCenterY.Anchor = CType(resources.GetObject("TextBoxCenterY.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TextBoxCenterY.AutoSize = CType(resources.GetObject("TextBoxCenterY.AutoSize"), Boolean)
        Me.TextBoxCenterY.BackgroundImage = CType(resources.GetObject("TextBoxCenterY.BackgroundImage"), System.Drawing.Image)
        Me.TextBoxCenterY.Dock = CType(resources.GetObject("TextBoxCenterY.Dock"), System.Windows.Forms.DockStyle)
        Me.TextBoxCenterY.Enabled = CType(resources.GetObject("TextBoxCenterY.Enabled"), Boolean)
        Me.TextBoxCenterY.Font = CType(resources.GetObject("TextBoxCenterY.Font"), System.Drawing.Font)
        Me.TextBoxCenterY.ImeMode = CType(resources.GetObject("TextBoxCenterY.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TextBoxCenterY.Location = CType(resources.GetObject("TextBoxCenterY.Location"), System.Drawing.Point)
        Me.TextBoxCenterY.MaxLength = CType(resources.GetObject("TextBoxCenterY.MaxLength"), Integer)
        Me.TextBoxCenterY.Multiline = CType(resources.GetObject("TextBoxCenterY.Multiline"), Boolean)
        Me.TextBoxCenterY.Name = "TextBoxCenterY"
        Me.TextBoxCenterY.PasswordChar = CType(resources.GetObject("TextBoxCenterY.PasswordChar"), Char)
        Me.TextBoxCenterY.RightToLeft = CType(resources.GetObject("TextBoxCenterY.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TextBoxCenterY.ScrollBars = CType(resources.GetObject("TextBoxCenterY.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.TextBoxCenterY.Size = CType(resources.GetObject("TextBoxCenterY.Size"), System.Drawing.Size)
        Me.TextBoxCenterY.TabIndex = CType(resources.GetObject("TextBoxCenterY.TabIndex"), Integer)
        Me.TextBoxCenterY.Text = resources.GetString("TextBoxCenterY.Text")
        Me.TextBoxCenterY.TextAlign = CType(resources.GetObject("TextBoxCenterY.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.TextBoxCenterY.Visible = CType(resources.GetObject("TextBoxCenterY.Visible"), Boolean)
        Me.TextBoxCenterY.WordWrap = CType(resources.GetObject("TextBoxCenterY.WordWrap"), Boolean)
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
        'TextBoxCenterX
        '
        Me.TextBoxCenterX.AccessibleDescription = resources.GetString("TextBoxCenterX.AccessibleDescription")
        Me.TextBoxCenterX.AccessibleName = resources.GetString("TextBoxCenterX.AccessibleName")
        Me.TextBoxCenterX.Anchor = CType(resources.GetObject("TextBoxCenterX.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TextBoxCenterX.AutoSize = CType(resources.GetObject("TextBoxCenterX.AutoSize"), Boolean)
        Me.TextBoxCenterX.BackgroundImage = CType(resources.GetObject("TextBoxCenterX.BackgroundImage"), System.Drawing.Image)
        Me.TextBoxCenterX.Dock = CType(resources.GetObject("TextBoxCenterX.Dock"), System.Windows.Forms.DockStyle)
        Me.TextBoxCenterX.Enabled = CType(resources.GetObject("TextBoxCenterX.Enabled"), Boolean)
        Me.TextBoxCenterX.Font = CType(resources.GetObject("TextBoxCenterX.Font"), System.Drawing.Font)
        Me.TextBoxCenterX.ImeMode = CType(resources.GetObject("TextBoxCenterX.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TextBoxCenterX.Location = CType(resources.GetObject("TextBoxCenterX.Location"), System.Drawing.Point)
        Me.TextBoxCenterX.MaxLength = CType(resources.GetObject("TextBoxCenterX.MaxLength"), Integer)
        Me.TextBoxCenterX.Multiline = CType(resources.GetObject("TextBoxCenterX.Multiline"), Boolean)
        Me.TextBoxCenterX.Name = "TextBoxCenterX"
        Me.TextBoxCenterX.PasswordChar = CType(resources.GetObject("TextBoxCenterX.PasswordChar"), Char)
        Me.TextBoxCenterX.RightToLeft = CType(resources.GetObject("TextBoxCenterX.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TextBoxCenterX.ScrollBars = CType(resources.GetObject("TextBoxCenterX.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.TextBoxCenterX.Size = CType(resources.GetObject("TextBoxCenterX.Size"), System.Drawing.Size)
        Me.TextBoxCenterX.TabIndex = CType(resources.GetObject("TextBoxCenterX.TabIndex"), Integer)
        Me.TextBoxCenterX.Text = resources.GetString("TextBoxCenterX.Text")
        Me.TextBoxCenterX.TextAlign = CType(resources.GetObject("TextBoxCenterX.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.TextBoxCenterX.Visible = CType(resources.GetObject("TextBoxCenterX.Visible"), Boolean)
        Me.TextBoxCenterX.WordWrap = CType(resources.GetObject("TextBoxCenterX.WordWrap"), Boolean)
        '
        'TrackBarTextScale
        '
        Me.TrackBarTextScale.AccessibleDescription = resources.GetString("TrackBarTextScale.AccessibleDescription")
        Me.TrackBarTextScale.AccessibleName = resources.GetString("TrackBarTextScale.AccessibleName")
        Me.TrackBarTextScale.Anchor = CType(resources.GetObject("TrackBarTextScale.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextScale.AutoScroll = CType(resources.GetObject("TrackBarTextScale.AutoScroll"), Boolean)
        Me.TrackBarTextScale.AutoScrollMargin = CType(resources.GetObject("TrackBarTextScale.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextScale.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextScale.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextScale.BackgroundImage = CType(resources.GetObject("TrackBarTextScale.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextScale.Dock = CType(resources.GetObject("TrackBarTextScale.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextScale.Enabled = CType(resources.GetObject("TrackBarTextScale.Enabled"), Boolean)
        Me.TrackBarTextScale.Font = CType(resources.GetObject("TrackBarTextScale.Font"), System.Drawing.Font)
        Me.TrackBarTextScale.ImeMode = CType(resources.GetObject("TrackBarTextScale.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextScale.Location = CType(resources.GetObject("TrackBarTextScale.Location"), System.Drawing.Point)
        Me.TrackBarTextScale.Maximum = 100
        Me.TrackBarTextScale.Minimum = 0
        Me.TrackBarTextScale.Name = "TrackBarTextScale"
        Me.TrackBarTextScale.RightToLeft = CType(resources.GetObject("TrackBarTextScale.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextScale.Size = CType(resources.GetObject("TrackBarTextScale.Size"), System.Drawing.Size)
        Me.TrackBarTextScale.TabIndex = CType(resources.GetObject("TrackBarTextScale.TabIndex"), Integer)
        Me.TrackBarTextScale.Text = resources.GetString("TrackBarTextScale.Text")
        Me.TrackBarTextScale.TickFrequency = 5
        Me.TrackBarTextScale.Unit = ""
        Me.TrackBarTextScale.Value = 10
        Me.TrackBarTextScale.Visible = CType(resources.GetObject("TrackBarTextScale.Visible"), Boolean)
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = resources.GetString("GroupBox1.AccessibleDescription")
        Me.GroupBox1.AccessibleName = resources.GetString("GroupBox1.AccessibleName")
        Me.GroupBox1.Anchor = CType(resources.GetObject("GroupBox1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackgroundImage = CType(resources.GetObject("GroupBox1.BackgroundImage"), System.Drawing.Image)
        Me.GroupBox1.Controls.Add(Me.RadioButtonHigh)
        Me.GroupBox1.Controls.Add(Me.RadioButtonMedium)
        Me.GroupBox1.Controls.Add(Me.RadioButtonLow)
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
        'RadioButtonHigh
        '
        Me.RadioButtonHigh.AccessibleDescription = resources.GetString("RadioButtonHigh.AccessibleDescription")
        Me.RadioButtonHigh.AccessibleName = resources.GetString("RadioButtonHigh.AccessibleName")
        Me.RadioButtonHigh.Anchor = CType(resources.GetObject("RadioButtonHigh.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonHigh.Appearance = CType(resources.GetObject("RadioButtonHigh.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonHigh.BackgroundImage = CType(resources.GetObject("RadioButtonHigh.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonHigh.CheckAlign = CType(resources.GetObject("RadioButtonHigh.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonHigh.Dock = CType(resources.GetObject("RadioButtonHigh.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonHigh.Enabled = CType(resources.GetObject("RadioButtonHigh.Enabled"), Boolean)
        Me.RadioButtonHigh.FlatStyle = CType(resources.GetObject("RadioButtonHigh.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonHigh.Font = CType(resources.GetObject("RadioButtonHigh.Font"), System.Drawing.Font)
        Me.RadioButtonHigh.Image = CType(resources.GetObject("RadioButtonHigh.Image"), System.Drawing.Image)
        Me.RadioButtonHigh.ImageAlign = CType(resources.GetObject("RadioButtonHigh.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonHigh.ImageIndex = CType(resources.GetObject("RadioButtonHigh.ImageIndex"), Integer)
        Me.RadioButtonHigh.ImeMode = CType(resources.GetObject("RadioButtonHigh.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonHigh.Location = CType(resources.GetObject("RadioButtonHigh.Location"), System.Drawing.Point)
        Me.RadioButtonHigh.Name = "RadioButtonHigh"
        Me.RadioButtonHigh.RightToLeft = CType(resources.GetObject("RadioButtonHigh.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonHigh.Size = CType(resources.GetObject("RadioButtonHigh.Size"), System.Drawing.Size)
        Me.RadioButtonHigh.TabIndex = CType(resources.GetObject("RadioButtonHigh.TabIndex"), Integer)
        Me.RadioButtonHigh.Text = resources.GetString("RadioButtonHigh.Text")
        Me.RadioButtonHigh.TextAlign = CType(resources.GetObject("RadioButtonHigh.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonHigh.Visible = CType(resources.GetObject("RadioButtonHigh.Visible"), Boolean)
        '
        'RadioButtonMedium
        '
        Me.RadioButtonMedium.AccessibleDescription = resources.GetString("RadioButtonMedium.AccessibleDescription")
        Me.RadioButtonMedium.AccessibleName = resources.GetString("RadioButtonMedium.AccessibleName")
        Me.RadioButtonMedium.Anchor = CType(resources.GetObject("RadioButtonMedium.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonMedium.Appearance = CType(resources.GetObject("RadioButtonMedium.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonMedium.BackgroundImage = CType(resources.GetObject("RadioButtonMedium.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonMedium.CheckAlign = CType(resources.GetObject("RadioButtonMedium.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonMedium.Checked = True
        Me.RadioButtonMedium.Dock = CType(resources.GetObject("RadioButtonMedium.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonMedium.Enabled = CType(resources.GetObject("RadioButtonMedium.Enabled"), Boolean)
        Me.RadioButtonMedium.FlatStyle = CType(resources.GetObject("RadioButtonMedium.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonMedium.Font = CType(resources.GetObject("RadioButtonMedium.Font"), System.Drawing.Font)
        Me.RadioButtonMedium.Image = CType(resources.GetObject("RadioButtonMedium.Image"), System.Drawing.Image)
        Me.RadioButtonMedium.ImageAlign = CType(resources.GetObject("RadioButtonMedium.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonMedium.ImageIndex = CType(resources.GetObject("RadioButtonMedium.ImageIndex"), Integer)
        Me.RadioButtonMedium.ImeMode = CType(resources.GetObject("RadioButtonMedium.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonMedium.Location = CType(resources.GetObject("RadioButtonMedium.Location"), System.Drawing.Point)
        Me.RadioButtonMedium.Name = "RadioButtonMedium"
        Me.RadioButtonMedium.RightToLeft = CType(resources.GetObject("RadioButtonMedium.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonMedium.Size = CType(resources.GetObject("RadioButtonMedium.Size"), System.Drawing.Size)
        Me.RadioButtonMedium.TabIndex = CType(resources.GetObject("RadioButtonMedium.TabIndex"), Integer)
        Me.RadioButtonMedium.TabStop = True
        Me.RadioButtonMedium.Text = resources.GetString("RadioButtonMedium.Text")
        Me.RadioButtonMedium.TextAlign = CType(resources.GetObject("RadioButtonMedium.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonMedium.Visible = CType(resources.GetObject("RadioButtonMedium.Visible"), Boolean)
        '
        'RadioButtonLow
        '
        Me.RadioButtonLow.AccessibleDescription = resources.GetString("RadioButtonLow.AccessibleDescription")
        Me.RadioButtonLow.AccessibleName = resources.GetString("RadioButtonLow.AccessibleName")
        Me.RadioButtonLow.Anchor = CType(resources.GetObject("RadioButtonLow.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonLow.Appearance = CType(resources.GetObject("RadioButtonLow.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonLow.BackgroundImage = CType(resources.GetObject("RadioButtonLow.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonLow.CheckAlign = CType(resources.GetObject("RadioButtonLow.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonLow.Dock = CType(resources.GetObject("RadioButtonLow.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonLow.Enabled = CType(resources.GetObject("RadioButtonLow.Enabled"), Boolean)
        Me.RadioButtonLow.FlatStyle = CType(resources.GetObject("RadioButtonLow.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonLow.Font = CType(resources.GetObject("RadioButtonLow.Font"), System.Drawing.Font)
        Me.RadioButtonLow.Image = CType(resources.GetObject("RadioButtonLow.Image"), System.Drawing.Image)
        Me.RadioButtonLow.ImageAlign = CType(resources.GetObject("RadioButtonLow.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonLow.ImageIndex = CType(resources.GetObject("RadioButtonLow.ImageIndex"), Integer)
        Me.RadioButtonLow.ImeMode = CType(resources.GetObject("RadioButtonLow.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonLow.Location = CType(resources.GetObject("RadioButtonLow.Location"), System.Drawing.Point)
        Me.RadioButtonLow.Name = "RadioButtonLow"
        Me.RadioButtonLow.RightToLeft = CType(resources.GetObject("RadioButtonLow.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonLow.Size = CType(resources.GetObject("RadioButtonLow.Size"), System.Drawing.Size)
        Me.RadioButtonLow.TabIndex = CType(resources.GetObject("RadioButtonLow.TabIndex"), Integer)
        Me.RadioButtonLow.Text = resources.GetString("RadioButtonLow.Text")
        Me.RadioButtonLow.TextAlign = CType(resources.GetObject("RadioButtonLow.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonLow.Visible = CType(resources.GetObject("RadioButtonLow.Visible"), Boolean)
        '
        'SwirlPropertyPage
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxCenterY)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxCenterX)
        Me.Controls.Add(Me.TrackBarTextScale)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.Name = "SwirlPropertyPage"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Size = CType(resources.GetObject("$this.Size"), System.Drawing.Size)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
