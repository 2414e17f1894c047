Partial Public Class WavePropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TrackBarTextHorizontalStartPhase As Main.TrackBarText
    Friend WithEvents TrackBarTextHorizontalWaveLength As Main.TrackBarText
    Friend WithEvents TrackBarTextHorizontalAmplitude As Main.TrackBarText
    Friend WithEvents TrackBarTextVerticalStartPhase As Main.TrackBarText
    Friend WithEvents TrackBarTextVerticalWaveLength As Main.TrackBarText
    Friend WithEvents TrackBarTextVerticalAmplitude As Main.TrackBarText
    Friend WithEvents CheckBoxEnlargeToFit As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonHigh As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonMedium As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonLow As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonSine As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonRightSaw As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonLeftSaw As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTriangle As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonSquare As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBoxLeftSaw As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRightSaw As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxSine As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxSquare As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxTriangle As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WavePropertyPage))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TrackBarTextHorizontalStartPhase = New Main.TrackBarText()
        Me.TrackBarTextHorizontalWaveLength = New Main.TrackBarText()
        Me.TrackBarTextHorizontalAmplitude = New Main.TrackBarText()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TrackBarTextVerticalStartPhase = New Main.TrackBarText()
        Me.TrackBarTextVerticalWaveLength = New Main.TrackBarText()
        Me.TrackBarTextVerticalAmplitude = New Main.TrackBarText()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBoxEnlargeToFit = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonHigh = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMedium = New System.Windows.Forms.RadioButton()
        Me.RadioButtonLow = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PictureBoxTriangle = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSquare = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSine = New System.Windows.Forms.PictureBox()
        Me.PictureBoxRightSaw = New System.Windows.Forms.PictureBox()
        Me.PictureBoxLeftSaw = New System.Windows.Forms.PictureBox()
        Me.RadioButtonTriangle = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSquare = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSine = New System.Windows.Forms.RadioButton()
        Me.RadioButtonRightSaw = New System.Windows.Forms.RadioButton()
        Me.RadioButtonLeftSaw = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = resources.GetString("GroupBox1.AccessibleDescription")
        Me.GroupBox1.AccessibleName = resources.GetString("GroupBox1.AccessibleName")
        Me.GroupBox1.Anchor = CType(resources.GetObject("GroupBox1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackgroundImage = CType(resources.GetObject("GroupBox1.BackgroundImage"), System.Drawing.Image)
        Me.GroupBox1.Controls.Add(Me.TrackBarTextHorizontalStartPhase)
        Me.GroupBox1.Controls.Add(Me.TrackBarTextHorizontalWaveLength)
        Me.GroupBox1.Controls.Add(Me.TrackBarTextHorizontalAmplitude)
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
        'TrackBarTextHorizontalStartPhase
        '
        Me.TrackBarTextHorizontalStartPhase.AccessibleDescription = resources.GetString("TrackBarTextHorizontalStartPhase.AccessibleDescription")
        Me.TrackBarTextHorizontalStartPhase.AccessibleName = resources.GetString("TrackBarTextHorizontalStartPhase.AccessibleName")
        Me.TrackBarTextHorizontalStartPhase.Anchor = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextHorizontalStartPhase.AutoScroll = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.AutoScroll"), Boolean)
        Me.TrackBarTextHorizontalStartPhase.AutoScrollMargin = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextHorizontalStartPhase.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextHorizontalStartPhase.BackgroundImage = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextHorizontalStartPhase.Dock = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextHorizontalStartPhase.Enabled = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.Enabled"), Boolean)
        Me.TrackBarTextHorizontalStartPhase.Font = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.Font"), System.Drawing.Font)
        Me.TrackBarTextHorizontalStartPhase.ImeMode = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextHorizontalStartPhase.Location = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.Location"), System.Drawing.Point)
        Me.TrackBarTextHorizontalStartPhase.Maximum = 499
        Me.TrackBarTextHorizontalStartPhase.Minimum = 0
        Me.TrackBarTextHorizontalStartPhase.Name = "TrackBarTextHorizontalStartPhase"
        Me.TrackBarTextHorizontalStartPhase.RightToLeft = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextHorizontalStartPhase.Size = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.Size"), System.Drawing.Size)
        Me.TrackBarTextHorizontalStartPhase.TabIndex = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.TabIndex"), Integer)
        Me.TrackBarTextHorizontalStartPhase.Text = resources.GetString("TrackBarTextHorizontalStartPhase.Text")
        Me.TrackBarTextHorizontalStartPhase.TickFrequency = 25
        Me.TrackBarTextHorizontalStartPhase.Unit = "pixels"
        Me.TrackBarTextHorizontalStartPhase.Value = 0
        Me.TrackBarTextHorizontalStartPhase.Visible = CType(resources.GetObject("TrackBarTextHorizontalStartPhase.Visible"), Boolean)
        '
        'TrackBarTextHorizontalWaveLength
        '
        Me.TrackBarTextHorizontalWaveLength.AccessibleDescription = resources.GetString("TrackBarTextHorizontalWaveLength.AccessibleDescription")
        Me.TrackBarTextHorizontalWaveLength.AccessibleName = resources.GetString("TrackBarTextHorizontalWaveLength.AccessibleName")
        Me.TrackBarTextHorizontalWaveLength.Anchor = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextHorizontalWaveLength.AutoScroll = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.AutoScroll"), Boolean)
        Me.TrackBarTextHorizontalWaveLength.AutoScrollMargin = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextHorizontalWaveLength.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextHorizontalWaveLength.BackgroundImage = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextHorizontalWaveLength.Dock = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextHorizontalWaveLength.Enabled = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.Enabled"), Boolean)
        Me.TrackBarTextHorizontalWaveLength.Font = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.Font"), System.Drawing.Font)
        Me.TrackBarTextHorizontalWaveLength.ImeMode = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextHorizontalWaveLength.Location = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.Location"), System.Drawing.Point)
        Me.TrackBarTextHorizontalWaveLength.Maximum = 500
        Me.TrackBarTextHorizontalWaveLength.Minimum = 1
        Me.TrackBarTextHorizontalWaveLength.Name = "TrackBarTextHorizontalWaveLength"
        Me.TrackBarTextHorizontalWaveLength.RightToLeft = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextHorizontalWaveLength.Size = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.Size"), System.Drawing.Size)
        Me.TrackBarTextHorizontalWaveLength.TabIndex = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.TabIndex"), Integer)
        Me.TrackBarTextHorizontalWaveLength.Text = resources.GetString("TrackBarTextHorizontalWaveLength.Text")
        Me.TrackBarTextHorizontalWaveLength.TickFrequency = 25
        Me.TrackBarTextHorizontalWaveLength.Unit = "pixels"
        Me.TrackBarTextHorizontalWaveLength.Value = 30
        Me.TrackBarTextHorizontalWaveLength.Visible = CType(resources.GetObject("TrackBarTextHorizontalWaveLength.Visible"), Boolean)
        '
        'TrackBarTextHorizontalAmplitude
        '
        Me.TrackBarTextHorizontalAmplitude.AccessibleDescription = resources.GetString("TrackBarTextHorizontalAmplitude.AccessibleDescription")
        Me.TrackBarTextHorizontalAmplitude.AccessibleName = resources.GetString("TrackBarTextHorizontalAmplitude.AccessibleName")
        Me.TrackBarTextHorizontalAmplitude.Anchor = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextHorizontalAmplitude.AutoScroll = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.AutoScroll"), Boolean)
        Me.TrackBarTextHorizontalAmplitude.AutoScrollMargin = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextHorizontalAmplitude.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextHorizontalAmplitude.BackgroundImage = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextHorizontalAmplitude.Dock = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextHorizontalAmplitude.Enabled = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.Enabled"), Boolean)
        Me.TrackBarTextHorizontalAmplitude.Font = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.Font"), System.Drawing.Font)
        Me.TrackBarTextHorizontalAmplitude.ImeMode = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextHorizontalAmplitude.Location = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.Location"), System.Drawing.Point)
        Me.TrackBarTextHorizontalAmplitude.Maximum = 500
        Me.TrackBarTextHorizontalAmplitude.Minimum = 1
        Me.TrackBarTextHorizontalAmplitude.Name = "TrackBarTextHorizontalAmplitude"
        Me.TrackBarTextHorizontalAmplitude.RightToLeft = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextHorizontalAmplitude.Size = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.Size"), System.Drawing.Size)
        Me.TrackBarTextHorizontalAmplitude.TabIndex = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.TabIndex"), Integer)
        Me.TrackBarTextHorizontalAmplitude.Text = resources.GetString("TrackBarTextHorizontalAmplitude.Text")
        Me.TrackBarTextHorizontalAmplitude.TickFrequency = 25
        Me.TrackBarTextHorizontalAmplitude.Unit = "pixels"
        Me.TrackBarTextHorizontalAmplitude.Value = 10
        Me.TrackBarTextHorizontalAmplitude.Visible = CType(resources.GetObject("TrackBarTextHorizontalAmplitude.Visible"), Boolean)
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = resources.GetString("GroupBox2.AccessibleDescription")
        Me.GroupBox2.AccessibleName = resources.GetString("GroupBox2.AccessibleName")
        Me.GroupBox2.Anchor = CType(resources.GetObject("GroupBox2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackgroundImage = CType(resources.GetObject("GroupBox2.BackgroundImage"), System.Drawing.Image)
        Me.GroupBox2.Controls.Add(Me.TrackBarTextVerticalStartPhase)
        Me.GroupBox2.Controls.Add(Me.TrackBarTextVerticalWaveLength)
        Me.GroupBox2.Controls.Add(Me.TrackBarTextVerticalAmplitude)
        Me.GroupBox2.Dock = CType(resources.GetObject("GroupBox2.Dock"), System.Windows.Forms.DockStyle)
        Me.GroupBox2.Enabled = CType(resources.GetObject("GroupBox2.Enabled"), Boolean)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Font = CType(resources.GetObject("GroupBox2.Font"), System.Drawing.Font)
        Me.GroupBox2.ImeMode = CType(resources.GetObject("GroupBox2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.GroupBox2.Location = CType(resources.GetObject("GroupBox2.Location"), System.Drawing.Point)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = CType(resources.GetObject("GroupBox2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.GroupBox2.Size = CType(resources.GetObject("GroupBox2.Size"), System.Drawing.Size)
        Me.GroupBox2.TabIndex = CType(resources.GetObject("GroupBox2.TabIndex"), Integer)
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = resources.GetString("GroupBox2.Text")
        Me.GroupBox2.Visible = CType(resources.GetObject("GroupBox2.Visible"), Boolean)
        '
        'TrackBarTextVerticalStartPhase
        '
        Me.TrackBarTextVerticalStartPhase.AccessibleDescription = resources.GetString("TrackBarTextVerticalStartPhase.AccessibleDescription")
        Me.TrackBarTextVerticalStartPhase.AccessibleName = resources.GetString("TrackBarTextVerticalStartPhase.AccessibleName")
        Me.TrackBarTextVerticalStartPhase.Anchor = CType(resources.GetObject("TrackBarTextVerticalStartPhase.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextVerticalStartPhase.AutoScroll = CType(resources.GetObject("TrackBarTextVerticalStartPhase.AutoScroll"), Boolean)
        Me.TrackBarTextVerticalStartPhase.AutoScrollMargin = CType(resources.GetObject("TrackBarTextVerticalStartPhase.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextVerticalStartPhase.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextVerticalStartPhase.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextVerticalStartPhase.BackgroundImage = CType(resources.GetObject("TrackBarTextVerticalStartPhase.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextVerticalStartPhase.Dock = CType(resources.GetObject("TrackBarTextVerticalStartPhase.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextVerticalStartPhase.Enabled = CType(resources.GetObject("TrackBarTextVerticalStartPhase.Enabled"), Boolean)
        Me.TrackBarTextVerticalStartPhase.Font = CType(resources.GetObject("TrackBarTextVerticalStartPhase.Font"), System.Drawing.Font)
        Me.TrackBarTextVerticalStartPhase.ImeMode = CType(resources.GetObject("TrackBarTextVerticalStartPhase.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextVerticalStartPhase.Location = CType(resources.GetObject("TrackBarTextVerticalStartPhase.Location"), System.Drawing.Point)
        Me.TrackBarTextVerticalStartPhase.Maximum = 499
        Me.TrackBarTextVerticalStartPhase.Minimum = 0
        Me.TrackBarTextVerticalStartPhase.Name = "TrackBarTextVerticalStartPhase"
        Me.TrackBarTextVerticalStartPhase.RightToLeft = CType(resources.GetObject("TrackBarTextVerticalStartPhase.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextVerticalStartPhase.Size = CType(resources.GetObject("TrackBarTextVerticalStartPhase.Size"), System.Drawing.Size)
        Me.TrackBarTextVerticalStartPhase.TabIndex = CType(resources.GetObject("TrackBarTextVerticalStartPhase.TabIndex"), Integer)
        Me.TrackBarTextVerticalStartPhase.Text = resources.GetString("TrackBarTextVerticalStartPhase.Text")
        Me.TrackBarTextVerticalStartPhase.TickFrequency = 25
        Me.TrackBarTextVerticalStartPhase.Unit = "pixels"
        Me.TrackBarTextVerticalStartPhase.Value = 0
        Me.TrackBarTextVerticalStartPhase.Visible = CType(resources.GetObject("TrackBarTextVerticalStartPhase.Visible"), Boolean)
        '
        'TrackBarTextVerticalWaveLength
        '
        Me.TrackBarTextVerticalWaveLength.AccessibleDescription = resources.GetString("TrackBarTextVerticalWaveLength.AccessibleDescription")
        Me.TrackBarTextVerticalWaveLength.AccessibleName = resources.GetString("TrackBarTextVerticalWaveLength.AccessibleName")
        Me.TrackBarTextVerticalWaveLength.Anchor = CType(resources.GetObject("TrackBarTextVerticalWaveLength.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextVerticalWaveLength.AutoScroll = CType(resources.GetObject("TrackBarTextVerticalWaveLength.AutoScroll"), Boolean)
        Me.TrackBarTextVerticalWaveLength.AutoScrollMargin = CType(resources.GetObject("TrackBarTextVerticalWaveLength.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextVerticalWaveLength.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextVerticalWaveLength.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextVerticalWaveLength.BackgroundImage = CType(resources.GetObject("TrackBarTextVerticalWaveLength.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextVerticalWaveLength.Dock = CType(resources.GetObject("TrackBarTextVerticalWaveLength.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextVerticalWaveLength.Enabled = CType(resources.GetObject("TrackBarTextVerticalWaveLength.Enabled"), Boolean)
        Me.TrackBarTextVerticalWaveLength.Font = CType(resources.GetObject("TrackBarTextVerticalWaveLength.Font"), System.Drawing.Font)
        Me.TrackBarTextVerticalWaveLength.ImeMode = CType(resources.GetObject("TrackBarTextVerticalWaveLength.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextVerticalWaveLength.Location = CType(resources.GetObject("TrackBarTextVerticalWaveLength.Location"), System.Drawing.Point)
        Me.TrackBarTextVerticalWaveLength.Maximum = 500
        Me.TrackBarTextVerticalWaveLength.Minimum = 1
        Me.TrackBarTextVerticalWaveLength.Name = "TrackBarTextVerticalWaveLength"
        Me.TrackBarTextVerticalWaveLength.RightToLeft = CType(resources.GetObject("TrackBarTextVerticalWaveLength.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextVerticalWaveLength.Size = CType(resources.GetObject("TrackBarTextVerticalWaveLength.Size"), System.Drawing.Size)
        Me.TrackBarTextVerticalWaveLength.TabIndex = CType(resources.GetObject("TrackBarTextVerticalWaveLength.TabIndex"), Integer)
        Me.TrackBarTextVerticalWaveLength.Text = resources.GetString("TrackBarTextVerticalWaveLength.Text")
        Me.TrackBarTextVerticalWaveLength.TickFrequency = 25
        Me.TrackBarTextVerticalWaveLength.Unit = "pixels"
        Me.TrackBarTextVerticalWaveLength.Value = 30
        Me.TrackBarTextVerticalWaveLength.Visible = CType(resources.GetObject("TrackBarTextVerticalWaveLength.Visible"), Boolean)
        '
        'TrackBarTextVerticalAmplitude
        '
        Me.TrackBarTextVerticalAmplitude.AccessibleDescription = resources.GetString("TrackBarTextVerticalAmplitude.AccessibleDescription")
        Me.TrackBarTextVerticalAmplitude.AccessibleName = resources.GetString("TrackBarTextVerticalAmplitude.AccessibleName")
        Me.TrackBarTextVerticalAmplitude.Anchor = CType(resources.GetObject("TrackBarTextVerticalAmplitude.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextVerticalAmplitude.AutoScroll = CType(resources.GetObject("TrackBarTextVerticalAmplitude.AutoScroll"), Boolean)
        Me.TrackBarTextVerticalAmplitude.AutoScrollMargin = CType(resources.GetObject("TrackBarTextVerticalAmplitude.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextVerticalAmplitude.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextVerticalAmplitude.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextVerticalAmplitude.BackgroundImage = CType(resources.GetObject("TrackBarTextVerticalAmplitude.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextVerticalAmplitude.Dock = CType(resources.GetObject("TrackBarTextVerticalAmplitude.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextVerticalAmplitude.Enabled = CType(resources.GetObject("TrackBarTextVerticalAmplitude.Enabled"), Boolean)
        Me.TrackBarTextVerticalAmplitude.Font = CType(resources.GetObject("TrackBarTextVerticalAmplitude.Font"), System.Drawing.Font)
        Me.TrackBarTextVerticalAmplitude.ImeMode = CType(resources.GetObject("TrackBarTextVerticalAmplitude.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextVerticalAmplitude.Location = CType(resources.GetObject("TrackBarTextVerticalAmplitude.Location"), System.Drawing.Point)
        Me.TrackBarTextVerticalAmplitude.Maximum = 500
        Me.TrackBarTextVerticalAmplitude.Minimum = 1
        Me.TrackBarTextVerticalAmplitude.Name = "TrackBarTextVerticalAmplitude"
        Me.TrackBarTextVerticalAmplitude.RightToLeft = CType(resources.GetObject("TrackBarTextVerticalAmplitude.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextVerticalAmplitude.Size = CType(resources.GetObject("TrackBarTextVerticalAmplitude.Size"), System.Drawing.Size)
        Me.TrackBarTextVerticalAmplitude.TabIndex = CType(resources.GetObject("TrackBarTextVerticalAmplitude.TabIndex"), Integer)
        Me.TrackBarTextVerticalAmplitude.Text = resources.GetString("TrackBarTextVerticalAmplitude.Text")
        Me.TrackBarTextVerticalAmplitude.TickFrequency = 25
        Me.TrackBarTextVerticalAmplitude.Unit = "pixels"
        Me.TrackBarTextVerticalAmplitude.Value = 10
        Me.TrackBarTextVerticalAmplitude.Visible = CType(resources.GetObject("TrackBarTextVerticalAmplitude.Visible"), Boolean)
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
        'CheckBoxEnlargeToFit
        '
        Me.CheckBoxEnlargeToFit.AccessibleDescription = resources.GetString("CheckBoxEnlargeToFit.AccessibleDescription")
        Me.CheckBoxEnlargeToFit.AccessibleName = resources.GetString("CheckBoxEnlargeToFit.AccessibleName")
        Me.CheckBoxEnlargeToFit.Anchor = CType(resources.GetObject("CheckBoxEnlargeToFit.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxEnlargeToFit.Appearance = CType(resources.GetObject("CheckBoxEnlargeToFit.Appearance"), System.Windows.Forms.Appearance)
        Me.CheckBoxEnlargeToFit.BackgroundImage = CType(resources.GetObject("CheckBoxEnlargeToFit.BackgroundImage"), System.Drawing.Image)
        Me.CheckBoxEnlargeToFit.CheckAlign = CType(resources.GetObject("CheckBoxEnlargeToFit.CheckAlign"), System.Drawing.ContentAlignment)
        Me.CheckBoxEnlargeToFit.Dock = CType(resources.GetObject("CheckBoxEnlargeToFit.Dock"), System.Windows.Forms.DockStyle)
        Me.CheckBoxEnlargeToFit.Enabled = CType(resources.GetObject("CheckBoxEnlargeToFit.Enabled"), Boolean)
        Me.CheckBoxEnlargeToFit.FlatStyle = CType(resources.GetObject("CheckBoxEnlargeToFit.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.CheckBoxEnlargeToFit.Font = CType(resources.GetObject("CheckBoxEnlargeToFit.Font"), System.Drawing.Font)
        Me.CheckBoxEnlargeToFit.Image = CType(resources.GetObject("CheckBoxEnlargeToFit.Image"), System.Drawing.Image)
        Me.CheckBoxEnlargeToFit.ImageAlign = CType(resources.GetObject("CheckBoxEnlargeToFit.ImageAlign"), System.Drawing.ContentAlignment)
        Me.CheckBoxEnlargeToFit.ImageIndex = CType(resources.GetObject("CheckBoxEnlargeToFit.ImageIndex"), Integer)
        Me.CheckBoxEnlargeToFit.ImeMode = CType(resources.GetObject("CheckBoxEnlargeToFit.ImeMode"), System.Windows.Forms.ImeMode)
        Me.CheckBoxEnlargeToFit.Location = CType(resources.GetObject("CheckBoxEnlargeToFit.Location"), System.Drawing.Point)
        Me.CheckBoxEnlargeToFit.Name = "CheckBoxEnlargeToFit"
        Me.CheckBoxEnlargeToFit.RightToLeft = CType(resources.GetObject("CheckBoxEnlargeToFit.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.CheckBoxEnlargeToFit.Size = CType(resources.GetObject("CheckBoxEnlargeToFit.Size"), System.Drawing.Size)
        Me.CheckBoxEnlargeToFit.TabIndex = CType(resources.GetObject("CheckBoxEnlargeToFit.TabIndex"), Integer)
        Me.CheckBoxEnlargeToFit.Text = resources.GetString("CheckBoxEnlargeToFit.Text")
        Me.CheckBoxEnlargeToFit.TextAlign = CType(resources.GetObject("CheckBoxEnlargeToFit.TextAlign"), System.Drawing.ContentAlignment)
        Me.CheckBoxEnlargeToFit.Visible = CType(resources.GetObject("CheckBoxEnlargeToFit.Visible"), Boolean)
        '
        'GroupBox3
        '
        Me.GroupBox3.AccessibleDescription = resources.GetString("GroupBox3.AccessibleDescription")
        Me.GroupBox3.AccessibleName = resources.GetString("GroupBox3.AccessibleName")
        Me.GroupBox3.Anchor = CType(resources.GetObject("GroupBox3.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackgroundImage = CType(resources.GetObject("GroupBox3.BackgroundImage"), System.Drawing.Image)
        Me.GroupBox3.Controls.Add(Me.RadioButtonHigh)
        Me.GroupBox3.Controls.Add(Me.RadioButtonMedium)
        Me.GroupBox3.Controls.Add(Me.RadioButtonLow)
        Me.GroupBox3.Dock = CType(resources.GetObject("GroupBox3.Dock"), System.Windows.Forms.DockStyle)
        Me.GroupBox3.Enabled = CType(resources.GetObject("GroupBox3.Enabled"), Boolean)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Font = CType(resources.GetObject("GroupBox3.Font"), System.Drawing.Font)
        Me.GroupBox3.ImeMode = CType(resources.GetObject("GroupBox3.ImeMode"), System.Windows.Forms.ImeMode)
        Me.GroupBox3.Location = CType(resources.GetObject("GroupBox3.Location"), System.Drawing.Point)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.RightToLeft = CType(resources.GetObject("GroupBox3.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.GroupBox3.Size = CType(resources.GetObject("GroupBox3.Size"), System.Drawing.Size)
        Me.GroupBox3.TabIndex = CType(resources.GetObject("GroupBox3.TabIndex"), Integer)
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = resources.GetString("GroupBox3.Text")
        Me.GroupBox3.Visible = CType(resources.GetObject("GroupBox3.Visible"), Boolean)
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
        'GroupBox4
        '
        Me.GroupBox4.AccessibleDescription = resources.GetString("GroupBox4.AccessibleDescription")
        Me.GroupBox4.AccessibleName = resources.GetString("GroupBox4.AccessibleName")
        Me.GroupBox4.Anchor = CType(resources.GetObject("GroupBox4.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.BackgroundImage = CType(resources.GetObject("GroupBox4.BackgroundImage"), System.Drawing.Image)
        Me.GroupBox4.Controls.Add(Me.PictureBoxTriangle)
        Me.GroupBox4.Controls.Add(Me.PictureBoxSquare)
        Me.GroupBox4.Controls.Add(Me.PictureBoxSine)
        Me.GroupBox4.Controls.Add(Me.PictureBoxRightSaw)
        Me.GroupBox4.Controls.Add(Me.PictureBoxLeftSaw)
        Me.GroupBox4.Controls.Add(Me.RadioButtonTriangle)
        Me.GroupBox4.Controls.Add(Me.RadioButtonSquare)
        Me.GroupBox4.Controls.Add(Me.RadioButtonSine)
        Me.GroupBox4.Controls.Add(Me.RadioButtonRightSaw)
        Me.GroupBox4.Controls.Add(Me.RadioButtonLeftSaw)
        Me.GroupBox4.Dock = CType(resources.GetObject("GroupBox4.Dock"), System.Windows.Forms.DockStyle)
        Me.GroupBox4.Enabled = CType(resources.GetObject("GroupBox4.Enabled"), Boolean)
        Me.GroupBox4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox4.Font = CType(resources.GetObject("GroupBox4.Font"), System.Drawing.Font)
        Me.GroupBox4.ImeMode = CType(resources.GetObject("GroupBox4.ImeMode"), System.Windows.Forms.ImeMode)
        Me.GroupBox4.Location = CType(resources.GetObject("GroupBox4.Location"), System.Drawing.Point)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.RightToLeft = CType(resources.GetObject("GroupBox4.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.GroupBox4.Size = CType(resources.GetObject("GroupBox4.Size"), System.Drawing.Size)
        Me.GroupBox4.TabIndex = CType(resources.GetObject("GroupBox4.TabIndex"), Integer)
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = resources.GetString("GroupBox4.Text")
        Me.GroupBox4.Visible = CType(resources.GetObject("GroupBox4.Visible"), Boolean)
        '
        'PictureBoxTriangle
        '
        Me.PictureBoxTriangle.AccessibleDescription = resources.GetString("PictureBoxTriangle.AccessibleDescription")
        Me.PictureBoxTriangle.AccessibleName = resources.GetString("PictureBoxTriangle.AccessibleName")
        Me.PictureBoxTriangle.Anchor = CType(resources.GetObject("PictureBoxTriangle.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxTriangle.BackgroundImage = CType(resources.GetObject("PictureBoxTriangle.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxTriangle.Dock = CType(resources.GetObject("PictureBoxTriangle.Dock"), System.Windows.Forms.DockStyle)
        Me.PictureBoxTriangle.Enabled = CType(resources.GetObject("PictureBoxTriangle.Enabled"), Boolean)
        Me.PictureBoxTriangle.Font = CType(resources.GetObject("PictureBoxTriangle.Font"), System.Drawing.Font)
        Me.PictureBoxTriangle.Image = CType(resources.GetObject("PictureBoxTriangle.Image"), System.Drawing.Image)
        Me.PictureBoxTriangle.ImeMode = CType(resources.GetObject("PictureBoxTriangle.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PictureBoxTriangle.Location = CType(resources.GetObject("PictureBoxTriangle.Location"), System.Drawing.Point)
        Me.PictureBoxTriangle.Name = "PictureBoxTriangle"
        Me.PictureBoxTriangle.RightToLeft = CType(resources.GetObject("PictureBoxTriangle.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PictureBoxTriangle.Size = CType(resources.GetObject("PictureBoxTriangle.Size"), System.Drawing.Size)
        Me.PictureBoxTriangle.SizeMode = CType(resources.GetObject("PictureBoxTriangle.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBoxTriangle.TabIndex = CType(resources.GetObject("PictureBoxTriangle.TabIndex"), Integer)
        Me.PictureBoxTriangle.TabStop = False
        Me.PictureBoxTriangle.Text = resources.GetString("PictureBoxTriangle.Text")
        Me.PictureBoxTriangle.Visible = CType(resources.GetObject("PictureBoxTriangle.Visible"), Boolean)
        '
        'PictureBoxSquare
        '
        Me.PictureBoxSquare.AccessibleDescription = resources.GetString("PictureBoxSquare.AccessibleDescription")
        Me.PictureBoxSquare.AccessibleName = resources.GetString("PictureBoxSquare.AccessibleName")
        Me.PictureBoxSquare.Anchor = CType(resources.GetObject("PictureBoxSquare.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxSquare.BackgroundImage = CType(resources.GetObject("PictureBoxSquare.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxSquare.Dock = CType(resources.GetObject("PictureBoxSquare.Dock"), System.Windows.Forms.DockStyle)
        Me.PictureBoxSquare.Enabled = CType(resources.GetObject("PictureBoxSquare.Enabled"), Boolean)
        Me.PictureBoxSquare.Font = CType(resources.GetObject("PictureBoxSquare.Font"), System.Drawing.Font)
        Me.PictureBoxSquare.Image = CType(resources.GetObject("PictureBoxSquare.Image"), System.Drawing.Image)
        Me.PictureBoxSquare.ImeMode = CType(resources.GetObject("PictureBoxSquare.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PictureBoxSquare.Location = CType(resources.GetObject("PictureBoxSquare.Location"), System.Drawing.Point)
        Me.PictureBoxSquare.Name = "PictureBoxSquare"
        Me.PictureBoxSquare.RightToLeft = CType(resources.GetObject("PictureBoxSquare.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PictureBoxSquare.Size = CType(resources.GetObject("PictureBoxSquare.Size"), System.Drawing.Size)
        Me.PictureBoxSquare.SizeMode = CType(resources.GetObject("PictureBoxSquare.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBoxSquare.TabIndex = CType(resources.GetObject("PictureBoxSquare.TabIndex"), Integer)
        Me.PictureBoxSquare.TabStop = False
        Me.PictureBoxSquare.Text = resources.GetString("PictureBoxSquare.Text")
        Me.PictureBoxSquare.Visible = CType(resources.GetObject("PictureBoxSquare.Visible"), Boolean)
        '
        'PictureBoxSine
        '
        Me.PictureBoxSine.AccessibleDescription = resources.GetString("PictureBoxSine.AccessibleDescription")
        Me.PictureBoxSine.AccessibleName = resources.GetString("PictureBoxSine.AccessibleName")
        Me.PictureBoxSine.Anchor = CType(resources.GetObject("PictureBoxSine.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxSine.BackgroundImage = CType(resources.GetObject("PictureBoxSine.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxSine.Dock = CType(resources.GetObject("PictureBoxSine.Dock"), System.Windows.Forms.DockStyle)
        Me.PictureBoxSine.Enabled = CType(resources.GetObject("PictureBoxSine.Enabled"), Boolean)
        Me.PictureBoxSine.Font = CType(resources.GetObject("PictureBoxSine.Font"), System.Drawing.Font)
        Me.PictureBoxSine.Image = CType(resources.GetObject("PictureBoxSine.Image"), System.Drawing.Image)
        Me.PictureBoxSine.ImeMode = CType(resources.GetObject("PictureBoxSine.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PictureBoxSine.Location = CType(resources.GetObject("PictureBoxSine.Location"), System.Drawing.Point)
        Me.PictureBoxSine.Name = "PictureBoxSine"
        Me.PictureBoxSine.RightToLeft = CType(resources.GetObject("PictureBoxSine.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PictureBoxSine.Size = CType(resources.GetObject("PictureBoxSine.Size"), System.Drawing.Size)
        Me.PictureBoxSine.SizeMode = CType(resources.GetObject("PictureBoxSine.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBoxSine.TabIndex = CType(resources.GetObject("PictureBoxSine.TabIndex"), Integer)
        Me.PictureBoxSine.TabStop = False
        Me.PictureBoxSine.Text = resources.GetString("PictureBoxSine.Text")
        Me.PictureBoxSine.Visible = CType(resources.GetObject("PictureBoxSine.Visible"), Boolean)
        '
        'PictureBoxRightSaw
        '
        Me.PictureBoxRightSaw.AccessibleDescription = resources.GetString("PictureBoxRightSaw.AccessibleDescription")
        Me.PictureBoxRightSaw.AccessibleName = resources.GetString("PictureBoxRightSaw.AccessibleName")
        Me.PictureBoxRightSaw.Anchor = CType(resources.GetObject("PictureBoxRightSaw.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxRightSaw.BackgroundImage = CType(resources.GetObject("PictureBoxRightSaw.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxRightSaw.Dock = CType(resources.GetObject("PictureBoxRightSaw.Dock"), System.Windows.Forms.DockStyle)
        Me.PictureBoxRightSaw.Enabled = CType(resources.GetObject("PictureBoxRightSaw.Enabled"), Boolean)
        Me.PictureBoxRightSaw.Font = CType(resources.GetObject("PictureBoxRightSaw.Font"), System.Drawing.Font)
        Me.PictureBoxRightSaw.Image = CType(resources.GetObject("PictureBoxRightSaw.Image"), System.Drawing.Image)
        Me.PictureBoxRightSaw.ImeMode = CType(resources.GetObject("PictureBoxRightSaw.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PictureBoxRightSaw.Location = CType(resources.GetObject("PictureBoxRightSaw.Location"), System.Drawing.Point)
        Me.PictureBoxRightSaw.Name = "PictureBoxRightSaw"
        Me.PictureBoxRightSaw.RightToLeft = CType(resources.GetObject("PictureBoxRightSaw.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PictureBoxRightSaw.Size = CType(resources.GetObject("PictureBoxRightSaw.Size"), System.Drawing.Size)
        Me.PictureBoxRightSaw.SizeMode = CType(resources.GetObject("PictureBoxRightSaw.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBoxRightSaw.TabIndex = CType(resources.GetObject("PictureBoxRightSaw.TabIndex"), Integer)
        Me.PictureBoxRightSaw.TabStop = False
        Me.PictureBoxRightSaw.Text = resources.GetString("PictureBoxRightSaw.Text")
        Me.PictureBoxRightSaw.Visible = CType(resources.GetObject("PictureBoxRightSaw.Visible"), Boolean)
        '
        'PictureBoxLeftSaw
        '
        Me.PictureBoxLeftSaw.AccessibleDescription = resources.GetString("PictureBoxLeftSaw.AccessibleDescription")
        Me.PictureBoxLeftSaw.AccessibleName = resources.GetString("PictureBoxLeftSaw.AccessibleName")
        Me.PictureBoxLeftSaw.Anchor = CType(resources.GetObject("PictureBoxLeftSaw.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxLeftSaw.BackgroundImage = CType(resources.GetObject("PictureBoxLeftSaw.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxLeftSaw.Dock = CType(resources.GetObject("PictureBoxLeftSaw.Dock"), System.Windows.Forms.DockStyle)
        Me.PictureBoxLeftSaw.Enabled = CType(resources.GetObject("PictureBoxLeftSaw.Enabled"), Boolean)
        Me.PictureBoxLeftSaw.Font = CType(resources.GetObject("PictureBoxLeftSaw.Font"), System.Drawing.Font)
        Me.PictureBoxLeftSaw.Image = CType(resources.GetObject("PictureBoxLeftSaw.Image"), System.Drawing.Image)
        Me.PictureBoxLeftSaw.ImeMode = CType(resources.GetObject("PictureBoxLeftSaw.ImeMode"), System.Windows.Forms.ImeMode)
        Me.PictureBoxLeftSaw.Location = CType(resources.GetObject("PictureBoxLeftSaw.Location"), System.Drawing.Point)
        Me.PictureBoxLeftSaw.Name = "PictureBoxLeftSaw"
        Me.PictureBoxLeftSaw.RightToLeft = CType(resources.GetObject("PictureBoxLeftSaw.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.PictureBoxLeftSaw.Size = CType(resources.GetObject("PictureBoxLeftSaw.Size"), System.Drawing.Size)
        Me.PictureBoxLeftSaw.SizeMode = CType(resources.GetObject("PictureBoxLeftSaw.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.PictureBoxLeftSaw.TabIndex = CType(resources.GetObject("PictureBoxLeftSaw.TabIndex"), Integer)
        Me.PictureBoxLeftSaw.TabStop = False
        Me.PictureBoxLeftSaw.Text = resources.GetString("PictureBoxLeftSaw.Text")
        Me.PictureBoxLeftSaw.Visible = CType(resources.GetObject("PictureBoxLeftSaw.Visible"), Boolean)
        '
        'RadioButtonTriangle
        '
        Me.RadioButtonTriangle.AccessibleDescription = resources.GetString("RadioButtonTriangle.AccessibleDescription")
        Me.RadioButtonTriangle.AccessibleName = resources.GetString("RadioButtonTriangle.AccessibleName")
        Me.RadioButtonTriangle.Anchor = CType(resources.GetObject("RadioButtonTriangle.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonTriangle.Appearance = CType(resources.GetObject("RadioButtonTriangle.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonTriangle.BackgroundImage = CType(resources.GetObject("RadioButtonTriangle.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonTriangle.CheckAlign = CType(resources.GetObject("RadioButtonTriangle.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonTriangle.Dock = CType(resources.GetObject("RadioButtonTriangle.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonTriangle.Enabled = CType(resources.GetObject("RadioButtonTriangle.Enabled"), Boolean)
        Me.RadioButtonTriangle.FlatStyle = CType(resources.GetObject("RadioButtonTriangle.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonTriangle.Font = CType(resources.GetObject("RadioButtonTriangle.Font"), System.Drawing.Font)
        Me.RadioButtonTriangle.Image = CType(resources.GetObject("RadioButtonTriangle.Image"), System.Drawing.Image)
        Me.RadioButtonTriangle.ImageAlign = CType(resources.GetObject("RadioButtonTriangle.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonTriangle.ImageIndex = CType(resources.GetObject("RadioButtonTriangle.ImageIndex"), Integer)
        Me.RadioButtonTriangle.ImeMode = CType(resources.GetObject("RadioButtonTriangle.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonTriangle.Location = CType(resources.GetObject("RadioButtonTriangle.Location"), System.Drawing.Point)
        Me.RadioButtonTriangle.Name = "RadioButtonTriangle"
        Me.RadioButtonTriangle.RightToLeft = CType(resources.GetObject("RadioButtonTriangle.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonTriangle.Size = CType(resources.GetObject("RadioButtonTriangle.Size"), System.Drawing.Size)
        Me.RadioButtonTriangle.TabIndex = CType(resources.GetObject("RadioButtonTriangle.TabIndex"), Integer)
        Me.RadioButtonTriangle.Text = resources.GetString("RadioButtonTriangle.Text")
        Me.RadioButtonTriangle.TextAlign = CType(resources.GetObject("RadioButtonTriangle.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonTriangle.Visible = CType(resources.GetObject("RadioButtonTriangle.Visible"), Boolean)
        '
        'RadioButtonSquare
        '
        Me.RadioButtonSquare.AccessibleDescription = resources.GetString("RadioButtonSquare.AccessibleDescription")
        Me.RadioButtonSquare.AccessibleName = resources.GetString("RadioButtonSquare.AccessibleName")
        Me.RadioButtonSquare.Anchor = CType(resources.GetObject("RadioButtonSquare.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonSquare.Appearance = CType(resources.GetObject("RadioButtonSquare.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonSquare.BackgroundImage = CType(resources.GetObject("RadioButtonSquare.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonSquare.CheckAlign = CType(resources.GetObject("RadioButtonSquare.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonSquare.Dock = CType(resources.GetObject("RadioButtonSquare.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonSquare.Enabled = CType(resources.GetObject("RadioButtonSquare.Enabled"), Boolean)
        Me.RadioButtonSquare.FlatStyle = CType(resources.GetObject("RadioButtonSquare.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonSquare.Font = CType(resources.GetObject("RadioButtonSquare.Font"), System.Drawing.Font)
        Me.RadioButtonSquare.Image = CType(resources.GetObject("RadioButtonSquare.Image"), System.Drawing.Image)
        Me.RadioButtonSquare.ImageAlign = CType(resources.GetObject("RadioButtonSquare.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonSquare.ImageIndex = CType(resources.GetObject("RadioButtonSquare.ImageIndex"), Integer)
        Me.RadioButtonSquare.ImeMode = CType(resources.GetObject("RadioButtonSquare.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonSquare.Location = CType(resources.GetObject("RadioButtonSquare.Location"), System.Drawing.Point)
        Me.RadioButtonSquare.Name = "RadioButtonSquare"
        Me.RadioButtonSquare.RightToLeft = CType(resources.GetObject("RadioButtonSquare.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonSquare.Size = CType(resources.GetObject("RadioButtonSquare.Size"), System.Drawing.Size)
        Me.RadioButtonSquare.TabIndex = CType(resources.GetObject("RadioButtonSquare.TabIndex"), Integer)
        Me.RadioButtonSquare.Text = resources.GetString("RadioButtonSquare.Text")
        Me.RadioButtonSquare.TextAlign = CType(resources.GetObject("RadioButtonSquare.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonSquare.Visible = CType(resources.GetObject("RadioButtonSquare.Visible"), Boolean)
        '
        'RadioButtonSine
        '
        Me.RadioButtonSine.AccessibleDescription = resources.GetString("RadioButtonSine.AccessibleDescription")
        Me.RadioButtonSine.AccessibleName = resources.GetString("RadioButtonSine.AccessibleName")
        Me.RadioButtonSine.Anchor = CType(resources.GetObject("RadioButtonSine.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonSine.Appearance = CType(resources.GetObject("RadioButtonSine.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonSine.BackgroundImage = CType(resources.GetObject("RadioButtonSine.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonSine.CheckAlign = CType(resources.GetObject("RadioButtonSine.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonSine.Checked = True
        Me.RadioButtonSine.Dock = CType(resources.GetObject("RadioButtonSine.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonSine.Enabled = CType(resources.GetObject("RadioButtonSine.Enabled"), Boolean)
        Me.RadioButtonSine.FlatStyle = CType(resources.GetObject("RadioButtonSine.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonSine.Font = CType(resources.GetObject("RadioButtonSine.Font"), System.Drawing.Font)
        Me.RadioButtonSine.Image = CType(resources.GetObject("RadioButtonSine.Image"), System.Drawing.Image)
        Me.RadioButtonSine.ImageAlign = CType(resources.GetObject("RadioButtonSine.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonSine.ImageIndex = CType(resources.GetObject("RadioButtonSine.ImageIndex"), Integer)
        Me.RadioButtonSine.ImeMode = CType(resources.GetObject("RadioButtonSine.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonSine.Location = CType(resources.GetObject("RadioButtonSine.Location"), System.Drawing.Point)
        Me.RadioButtonSine.Name = "RadioButtonSine"
        Me.RadioButtonSine.RightToLeft = CType(resources.GetObject("RadioButtonSine.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonSine.Size = CType(resources.GetObject("RadioButtonSine.Size"), System.Drawing.Size)
        Me.RadioButtonSine.TabIndex = CType(resources.GetObject("RadioButtonSine.TabIndex"), Integer)
        Me.RadioButtonSine.TabStop = True
        Me.RadioButtonSine.Text = resources.GetString("RadioButtonSine.Text")
        Me.RadioButtonSine.TextAlign = CType(resources.GetObject("RadioButtonSine.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonSine.Visible = CType(resources.GetObject("RadioButtonSine.Visible"), Boolean)
        '
        'RadioButtonRightSaw
        '
        Me.RadioButtonRightSaw.AccessibleDescription = resources.GetString("RadioButtonRightSaw.AccessibleDescription")
        Me.RadioButtonRightSaw.AccessibleName = resources.GetString("RadioButtonRightSaw.AccessibleName")
        Me.RadioButtonRightSaw.Anchor = CType(resources.GetObject("RadioButtonRightSaw.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonRightSaw.Appearance = CType(resources.GetObject("RadioButtonRightSaw.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonRightSaw.BackgroundImage = CType(resources.GetObject("RadioButtonRightSaw.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonRightSaw.CheckAlign = CType(resources.GetObject("RadioButtonRightSaw.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonRightSaw.Dock = CType(resources.GetObject("RadioButtonRightSaw.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonRightSaw.Enabled = CType(resources.GetObject("RadioButtonRightSaw.Enabled"), Boolean)
        Me.RadioButtonRightSaw.FlatStyle = CType(resources.GetObject("RadioButtonRightSaw.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonRightSaw.Font = CType(resources.GetObject("RadioButtonRightSaw.Font"), System.Drawing.Font)
        Me.RadioButtonRightSaw.Image = CType(resources.GetObject("RadioButtonRightSaw.Image"), System.Drawing.Image)
        Me.RadioButtonRightSaw.ImageAlign = CType(resources.GetObject("RadioButtonRightSaw.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonRightSaw.ImageIndex = CType(resources.GetObject("RadioButtonRightSaw.ImageIndex"), Integer)
        Me.RadioButtonRightSaw.ImeMode = CType(resources.GetObject("RadioButtonRightSaw.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonRightSaw.Location = CType(resources.GetObject("RadioButtonRightSaw.Location"), System.Drawing.Point)
        Me.RadioButtonRightSaw.Name = "RadioButtonRightSaw"
        Me.RadioButtonRightSaw.RightToLeft = CType(resources.GetObject("RadioButtonRightSaw.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonRightSaw.Size = CType(resources.GetObject("RadioButtonRightSaw.Size"), System.Drawing.Size)
        Me.RadioButtonRightSaw.TabIndex = CType(resources.GetObject("RadioButtonRightSaw.TabIndex"), Integer)
        Me.RadioButtonRightSaw.Text = resources.GetString("RadioButtonRightSaw.Text")
        Me.RadioButtonRightSaw.TextAlign = CType(resources.GetObject("RadioButtonRightSaw.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonRightSaw.Visible = CType(resources.GetObject("RadioButtonRightSaw.Visible"), Boolean)
        '
        'RadioButtonLeftSaw
        '
        Me.RadioButtonLeftSaw.AccessibleDescription = resources.GetString("RadioButtonLeftSaw.AccessibleDescription")
        Me.RadioButtonLeftSaw.AccessibleName = resources.GetString("RadioButtonLeftSaw.AccessibleName")
        Me.RadioButtonLeftSaw.Anchor = CType(resources.GetObject("RadioButtonLeftSaw.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonLeftSaw.Appearance = CType(resources.GetObject("RadioButtonLeftSaw.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonLeftSaw.BackgroundImage = CType(resources.GetObject("RadioButtonLeftSaw.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonLeftSaw.CheckAlign = CType(resources.GetObject("RadioButtonLeftSaw.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonLeftSaw.Dock = CType(resources.GetObject("RadioButtonLeftSaw.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonLeftSaw.Enabled = CType(resources.GetObject("RadioButtonLeftSaw.Enabled"), Boolean)
        Me.RadioButtonLeftSaw.FlatStyle = CType(resources.GetObject("RadioButtonLeftSaw.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonLeftSaw.Font = CType(resources.GetObject("RadioButtonLeftSaw.Font"), System.Drawing.Font)
        Me.RadioButtonLeftSaw.Image = CType(resources.GetObject("RadioButtonLeftSaw.Image"), System.Drawing.Image)
        Me.RadioButtonLeftSaw.ImageAlign = CType(resources.GetObject("RadioButtonLeftSaw.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonLeftSaw.ImageIndex = CType(resources.GetObject("RadioButtonLeftSaw.ImageIndex"), Integer)
        Me.RadioButtonLeftSaw.ImeMode = CType(resources.GetObject("RadioButtonLeftSaw.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonLeftSaw.Location = CType(resources.GetObject("RadioButtonLeftSaw.Location"), System.Drawing.Point)
        Me.RadioButtonLeftSaw.Name = "RadioButtonLeftSaw"
        Me.RadioButtonLeftSaw.RightToLeft = CType(resources.GetObject("RadioButtonLeftSaw.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonLeftSaw.Size = CType(resources.GetObject("RadioButtonLeftSaw.Size"), System.Drawing.Size)
        Me.RadioButtonLeftSaw.TabIndex = CType(resources.GetObject("RadioButtonLeftSaw.TabIndex"), Integer)
        Me.RadioButtonLeftSaw.Text = resources.GetString("RadioButtonLeftSaw.Text")
        Me.RadioButtonLeftSaw.TextAlign = CType(resources.GetObject("RadioButtonLeftSaw.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonLeftSaw.Visible = CType(resources.GetObject("RadioButtonLeftSaw.Visible"), Boolean)
        '
        'WavePropertyPage
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.CheckBoxEnlargeToFit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.Name = "WavePropertyPage"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Size = CType(resources.GetObject("$this.Size"), System.Drawing.Size)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
