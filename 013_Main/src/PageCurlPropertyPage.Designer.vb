<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PageCurlPropertyPage
    Inherits System.Windows.Forms.UserControl

    'PageCurlPropertyPage overrides dispose to clean up the component list.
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
    Public WithEvents RadioButtonDownRightHorizontal As System.Windows.Forms.RadioButton
    Public WithEvents RadioButtonDownLeftHorizontal As System.Windows.Forms.RadioButton
    Public WithEvents RadioButtonDownRightVertical As System.Windows.Forms.RadioButton
    Public WithEvents Picture8 As System.Windows.Forms.PictureBox
    Public WithEvents Picture7 As System.Windows.Forms.PictureBox
    Public WithEvents RadioButtonUpRightHorizontal As System.Windows.Forms.RadioButton
    Public WithEvents Picture6 As System.Windows.Forms.PictureBox
    Public WithEvents Picture5 As System.Windows.Forms.PictureBox
    Public WithEvents RadioButtonUpLeftHorizontal As System.Windows.Forms.RadioButton
    Public WithEvents Picture4 As System.Windows.Forms.PictureBox
    Public WithEvents Picture3 As System.Windows.Forms.PictureBox
    Public WithEvents RadioButtonUpRightVertical As System.Windows.Forms.RadioButton
    Public WithEvents Picture2 As System.Windows.Forms.PictureBox
    Public WithEvents RadioButtonDownLeftVertical As System.Windows.Forms.RadioButton
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents RadioButtonUpLeftVertical As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TrackBarTextWidth As Main.TrackBarText
    Friend WithEvents TrackBarTextHeight As Main.TrackBarText
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PageCurlPropertyPage))
        Me.RadioButtonDownRightHorizontal = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDownLeftHorizontal = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDownRightVertical = New System.Windows.Forms.RadioButton()
        Me.Picture8 = New System.Windows.Forms.PictureBox()
        Me.Picture7 = New System.Windows.Forms.PictureBox()
        Me.RadioButtonUpRightHorizontal = New System.Windows.Forms.RadioButton()
        Me.Picture6 = New System.Windows.Forms.PictureBox()
        Me.Picture5 = New System.Windows.Forms.PictureBox()
        Me.RadioButtonUpLeftHorizontal = New System.Windows.Forms.RadioButton()
        Me.Picture4 = New System.Windows.Forms.PictureBox()
        Me.Picture3 = New System.Windows.Forms.PictureBox()
        Me.RadioButtonUpRightVertical = New System.Windows.Forms.RadioButton()
        Me.Picture2 = New System.Windows.Forms.PictureBox()
        Me.RadioButtonDownLeftVertical = New System.Windows.Forms.RadioButton()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.RadioButtonUpLeftVertical = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TrackBarTextWidth = New Main.TrackBarText()
        Me.TrackBarTextHeight = New Main.TrackBarText()
        Me.SuspendLayout()
        '
        'RadioButtonDownRightHorizontal
        '
        Me.RadioButtonDownRightHorizontal.AccessibleDescription = resources.GetString("RadioButtonDownRightHorizontal.AccessibleDescription")
        Me.RadioButtonDownRightHorizontal.AccessibleName = resources.GetString("RadioButtonDownRightHorizontal.AccessibleName")
        Me.RadioButtonDownRightHorizontal.Anchor = CType(resources.GetObject("RadioButtonDownRightHorizontal.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonDownRightHorizontal.Appearance = CType(resources.GetObject("RadioButtonDownRightHorizontal.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonDownRightHorizontal.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonDownRightHorizontal.BackgroundImage = CType(resources.GetObject("RadioButtonDownRightHorizontal.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonDownRightHorizontal.CheckAlign = CType(resources.GetObject("RadioButtonDownRightHorizontal.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownRightHorizontal.Dock = CType(resources.GetObject("RadioButtonDownRightHorizontal.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonDownRightHorizontal.Enabled = CType(resources.GetObject("RadioButtonDownRightHorizontal.Enabled"), Boolean)
        Me.RadioButtonDownRightHorizontal.FlatStyle = CType(resources.GetObject("RadioButtonDownRightHorizontal.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonDownRightHorizontal.Font = CType(resources.GetObject("RadioButtonDownRightHorizontal.Font"), System.Drawing.Font)
        Me.RadioButtonDownRightHorizontal.Image = CType(resources.GetObject("RadioButtonDownRightHorizontal.Image"), System.Drawing.Image)
        Me.RadioButtonDownRightHorizontal.ImageAlign = CType(resources.GetObject("RadioButtonDownRightHorizontal.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownRightHorizontal.ImageIndex = CType(resources.GetObject("RadioButtonDownRightHorizontal.ImageIndex"), Integer)
        Me.RadioButtonDownRightHorizontal.ImeMode = CType(resources.GetObject("RadioButtonDownRightHorizontal.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonDownRightHorizontal.Location = CType(resources.GetObject("RadioButtonDownRightHorizontal.Location"), System.Drawing.Point)
        Me.RadioButtonDownRightHorizontal.Name = "RadioButtonDownRightHorizontal"
        Me.RadioButtonDownRightHorizontal.RightToLeft = CType(resources.GetObject("RadioButtonDownRightHorizontal.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonDownRightHorizontal.Size = CType(resources.GetObject("RadioButtonDownRightHorizontal.Size"), System.Drawing.Size)
        Me.RadioButtonDownRightHorizontal.TabIndex = CType(resources.GetObject("RadioButtonDownRightHorizontal.TabIndex"), Integer)
        Me.RadioButtonDownRightHorizontal.TabStop = True
        Me.RadioButtonDownRightHorizontal.Text = resources.GetString("RadioButtonDownRightHorizontal.Text")
        Me.RadioButtonDownRightHorizontal.TextAlign = CType(resources.GetObject("RadioButtonDownRightHorizontal.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownRightHorizontal.Visible = CType(resources.GetObject("RadioButtonDownRightHorizontal.Visible"), Boolean)
        '
        'RadioButtonDownLeftHorizontal
        '
        Me.RadioButtonDownLeftHorizontal.AccessibleDescription = resources.GetString("RadioButtonDownLeftHorizontal.AccessibleDescription")
        Me.RadioButtonDownLeftHorizontal.AccessibleName = resources.GetString("RadioButtonDownLeftHorizontal.AccessibleName")
        Me.RadioButtonDownLeftHorizontal.Anchor = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonDownLeftHorizontal.Appearance = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonDownLeftHorizontal.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonDownLeftHorizontal.BackgroundImage = CType(resources.GetObject("RadioButtonDownLeftHorizontal.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonDownLeftHorizontal.CheckAlign = CType(resources.GetObject("RadioButtonDownLeftHorizontal.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownLeftHorizontal.Dock = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonDownLeftHorizontal.Enabled = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Enabled"), Boolean)
        Me.RadioButtonDownLeftHorizontal.FlatStyle = CType(resources.GetObject("RadioButtonDownLeftHorizontal.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonDownLeftHorizontal.Font = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Font"), System.Drawing.Font)
        Me.RadioButtonDownLeftHorizontal.Image = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Image"), System.Drawing.Image)
        Me.RadioButtonDownLeftHorizontal.ImageAlign = CType(resources.GetObject("RadioButtonDownLeftHorizontal.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownLeftHorizontal.ImageIndex = CType(resources.GetObject("RadioButtonDownLeftHorizontal.ImageIndex"), Integer)
        Me.RadioButtonDownLeftHorizontal.ImeMode = CType(resources.GetObject("RadioButtonDownLeftHorizontal.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonDownLeftHorizontal.Location = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Location"), System.Drawing.Point)
        Me.RadioButtonDownLeftHorizontal.Name = "RadioButtonDownLeftHorizontal"
        Me.RadioButtonDownLeftHorizontal.RightToLeft = CType(resources.GetObject("RadioButtonDownLeftHorizontal.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonDownLeftHorizontal.Size = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Size"), System.Drawing.Size)
        Me.RadioButtonDownLeftHorizontal.TabIndex = CType(resources.GetObject("RadioButtonDownLeftHorizontal.TabIndex"), Integer)
        Me.RadioButtonDownLeftHorizontal.TabStop = True
        Me.RadioButtonDownLeftHorizontal.Text = resources.GetString("RadioButtonDownLeftHorizontal.Text")
        Me.RadioButtonDownLeftHorizontal.TextAlign = CType(resources.GetObject("RadioButtonDownLeftHorizontal.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownLeftHorizontal.Visible = CType(resources.GetObject("RadioButtonDownLeftHorizontal.Visible"), Boolean)
        '
        'RadioButtonDownRightVertical
        '
        Me.RadioButtonDownRightVertical.AccessibleDescription = resources.GetString("RadioButtonDownRightVertical.AccessibleDescription")
        Me.RadioButtonDownRightVertical.AccessibleName = resources.GetString("RadioButtonDownRightVertical.AccessibleName")
        Me.RadioButtonDownRightVertical.Anchor = CType(resources.GetObject("RadioButtonDownRightVertical.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonDownRightVertical.Appearance = CType(resources.GetObject("RadioButtonDownRightVertical.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonDownRightVertical.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonDownRightVertical.BackgroundImage = CType(resources.GetObject("RadioButtonDownRightVertical.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonDownRightVertical.CheckAlign = CType(resources.GetObject("RadioButtonDownRightVertical.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownRightVertical.Checked = True
        Me.RadioButtonDownRightVertical.Dock = CType(resources.GetObject("RadioButtonDownRightVertical.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonDownRightVertical.Enabled = CType(resources.GetObject("RadioButtonDownRightVertical.Enabled"), Boolean)
        Me.RadioButtonDownRightVertical.FlatStyle = CType(resources.GetObject("RadioButtonDownRightVertical.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonDownRightVertical.Font = CType(resources.GetObject("RadioButtonDownRightVertical.Font"), System.Drawing.Font)
        Me.RadioButtonDownRightVertical.Image = CType(resources.GetObject("RadioButtonDownRightVertical.Image"), System.Drawing.Image)
        Me.RadioButtonDownRightVertical.ImageAlign = CType(resources.GetObject("RadioButtonDownRightVertical.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownRightVertical.ImageIndex = CType(resources.GetObject("RadioButtonDownRightVertical.ImageIndex"), Integer)
        Me.RadioButtonDownRightVertical.ImeMode = CType(resources.GetObject("RadioButtonDownRightVertical.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonDownRightVertical.Location = CType(resources.GetObject("RadioButtonDownRightVertical.Location"), System.Drawing.Point)
        Me.RadioButtonDownRightVertical.Name = "RadioButtonDownRightVertical"
        Me.RadioButtonDownRightVertical.RightToLeft = CType(resources.GetObject("RadioButtonDownRightVertical.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonDownRightVertical.Size = CType(resources.GetObject("RadioButtonDownRightVertical.Size"), System.Drawing.Size)
        Me.RadioButtonDownRightVertical.TabIndex = CType(resources.GetObject("RadioButtonDownRightVertical.TabIndex"), Integer)
        Me.RadioButtonDownRightVertical.TabStop = True
        Me.RadioButtonDownRightVertical.Text = resources.GetString("RadioButtonDownRightVertical.Text")
        Me.RadioButtonDownRightVertical.TextAlign = CType(resources.GetObject("RadioButtonDownRightVertical.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownRightVertical.Visible = CType(resources.GetObject("RadioButtonDownRightVertical.Visible"), Boolean)
        '
        'Picture8
        '
        Me.Picture8.AccessibleDescription = resources.GetString("Picture8.AccessibleDescription")
        Me.Picture8.AccessibleName = resources.GetString("Picture8.AccessibleName")
        Me.Picture8.Anchor = CType(resources.GetObject("Picture8.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Picture8.BackColor = System.Drawing.SystemColors.Window
        Me.Picture8.BackgroundImage = CType(resources.GetObject("Picture8.BackgroundImage"), System.Drawing.Image)
        Me.Picture8.Dock = CType(resources.GetObject("Picture8.Dock"), System.Windows.Forms.DockStyle)
        Me.Picture8.Enabled = CType(resources.GetObject("Picture8.Enabled"), Boolean)
        Me.Picture8.Font = CType(resources.GetObject("Picture8.Font"), System.Drawing.Font)
        Me.Picture8.Image = CType(resources.GetObject("Picture8.Image"), System.Drawing.Image)
        Me.Picture8.ImeMode = CType(resources.GetObject("Picture8.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Picture8.Location = CType(resources.GetObject("Picture8.Location"), System.Drawing.Point)
        Me.Picture8.Name = "Picture8"
        Me.Picture8.RightToLeft = CType(resources.GetObject("Picture8.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Picture8.Size = CType(resources.GetObject("Picture8.Size"), System.Drawing.Size)
        Me.Picture8.SizeMode = CType(resources.GetObject("Picture8.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Picture8.TabIndex = CType(resources.GetObject("Picture8.TabIndex"), Integer)
        Me.Picture8.TabStop = False
        Me.Picture8.Text = resources.GetString("Picture8.Text")
        Me.Picture8.Visible = CType(resources.GetObject("Picture8.Visible"), Boolean)
        '
        'Picture7
        '
        Me.Picture7.AccessibleDescription = resources.GetString("Picture7.AccessibleDescription")
        Me.Picture7.AccessibleName = resources.GetString("Picture7.AccessibleName")
        Me.Picture7.Anchor = CType(resources.GetObject("Picture7.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Picture7.BackColor = System.Drawing.SystemColors.Window
        Me.Picture7.BackgroundImage = CType(resources.GetObject("Picture7.BackgroundImage"), System.Drawing.Image)
        Me.Picture7.Dock = CType(resources.GetObject("Picture7.Dock"), System.Windows.Forms.DockStyle)
        Me.Picture7.Enabled = CType(resources.GetObject("Picture7.Enabled"), Boolean)
        Me.Picture7.Font = CType(resources.GetObject("Picture7.Font"), System.Drawing.Font)
        Me.Picture7.Image = CType(resources.GetObject("Picture7.Image"), System.Drawing.Image)
        Me.Picture7.ImeMode = CType(resources.GetObject("Picture7.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Picture7.Location = CType(resources.GetObject("Picture7.Location"), System.Drawing.Point)
        Me.Picture7.Name = "Picture7"
        Me.Picture7.RightToLeft = CType(resources.GetObject("Picture7.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Picture7.Size = CType(resources.GetObject("Picture7.Size"), System.Drawing.Size)
        Me.Picture7.SizeMode = CType(resources.GetObject("Picture7.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Picture7.TabIndex = CType(resources.GetObject("Picture7.TabIndex"), Integer)
        Me.Picture7.TabStop = False
        Me.Picture7.Text = resources.GetString("Picture7.Text")
        Me.Picture7.Visible = CType(resources.GetObject("Picture7.Visible"), Boolean)
        '
        'RadioButtonUpRightHorizontal
        '
        Me.RadioButtonUpRightHorizontal.AccessibleDescription = resources.GetString("RadioButtonUpRightHorizontal.AccessibleDescription")
        Me.RadioButtonUpRightHorizontal.AccessibleName = resources.GetString("RadioButtonUpRightHorizontal.AccessibleName")
        Me.RadioButtonUpRightHorizontal.Anchor = CType(resources.GetObject("RadioButtonUpRightHorizontal.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonUpRightHorizontal.Appearance = CType(resources.GetObject("RadioButtonUpRightHorizontal.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonUpRightHorizontal.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonUpRightHorizontal.BackgroundImage = CType(resources.GetObject("RadioButtonUpRightHorizontal.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonUpRightHorizontal.CheckAlign = CType(resources.GetObject("RadioButtonUpRightHorizontal.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpRightHorizontal.Dock = CType(resources.GetObject("RadioButtonUpRightHorizontal.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonUpRightHorizontal.Enabled = CType(resources.GetObject("RadioButtonUpRightHorizontal.Enabled"), Boolean)
        Me.RadioButtonUpRightHorizontal.FlatStyle = CType(resources.GetObject("RadioButtonUpRightHorizontal.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonUpRightHorizontal.Font = CType(resources.GetObject("RadioButtonUpRightHorizontal.Font"), System.Drawing.Font)
        Me.RadioButtonUpRightHorizontal.Image = CType(resources.GetObject("RadioButtonUpRightHorizontal.Image"), System.Drawing.Image)
        Me.RadioButtonUpRightHorizontal.ImageAlign = CType(resources.GetObject("RadioButtonUpRightHorizontal.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpRightHorizontal.ImageIndex = CType(resources.GetObject("RadioButtonUpRightHorizontal.ImageIndex"), Integer)
        Me.RadioButtonUpRightHorizontal.ImeMode = CType(resources.GetObject("RadioButtonUpRightHorizontal.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonUpRightHorizontal.Location = CType(resources.GetObject("RadioButtonUpRightHorizontal.Location"), System.Drawing.Point)
        Me.RadioButtonUpRightHorizontal.Name = "RadioButtonUpRightHorizontal"
        Me.RadioButtonUpRightHorizontal.RightToLeft = CType(resources.GetObject("RadioButtonUpRightHorizontal.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonUpRightHorizontal.Size = CType(resources.GetObject("RadioButtonUpRightHorizontal.Size"), System.Drawing.Size)
        Me.RadioButtonUpRightHorizontal.TabIndex = CType(resources.GetObject("RadioButtonUpRightHorizontal.TabIndex"), Integer)
        Me.RadioButtonUpRightHorizontal.TabStop = True
        Me.RadioButtonUpRightHorizontal.Text = resources.GetString("RadioButtonUpRightHorizontal.Text")
        Me.RadioButtonUpRightHorizontal.TextAlign = CType(resources.GetObject("RadioButtonUpRightHorizontal.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpRightHorizontal.Visible = CType(resources.GetObject("RadioButtonUpRightHorizontal.Visible"), Boolean)
        '
        'Picture6
        '
        Me.Picture6.AccessibleDescription = resources.GetString("Picture6.AccessibleDescription")
        Me.Picture6.AccessibleName = resources.GetString("Picture6.AccessibleName")
        Me.Picture6.Anchor = CType(resources.GetObject("Picture6.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Picture6.BackColor = System.Drawing.SystemColors.Control
        Me.Picture6.BackgroundImage = CType(resources.GetObject("Picture6.BackgroundImage"), System.Drawing.Image)
        Me.Picture6.Dock = CType(resources.GetObject("Picture6.Dock"), System.Windows.Forms.DockStyle)
        Me.Picture6.Enabled = CType(resources.GetObject("Picture6.Enabled"), Boolean)
        Me.Picture6.Font = CType(resources.GetObject("Picture6.Font"), System.Drawing.Font)
        Me.Picture6.Image = CType(resources.GetObject("Picture6.Image"), System.Drawing.Image)
        Me.Picture6.ImeMode = CType(resources.GetObject("Picture6.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Picture6.Location = CType(resources.GetObject("Picture6.Location"), System.Drawing.Point)
        Me.Picture6.Name = "Picture6"
        Me.Picture6.RightToLeft = CType(resources.GetObject("Picture6.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Picture6.Size = CType(resources.GetObject("Picture6.Size"), System.Drawing.Size)
        Me.Picture6.SizeMode = CType(resources.GetObject("Picture6.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Picture6.TabIndex = CType(resources.GetObject("Picture6.TabIndex"), Integer)
        Me.Picture6.TabStop = False
        Me.Picture6.Text = resources.GetString("Picture6.Text")
        Me.Picture6.Visible = CType(resources.GetObject("Picture6.Visible"), Boolean)
        '
        'Picture5
        '
        Me.Picture5.AccessibleDescription = resources.GetString("Picture5.AccessibleDescription")
        Me.Picture5.AccessibleName = resources.GetString("Picture5.AccessibleName")
        Me.Picture5.Anchor = CType(resources.GetObject("Picture5.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Picture5.BackColor = System.Drawing.SystemColors.Window
        Me.Picture5.BackgroundImage = CType(resources.GetObject("Picture5.BackgroundImage"), System.Drawing.Image)
        Me.Picture5.Dock = CType(resources.GetObject("Picture5.Dock"), System.Windows.Forms.DockStyle)
        Me.Picture5.Enabled = CType(resources.GetObject("Picture5.Enabled"), Boolean)
        Me.Picture5.Font = CType(resources.GetObject("Picture5.Font"), System.Drawing.Font)
        Me.Picture5.Image = CType(resources.GetObject("Picture5.Image"), System.Drawing.Image)
        Me.Picture5.ImeMode = CType(resources.GetObject("Picture5.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Picture5.Location = CType(resources.GetObject("Picture5.Location"), System.Drawing.Point)
        Me.Picture5.Name = "Picture5"
        Me.Picture5.RightToLeft = CType(resources.GetObject("Picture5.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Picture5.Size = CType(resources.GetObject("Picture5.Size"), System.Drawing.Size)
        Me.Picture5.SizeMode = CType(resources.GetObject("Picture5.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Picture5.TabIndex = CType(resources.GetObject("Picture5.TabIndex"), Integer)
        Me.Picture5.TabStop = False
        Me.Picture5.Text = resources.GetString("Picture5.Text")
        Me.Picture5.Visible = CType(resources.GetObject("Picture5.Visible"), Boolean)
        '
        'RadioButtonUpLeftHorizontal
        '
        Me.RadioButtonUpLeftHorizontal.AccessibleDescription = resources.GetString("RadioButtonUpLeftHorizontal.AccessibleDescription")
        Me.RadioButtonUpLeftHorizontal.AccessibleName = resources.GetString("RadioButtonUpLeftHorizontal.AccessibleName")
        Me.RadioButtonUpLeftHorizontal.Anchor = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonUpLeftHorizontal.Appearance = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonUpLeftHorizontal.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonUpLeftHorizontal.BackgroundImage = CType(resources.GetObject("RadioButtonUpLeftHorizontal.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonUpLeftHorizontal.CheckAlign = CType(resources.GetObject("RadioButtonUpLeftHorizontal.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpLeftHorizontal.Dock = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonUpLeftHorizontal.Enabled = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Enabled"), Boolean)
        Me.RadioButtonUpLeftHorizontal.FlatStyle = CType(resources.GetObject("RadioButtonUpLeftHorizontal.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonUpLeftHorizontal.Font = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Font"), System.Drawing.Font)
        Me.RadioButtonUpLeftHorizontal.Image = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Image"), System.Drawing.Image)
        Me.RadioButtonUpLeftHorizontal.ImageAlign = CType(resources.GetObject("RadioButtonUpLeftHorizontal.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpLeftHorizontal.ImageIndex = CType(resources.GetObject("RadioButtonUpLeftHorizontal.ImageIndex"), Integer)
        Me.RadioButtonUpLeftHorizontal.ImeMode = CType(resources.GetObject("RadioButtonUpLeftHorizontal.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonUpLeftHorizontal.Location = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Location"), System.Drawing.Point)
        Me.RadioButtonUpLeftHorizontal.Name = "RadioButtonUpLeftHorizontal"
        Me.RadioButtonUpLeftHorizontal.RightToLeft = CType(resources.GetObject("RadioButtonUpLeftHorizontal.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonUpLeftHorizontal.Size = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Size"), System.Drawing.Size)
        Me.RadioButtonUpLeftHorizontal.TabIndex = CType(resources.GetObject("RadioButtonUpLeftHorizontal.TabIndex"), Integer)
        Me.RadioButtonUpLeftHorizontal.TabStop = True
        Me.RadioButtonUpLeftHorizontal.Text = resources.GetString("RadioButtonUpLeftHorizontal.Text")
        Me.RadioButtonUpLeftHorizontal.TextAlign = CType(resources.GetObject("RadioButtonUpLeftHorizontal.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpLeftHorizontal.Visible = CType(resources.GetObject("RadioButtonUpLeftHorizontal.Visible"), Boolean)
        '
        'Picture4
        '
        Me.Picture4.AccessibleDescription = resources.GetString("Picture4.AccessibleDescription")
        Me.Picture4.AccessibleName = resources.GetString("Picture4.AccessibleName")
        Me.Picture4.Anchor = CType(resources.GetObject("Picture4.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Picture4.BackColor = System.Drawing.SystemColors.Window
        Me.Picture4.BackgroundImage = CType(resources.GetObject("Picture4.BackgroundImage"), System.Drawing.Image)
        Me.Picture4.Dock = CType(resources.GetObject("Picture4.Dock"), System.Windows.Forms.DockStyle)
        Me.Picture4.Enabled = CType(resources.GetObject("Picture4.Enabled"), Boolean)
        Me.Picture4.Font = CType(resources.GetObject("Picture4.Font"), System.Drawing.Font)
        Me.Picture4.Image = CType(resources.GetObject("Picture4.Image"), System.Drawing.Image)
        Me.Picture4.ImeMode = CType(resources.GetObject("Picture4.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Picture4.Location = CType(resources.GetObject("Picture4.Location"), System.Drawing.Point)
        Me.Picture4.Name = "Picture4"
        Me.Picture4.RightToLeft = CType(resources.GetObject("Picture4.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Picture4.Size = CType(resources.GetObject("Picture4.Size"), System.Drawing.Size)
        Me.Picture4.SizeMode = CType(resources.GetObject("Picture4.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Picture4.TabIndex = CType(resources.GetObject("Picture4.TabIndex"), Integer)
        Me.Picture4.TabStop = False
        Me.Picture4.Text = resources.GetString("Picture4.Text")
        Me.Picture4.Visible = CType(resources.GetObject("Picture4.Visible"), Boolean)
        '
        'Picture3
        '
        Me.Picture3.AccessibleDescription = resources.GetString("Picture3.AccessibleDescription")
        Me.Picture3.AccessibleName = resources.GetString("Picture3.AccessibleName")
        Me.Picture3.Anchor = CType(resources.GetObject("Picture3.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Picture3.BackColor = System.Drawing.SystemColors.Window
        Me.Picture3.BackgroundImage = CType(resources.GetObject("Picture3.BackgroundImage"), System.Drawing.Image)
        Me.Picture3.Dock = CType(resources.GetObject("Picture3.Dock"), System.Windows.Forms.DockStyle)
        Me.Picture3.Enabled = CType(resources.GetObject("Picture3.Enabled"), Boolean)
        Me.Picture3.Font = CType(resources.GetObject("Picture3.Font"), System.Drawing.Font)
        Me.Picture3.Image = CType(resources.GetObject("Picture3.Image"), System.Drawing.Image)
        Me.Picture3.ImeMode = CType(resources.GetObject("Picture3.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Picture3.Location = CType(resources.GetObject("Picture3.Location"), System.Drawing.Point)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.RightToLeft = CType(resources.GetObject("Picture3.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Picture3.Size = CType(resources.GetObject("Picture3.Size"), System.Drawing.Size)
        Me.Picture3.SizeMode = CType(resources.GetObject("Picture3.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Picture3.TabIndex = CType(resources.GetObject("Picture3.TabIndex"), Integer)
        Me.Picture3.TabStop = False
        Me.Picture3.Text = resources.GetString("Picture3.Text")
        Me.Picture3.Visible = CType(resources.GetObject("Picture3.Visible"), Boolean)
        '
        'RadioButtonUpRightVertical
        '
        Me.RadioButtonUpRightVertical.AccessibleDescription = resources.GetString("RadioButtonUpRightVertical.AccessibleDescription")
        Me.RadioButtonUpRightVertical.AccessibleName = resources.GetString("RadioButtonUpRightVertical.AccessibleName")
        Me.RadioButtonUpRightVertical.Anchor = CType(resources.GetObject("RadioButtonUpRightVertical.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonUpRightVertical.Appearance = CType(resources.GetObject("RadioButtonUpRightVertical.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonUpRightVertical.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonUpRightVertical.BackgroundImage = CType(resources.GetObject("RadioButtonUpRightVertical.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonUpRightVertical.CheckAlign = CType(resources.GetObject("RadioButtonUpRightVertical.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpRightVertical.Dock = CType(resources.GetObject("RadioButtonUpRightVertical.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonUpRightVertical.Enabled = CType(resources.GetObject("RadioButtonUpRightVertical.Enabled"), Boolean)
        Me.RadioButtonUpRightVertical.FlatStyle = CType(resources.GetObject("RadioButtonUpRightVertical.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonUpRightVertical.Font = CType(resources.GetObject("RadioButtonUpRightVertical.Font"), System.Drawing.Font)
        Me.RadioButtonUpRightVertical.Image = CType(resources.GetObject("RadioButtonUpRightVertical.Image"), System.Drawing.Image)
        Me.RadioButtonUpRightVertical.ImageAlign = CType(resources.GetObject("RadioButtonUpRightVertical.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpRightVertical.ImageIndex = CType(resources.GetObject("RadioButtonUpRightVertical.ImageIndex"), Integer)
        Me.RadioButtonUpRightVertical.ImeMode = CType(resources.GetObject("RadioButtonUpRightVertical.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonUpRightVertical.Location = CType(resources.GetObject("RadioButtonUpRightVertical.Location"), System.Drawing.Point)
        Me.RadioButtonUpRightVertical.Name = "RadioButtonUpRightVertical"
        Me.RadioButtonUpRightVertical.RightToLeft = CType(resources.GetObject("RadioButtonUpRightVertical.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonUpRightVertical.Size = CType(resources.GetObject("RadioButtonUpRightVertical.Size"), System.Drawing.Size)
        Me.RadioButtonUpRightVertical.TabIndex = CType(resources.GetObject("RadioButtonUpRightVertical.TabIndex"), Integer)
        Me.RadioButtonUpRightVertical.TabStop = True
        Me.RadioButtonUpRightVertical.Text = resources.GetString("RadioButtonUpRightVertical.Text")
        Me.RadioButtonUpRightVertical.TextAlign = CType(resources.GetObject("RadioButtonUpRightVertical.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpRightVertical.Visible = CType(resources.GetObject("RadioButtonUpRightVertical.Visible"), Boolean)
        '
        'Picture2
        '
        Me.Picture2.AccessibleDescription = resources.GetString("Picture2.AccessibleDescription")
        Me.Picture2.AccessibleName = resources.GetString("Picture2.AccessibleName")
        Me.Picture2.Anchor = CType(resources.GetObject("Picture2.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Picture2.BackColor = System.Drawing.SystemColors.Window
        Me.Picture2.BackgroundImage = CType(resources.GetObject("Picture2.BackgroundImage"), System.Drawing.Image)
        Me.Picture2.Dock = CType(resources.GetObject("Picture2.Dock"), System.Windows.Forms.DockStyle)
        Me.Picture2.Enabled = CType(resources.GetObject("Picture2.Enabled"), Boolean)
        Me.Picture2.Font = CType(resources.GetObject("Picture2.Font"), System.Drawing.Font)
        Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
        Me.Picture2.ImeMode = CType(resources.GetObject("Picture2.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Picture2.Location = CType(resources.GetObject("Picture2.Location"), System.Drawing.Point)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = CType(resources.GetObject("Picture2.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Picture2.Size = CType(resources.GetObject("Picture2.Size"), System.Drawing.Size)
        Me.Picture2.SizeMode = CType(resources.GetObject("Picture2.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Picture2.TabIndex = CType(resources.GetObject("Picture2.TabIndex"), Integer)
        Me.Picture2.TabStop = False
        Me.Picture2.Text = resources.GetString("Picture2.Text")
        Me.Picture2.Visible = CType(resources.GetObject("Picture2.Visible"), Boolean)
        '
        'RadioButtonDownLeftVertical
        '
        Me.RadioButtonDownLeftVertical.AccessibleDescription = resources.GetString("RadioButtonDownLeftVertical.AccessibleDescription")
        Me.RadioButtonDownLeftVertical.AccessibleName = resources.GetString("RadioButtonDownLeftVertical.AccessibleName")
        Me.RadioButtonDownLeftVertical.Anchor = CType(resources.GetObject("RadioButtonDownLeftVertical.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonDownLeftVertical.Appearance = CType(resources.GetObject("RadioButtonDownLeftVertical.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonDownLeftVertical.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonDownLeftVertical.BackgroundImage = CType(resources.GetObject("RadioButtonDownLeftVertical.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonDownLeftVertical.CheckAlign = CType(resources.GetObject("RadioButtonDownLeftVertical.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownLeftVertical.Dock = CType(resources.GetObject("RadioButtonDownLeftVertical.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonDownLeftVertical.Enabled = CType(resources.GetObject("RadioButtonDownLeftVertical.Enabled"), Boolean)
        Me.RadioButtonDownLeftVertical.FlatStyle = CType(resources.GetObject("RadioButtonDownLeftVertical.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonDownLeftVertical.Font = CType(resources.GetObject("RadioButtonDownLeftVertical.Font"), System.Drawing.Font)
        Me.RadioButtonDownLeftVertical.Image = CType(resources.GetObject("RadioButtonDownLeftVertical.Image"), System.Drawing.Image)
        Me.RadioButtonDownLeftVertical.ImageAlign = CType(resources.GetObject("RadioButtonDownLeftVertical.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownLeftVertical.ImageIndex = CType(resources.GetObject("RadioButtonDownLeftVertical.ImageIndex"), Integer)
        Me.RadioButtonDownLeftVertical.ImeMode = CType(resources.GetObject("RadioButtonDownLeftVertical.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonDownLeftVertical.Location = CType(resources.GetObject("RadioButtonDownLeftVertical.Location"), System.Drawing.Point)
        Me.RadioButtonDownLeftVertical.Name = "RadioButtonDownLeftVertical"
        Me.RadioButtonDownLeftVertical.RightToLeft = CType(resources.GetObject("RadioButtonDownLeftVertical.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonDownLeftVertical.Size = CType(resources.GetObject("RadioButtonDownLeftVertical.Size"), System.Drawing.Size)
        Me.RadioButtonDownLeftVertical.TabIndex = CType(resources.GetObject("RadioButtonDownLeftVertical.TabIndex"), Integer)
        Me.RadioButtonDownLeftVertical.TabStop = True
        Me.RadioButtonDownLeftVertical.Text = resources.GetString("RadioButtonDownLeftVertical.Text")
        Me.RadioButtonDownLeftVertical.TextAlign = CType(resources.GetObject("RadioButtonDownLeftVertical.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonDownLeftVertical.Visible = CType(resources.GetObject("RadioButtonDownLeftVertical.Visible"), Boolean)
        '
        'Picture1
        '
        Me.Picture1.AccessibleDescription = resources.GetString("Picture1.AccessibleDescription")
        Me.Picture1.AccessibleName = resources.GetString("Picture1.AccessibleName")
        Me.Picture1.Anchor = CType(resources.GetObject("Picture1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Picture1.BackColor = System.Drawing.SystemColors.Window
        Me.Picture1.BackgroundImage = CType(resources.GetObject("Picture1.BackgroundImage"), System.Drawing.Image)
        Me.Picture1.Dock = CType(resources.GetObject("Picture1.Dock"), System.Windows.Forms.DockStyle)
        Me.Picture1.Enabled = CType(resources.GetObject("Picture1.Enabled"), Boolean)
        Me.Picture1.Font = CType(resources.GetObject("Picture1.Font"), System.Drawing.Font)
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.ImeMode = CType(resources.GetObject("Picture1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Picture1.Location = CType(resources.GetObject("Picture1.Location"), System.Drawing.Point)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = CType(resources.GetObject("Picture1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Picture1.Size = CType(resources.GetObject("Picture1.Size"), System.Drawing.Size)
        Me.Picture1.SizeMode = CType(resources.GetObject("Picture1.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Picture1.TabIndex = CType(resources.GetObject("Picture1.TabIndex"), Integer)
        Me.Picture1.TabStop = False
        Me.Picture1.Text = resources.GetString("Picture1.Text")
        Me.Picture1.Visible = CType(resources.GetObject("Picture1.Visible"), Boolean)
        '
        'RadioButtonUpLeftVertical
        '
        Me.RadioButtonUpLeftVertical.AccessibleDescription = resources.GetString("RadioButtonUpLeftVertical.AccessibleDescription")
        Me.RadioButtonUpLeftVertical.AccessibleName = resources.GetString("RadioButtonUpLeftVertical.AccessibleName")
        Me.RadioButtonUpLeftVertical.Anchor = CType(resources.GetObject("RadioButtonUpLeftVertical.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.RadioButtonUpLeftVertical.Appearance = CType(resources.GetObject("RadioButtonUpLeftVertical.Appearance"), System.Windows.Forms.Appearance)
        Me.RadioButtonUpLeftVertical.BackColor = System.Drawing.SystemColors.Control
        Me.RadioButtonUpLeftVertical.BackgroundImage = CType(resources.GetObject("RadioButtonUpLeftVertical.BackgroundImage"), System.Drawing.Image)
        Me.RadioButtonUpLeftVertical.CheckAlign = CType(resources.GetObject("RadioButtonUpLeftVertical.CheckAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpLeftVertical.Dock = CType(resources.GetObject("RadioButtonUpLeftVertical.Dock"), System.Windows.Forms.DockStyle)
        Me.RadioButtonUpLeftVertical.Enabled = CType(resources.GetObject("RadioButtonUpLeftVertical.Enabled"), Boolean)
        Me.RadioButtonUpLeftVertical.FlatStyle = CType(resources.GetObject("RadioButtonUpLeftVertical.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.RadioButtonUpLeftVertical.Font = CType(resources.GetObject("RadioButtonUpLeftVertical.Font"), System.Drawing.Font)
        Me.RadioButtonUpLeftVertical.Image = CType(resources.GetObject("RadioButtonUpLeftVertical.Image"), System.Drawing.Image)
        Me.RadioButtonUpLeftVertical.ImageAlign = CType(resources.GetObject("RadioButtonUpLeftVertical.ImageAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpLeftVertical.ImageIndex = CType(resources.GetObject("RadioButtonUpLeftVertical.ImageIndex"), Integer)
        Me.RadioButtonUpLeftVertical.ImeMode = CType(resources.GetObject("RadioButtonUpLeftVertical.ImeMode"), System.Windows.Forms.ImeMode)
        Me.RadioButtonUpLeftVertical.Location = CType(resources.GetObject("RadioButtonUpLeftVertical.Location"), System.Drawing.Point)
        Me.RadioButtonUpLeftVertical.Name = "RadioButtonUpLeftVertical"
        Me.RadioButtonUpLeftVertical.RightToLeft = CType(resources.GetObject("RadioButtonUpLeftVertical.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.RadioButtonUpLeftVertical.Size = CType(resources.GetObject("RadioButtonUpLeftVertical.Size"), System.Drawing.Size)
        Me.RadioButtonUpLeftVertical.TabIndex = CType(resources.GetObject("RadioButtonUpLeftVertical.TabIndex"), Integer)
        Me.RadioButtonUpLeftVertical.TabStop = True
        Me.RadioButtonUpLeftVertical.Text = resources.GetString("RadioButtonUpLeftVertical.Text")
        Me.RadioButtonUpLeftVertical.TextAlign = CType(resources.GetObject("RadioButtonUpLeftVertical.TextAlign"), System.Drawing.ContentAlignment)
        Me.RadioButtonUpLeftVertical.Visible = CType(resources.GetObject("RadioButtonUpLeftVertical.Visible"), Boolean)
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
        'TrackBarTextWidth
        '
        Me.TrackBarTextWidth.AccessibleDescription = resources.GetString("TrackBarTextWidth.AccessibleDescription")
        Me.TrackBarTextWidth.AccessibleName = resources.GetString("TrackBarTextWidth.AccessibleName")
        Me.TrackBarTextWidth.Anchor = CType(resources.GetObject("TrackBarTextWidth.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextWidth.AutoScroll = CType(resources.GetObject("TrackBarTextWidth.AutoScroll"), Boolean)
        Me.TrackBarTextWidth.AutoScrollMargin = CType(resources.GetObject("TrackBarTextWidth.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextWidth.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextWidth.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextWidth.BackgroundImage = CType(resources.GetObject("TrackBarTextWidth.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextWidth.Dock = CType(resources.GetObject("TrackBarTextWidth.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextWidth.Enabled = CType(resources.GetObject("TrackBarTextWidth.Enabled"), Boolean)
        Me.TrackBarTextWidth.Font = CType(resources.GetObject("TrackBarTextWidth.Font"), System.Drawing.Font)
        Me.TrackBarTextWidth.ImeMode = CType(resources.GetObject("TrackBarTextWidth.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextWidth.Location = CType(resources.GetObject("TrackBarTextWidth.Location"), System.Drawing.Point)
        Me.TrackBarTextWidth.Maximum = 100
        Me.TrackBarTextWidth.Minimum = 1
        Me.TrackBarTextWidth.Name = "TrackBarTextWidth"
        Me.TrackBarTextWidth.RightToLeft = CType(resources.GetObject("TrackBarTextWidth.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextWidth.Size = CType(resources.GetObject("TrackBarTextWidth.Size"), System.Drawing.Size)
        Me.TrackBarTextWidth.TabIndex = CType(resources.GetObject("TrackBarTextWidth.TabIndex"), Integer)
        Me.TrackBarTextWidth.Text = resources.GetString("TrackBarTextWidth.Text")
        Me.TrackBarTextWidth.TickFrequency = 10
        Me.TrackBarTextWidth.Unit = "%"
        Me.TrackBarTextWidth.Value = 50
        Me.TrackBarTextWidth.Visible = CType(resources.GetObject("TrackBarTextWidth.Visible"), Boolean)
        '
        'TrackBarTextHeight
        '
        Me.TrackBarTextHeight.AccessibleDescription = resources.GetString("TrackBarTextHeight.AccessibleDescription")
        Me.TrackBarTextHeight.AccessibleName = resources.GetString("TrackBarTextHeight.AccessibleName")
        Me.TrackBarTextHeight.Anchor = CType(resources.GetObject("TrackBarTextHeight.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.TrackBarTextHeight.AutoScroll = CType(resources.GetObject("TrackBarTextHeight.AutoScroll"), Boolean)
        Me.TrackBarTextHeight.AutoScrollMargin = CType(resources.GetObject("TrackBarTextHeight.AutoScrollMargin"), System.Drawing.Size)
        Me.TrackBarTextHeight.AutoScrollMinSize = CType(resources.GetObject("TrackBarTextHeight.AutoScrollMinSize"), System.Drawing.Size)
        Me.TrackBarTextHeight.BackgroundImage = CType(resources.GetObject("TrackBarTextHeight.BackgroundImage"), System.Drawing.Image)
        Me.TrackBarTextHeight.Dock = CType(resources.GetObject("TrackBarTextHeight.Dock"), System.Windows.Forms.DockStyle)
        Me.TrackBarTextHeight.Enabled = CType(resources.GetObject("TrackBarTextHeight.Enabled"), Boolean)
        Me.TrackBarTextHeight.Font = CType(resources.GetObject("TrackBarTextHeight.Font"), System.Drawing.Font)
        Me.TrackBarTextHeight.ImeMode = CType(resources.GetObject("TrackBarTextHeight.ImeMode"), System.Windows.Forms.ImeMode)
        Me.TrackBarTextHeight.Location = CType(resources.GetObject("TrackBarTextHeight.Location"), System.Drawing.Point)
        Me.TrackBarTextHeight.Maximum = 100
        Me.TrackBarTextHeight.Minimum = 1
        Me.TrackBarTextHeight.Name = "TrackBarTextHeight"
        Me.TrackBarTextHeight.RightToLeft = CType(resources.GetObject("TrackBarTextHeight.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.TrackBarTextHeight.Size = CType(resources.GetObject("TrackBarTextHeight.Size"), System.Drawing.Size)
        Me.TrackBarTextHeight.TabIndex = CType(resources.GetObject("TrackBarTextHeight.TabIndex"), Integer)
        Me.TrackBarTextHeight.Text = resources.GetString("TrackBarTextHeight.Text")
        Me.TrackBarTextHeight.TickFrequency = 10
        Me.TrackBarTextHeight.Unit = "%"
        Me.TrackBarTextHeight.Value = 50
        Me.TrackBarTextHeight.Visible = CType(resources.GetObject("TrackBarTextHeight.Visible"), Boolean)
        '
        'PageCurlPropertyPage
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.TrackBarTextHeight)
        Me.Controls.Add(Me.TrackBarTextWidth)
        Me.Controls.Add(Me.RadioButtonDownRightHorizontal)
        Me.Controls.Add(Me.RadioButtonDownLeftHorizontal)
        Me.Controls.Add(Me.RadioButtonDownRightVertical)
        Me.Controls.Add(Me.Picture8)
        Me.Controls.Add(Me.Picture7)
        Me.Controls.Add(Me.RadioButtonUpRightHorizontal)
        Me.Controls.Add(Me.Picture6)
        Me.Controls.Add(Me.Picture5)
        Me.Controls.Add(Me.RadioButtonUpLeftHorizontal)
        Me.Controls.Add(Me.Picture4)
        Me.Controls.Add(Me.Picture3)
        Me.Controls.Add(Me.RadioButtonUpRightVertical)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.RadioButtonDownLeftVertical)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.RadioButtonUpLeftVertical)
        Me.Controls.Add(Me.Label1)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.Name = "PageCurlPropertyPage"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Size = CType(resources.GetObject("$this.Size"), System.Drawing.Size)
        Me.ResumeLayout(False)

    End Sub

End Class
