Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents groupBoxSourceImage As System.Windows.Forms.GroupBox
    Friend WithEvents groupBoxDestinationProfile As System.Windows.Forms.GroupBox
    Friend WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents saveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents labelDestinationProfileDescription As System.Windows.Forms.Label
    Friend WithEvents labelDestinationProfileCopyright As System.Windows.Forms.Label
    Friend WithEvents labelDestinationProfileName As System.Windows.Forms.Label
    Friend WithEvents textBoxDestinationProfileCopyright As System.Windows.Forms.TextBox
    Friend WithEvents textBoxDestinationProfileName As System.Windows.Forms.TextBox
    Friend WithEvents textBoxDestinationProfileDescription As System.Windows.Forms.TextBox
    Friend WithEvents bitmapViewerSource As Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Friend WithEvents imageListToolbarIcons As System.Windows.Forms.ImageList
    Friend WithEvents progressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents groupBoxDestinationImage As System.Windows.Forms.GroupBox
    Friend WithEvents bitmapViewerDestination As Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Friend WithEvents panelView As System.Windows.Forms.Panel
    Friend WithEvents panelInfo As System.Windows.Forms.Panel
    Friend WithEvents labelSourceProfileDescription As System.Windows.Forms.Label
    Friend WithEvents labelSourceProfileCopiright As System.Windows.Forms.Label
    Friend WithEvents labelSourceProfileName As System.Windows.Forms.Label
    Friend WithEvents textBoxSourceProfileDescription As System.Windows.Forms.TextBox
    Friend WithEvents textBoxSourceProfileCopyright As System.Windows.Forms.TextBox
    Friend WithEvents textBoxSourceProfileName As System.Windows.Forms.TextBox
    Friend WithEvents groupBoxSourceProfile As System.Windows.Forms.GroupBox
    Friend WithEvents panelSctollBar As System.Windows.Forms.Panel

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents openToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents saveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents profilesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProfilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents intentToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents colorSpaceToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.groupBoxSourceImage = New System.Windows.Forms.GroupBox
        Me.bitmapViewerSource = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me.groupBoxDestinationProfile = New System.Windows.Forms.GroupBox
        Me.labelDestinationProfileDescription = New System.Windows.Forms.Label
        Me.labelDestinationProfileCopyright = New System.Windows.Forms.Label
        Me.labelDestinationProfileName = New System.Windows.Forms.Label
        Me.textBoxDestinationProfileDescription = New System.Windows.Forms.TextBox
        Me.textBoxDestinationProfileCopyright = New System.Windows.Forms.TextBox
        Me.textBoxDestinationProfileName = New System.Windows.Forms.TextBox
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.saveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.imageListToolbarIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.progressBar = New System.Windows.Forms.ProgressBar
        Me.panelView = New System.Windows.Forms.Panel
        Me.groupBoxDestinationImage = New System.Windows.Forms.GroupBox
        Me.bitmapViewerDestination = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me.panelInfo = New System.Windows.Forms.Panel
        Me.groupBoxSourceProfile = New System.Windows.Forms.GroupBox
        Me.labelSourceProfileDescription = New System.Windows.Forms.Label
        Me.labelSourceProfileCopiright = New System.Windows.Forms.Label
        Me.labelSourceProfileName = New System.Windows.Forms.Label
        Me.textBoxSourceProfileDescription = New System.Windows.Forms.TextBox
        Me.textBoxSourceProfileCopyright = New System.Windows.Forms.TextBox
        Me.textBoxSourceProfileName = New System.Windows.Forms.TextBox
        Me.panelSctollBar = New System.Windows.Forms.Panel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ProfilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.openToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.saveToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.profilesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.intentToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.colorSpaceToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.groupBoxSourceImage.SuspendLayout()
        Me.groupBoxDestinationProfile.SuspendLayout()
        Me.panelView.SuspendLayout()
        Me.groupBoxDestinationImage.SuspendLayout()
        Me.panelInfo.SuspendLayout()
        Me.groupBoxSourceProfile.SuspendLayout()
        Me.panelSctollBar.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBoxSourceImage
        '
        Me.groupBoxSourceImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.groupBoxSourceImage.Controls.Add(Me.bitmapViewerSource)
        Me.groupBoxSourceImage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupBoxSourceImage.Location = New System.Drawing.Point(8, 0)
        Me.groupBoxSourceImage.Name = "groupBoxSourceImage"
        Me.groupBoxSourceImage.Size = New System.Drawing.Size(416, 361)
        Me.groupBoxSourceImage.TabIndex = 0
        Me.groupBoxSourceImage.TabStop = False
        Me.groupBoxSourceImage.Text = "Source Image"
        '
        'bitmapViewerSource
        '
        Me.bitmapViewerSource.BackColor = System.Drawing.Color.White
        Me.bitmapViewerSource.ColorManagementEnabled = True
        Me.bitmapViewerSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.bitmapViewerSource.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me.bitmapViewerSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bitmapViewerSource.Location = New System.Drawing.Point(3, 16)
        Me.bitmapViewerSource.Name = "bitmapViewerSource"
        Me.bitmapViewerSource.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me.bitmapViewerSource.Size = New System.Drawing.Size(410, 342)
        Me.bitmapViewerSource.TabIndex = 0
        Me.bitmapViewerSource.Text = "BitmapViewer1"
        Me.bitmapViewerSource.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.ThumbnailView
        '
        'groupBoxDestinationProfile
        '
        Me.groupBoxDestinationProfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.groupBoxDestinationProfile.Controls.Add(Me.labelDestinationProfileDescription)
        Me.groupBoxDestinationProfile.Controls.Add(Me.labelDestinationProfileCopyright)
        Me.groupBoxDestinationProfile.Controls.Add(Me.labelDestinationProfileName)
        Me.groupBoxDestinationProfile.Controls.Add(Me.textBoxDestinationProfileDescription)
        Me.groupBoxDestinationProfile.Controls.Add(Me.textBoxDestinationProfileCopyright)
        Me.groupBoxDestinationProfile.Controls.Add(Me.textBoxDestinationProfileName)
        Me.groupBoxDestinationProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupBoxDestinationProfile.Location = New System.Drawing.Point(432, 0)
        Me.groupBoxDestinationProfile.Name = "groupBoxDestinationProfile"
        Me.groupBoxDestinationProfile.Size = New System.Drawing.Size(416, 112)
        Me.groupBoxDestinationProfile.TabIndex = 3
        Me.groupBoxDestinationProfile.TabStop = False
        Me.groupBoxDestinationProfile.Text = "Destination Profile"
        '
        'labelDestinationProfileDescription
        '
        Me.labelDestinationProfileDescription.AutoSize = True
        Me.labelDestinationProfileDescription.Location = New System.Drawing.Point(18, 79)
        Me.labelDestinationProfileDescription.Name = "labelDestinationProfileDescription"
        Me.labelDestinationProfileDescription.Size = New System.Drawing.Size(60, 13)
        Me.labelDestinationProfileDescription.TabIndex = 11
        Me.labelDestinationProfileDescription.Text = "Description"
        '
        'labelDestinationProfileCopyright
        '
        Me.labelDestinationProfileCopyright.AutoSize = True
        Me.labelDestinationProfileCopyright.Location = New System.Drawing.Point(26, 48)
        Me.labelDestinationProfileCopyright.Name = "labelDestinationProfileCopyright"
        Me.labelDestinationProfileCopyright.Size = New System.Drawing.Size(51, 13)
        Me.labelDestinationProfileCopyright.TabIndex = 10
        Me.labelDestinationProfileCopyright.Text = "Copyright"
        '
        'labelDestinationProfileName
        '
        Me.labelDestinationProfileName.AutoSize = True
        Me.labelDestinationProfileName.Location = New System.Drawing.Point(45, 17)
        Me.labelDestinationProfileName.Name = "labelDestinationProfileName"
        Me.labelDestinationProfileName.Size = New System.Drawing.Size(35, 13)
        Me.labelDestinationProfileName.TabIndex = 9
        Me.labelDestinationProfileName.Text = "Name"
        '
        'textBoxDestinationProfileDescription
        '
        Me.textBoxDestinationProfileDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxDestinationProfileDescription.Location = New System.Drawing.Point(90, 77)
        Me.textBoxDestinationProfileDescription.Name = "textBoxDestinationProfileDescription"
        Me.textBoxDestinationProfileDescription.ReadOnly = True
        Me.textBoxDestinationProfileDescription.Size = New System.Drawing.Size(308, 20)
        Me.textBoxDestinationProfileDescription.TabIndex = 8
        '
        'textBoxDestinationProfileCopyright
        '
        Me.textBoxDestinationProfileCopyright.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxDestinationProfileCopyright.Location = New System.Drawing.Point(90, 46)
        Me.textBoxDestinationProfileCopyright.Name = "textBoxDestinationProfileCopyright"
        Me.textBoxDestinationProfileCopyright.ReadOnly = True
        Me.textBoxDestinationProfileCopyright.Size = New System.Drawing.Size(308, 20)
        Me.textBoxDestinationProfileCopyright.TabIndex = 7
        '
        'textBoxDestinationProfileName
        '
        Me.textBoxDestinationProfileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxDestinationProfileName.Location = New System.Drawing.Point(90, 15)
        Me.textBoxDestinationProfileName.Name = "textBoxDestinationProfileName"
        Me.textBoxDestinationProfileName.ReadOnly = True
        Me.textBoxDestinationProfileName.Size = New System.Drawing.Size(308, 20)
        Me.textBoxDestinationProfileName.TabIndex = 6
        '
        'imageListToolbarIcons
        '
        Me.imageListToolbarIcons.ImageStream = CType(resources.GetObject("imageListToolbarIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListToolbarIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imageListToolbarIcons.Images.SetKeyName(0, "")
        Me.imageListToolbarIcons.Images.SetKeyName(1, "")
        Me.imageListToolbarIcons.Images.SetKeyName(2, "openfolderHS.png")
        '
        'progressBar
        '
        Me.progressBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.progressBar.Location = New System.Drawing.Point(0, 0)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(856, 16)
        Me.progressBar.TabIndex = 4
        '
        'panelView
        '
        Me.panelView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelView.Controls.Add(Me.groupBoxDestinationImage)
        Me.panelView.Controls.Add(Me.groupBoxSourceImage)
        Me.panelView.Location = New System.Drawing.Point(0, 52)
        Me.panelView.Name = "panelView"
        Me.panelView.Size = New System.Drawing.Size(856, 369)
        Me.panelView.TabIndex = 6
        '
        'groupBoxDestinationImage
        '
        Me.groupBoxDestinationImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.groupBoxDestinationImage.Controls.Add(Me.bitmapViewerDestination)
        Me.groupBoxDestinationImage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupBoxDestinationImage.Location = New System.Drawing.Point(432, 0)
        Me.groupBoxDestinationImage.Name = "groupBoxDestinationImage"
        Me.groupBoxDestinationImage.Size = New System.Drawing.Size(416, 361)
        Me.groupBoxDestinationImage.TabIndex = 1
        Me.groupBoxDestinationImage.TabStop = False
        Me.groupBoxDestinationImage.Text = "Destination Image"
        '
        'bitmapViewerDestination
        '
        Me.bitmapViewerDestination.BackColor = System.Drawing.Color.White
        Me.bitmapViewerDestination.ColorManagementEnabled = True
        Me.bitmapViewerDestination.Cursor = System.Windows.Forms.Cursors.Default
        Me.bitmapViewerDestination.DefaultCursor = System.Windows.Forms.Cursors.Default
        Me.bitmapViewerDestination.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bitmapViewerDestination.Location = New System.Drawing.Point(3, 16)
        Me.bitmapViewerDestination.Name = "bitmapViewerDestination"
        Me.bitmapViewerDestination.ScrollingPosition = New System.Drawing.Point(0, 0)
        Me.bitmapViewerDestination.Size = New System.Drawing.Size(410, 342)
        Me.bitmapViewerDestination.TabIndex = 1
        Me.bitmapViewerDestination.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.ThumbnailView
        '
        'panelInfo
        '
        Me.panelInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelInfo.Controls.Add(Me.groupBoxDestinationProfile)
        Me.panelInfo.Controls.Add(Me.groupBoxSourceProfile)
        Me.panelInfo.Location = New System.Drawing.Point(0, 420)
        Me.panelInfo.Name = "panelInfo"
        Me.panelInfo.Size = New System.Drawing.Size(856, 112)
        Me.panelInfo.TabIndex = 7
        '
        'groupBoxSourceProfile
        '
        Me.groupBoxSourceProfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.groupBoxSourceProfile.Controls.Add(Me.labelSourceProfileDescription)
        Me.groupBoxSourceProfile.Controls.Add(Me.labelSourceProfileCopiright)
        Me.groupBoxSourceProfile.Controls.Add(Me.labelSourceProfileName)
        Me.groupBoxSourceProfile.Controls.Add(Me.textBoxSourceProfileDescription)
        Me.groupBoxSourceProfile.Controls.Add(Me.textBoxSourceProfileCopyright)
        Me.groupBoxSourceProfile.Controls.Add(Me.textBoxSourceProfileName)
        Me.groupBoxSourceProfile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.groupBoxSourceProfile.Location = New System.Drawing.Point(8, 0)
        Me.groupBoxSourceProfile.Name = "groupBoxSourceProfile"
        Me.groupBoxSourceProfile.Size = New System.Drawing.Size(416, 112)
        Me.groupBoxSourceProfile.TabIndex = 2
        Me.groupBoxSourceProfile.TabStop = False
        Me.groupBoxSourceProfile.Text = "Source Profile"
        '
        'labelSourceProfileDescription
        '
        Me.labelSourceProfileDescription.AutoSize = True
        Me.labelSourceProfileDescription.Location = New System.Drawing.Point(20, 79)
        Me.labelSourceProfileDescription.Name = "labelSourceProfileDescription"
        Me.labelSourceProfileDescription.Size = New System.Drawing.Size(60, 13)
        Me.labelSourceProfileDescription.TabIndex = 5
        Me.labelSourceProfileDescription.Text = "Description"
        '
        'labelSourceProfileCopiright
        '
        Me.labelSourceProfileCopiright.AutoSize = True
        Me.labelSourceProfileCopiright.Location = New System.Drawing.Point(24, 48)
        Me.labelSourceProfileCopiright.Name = "labelSourceProfileCopiright"
        Me.labelSourceProfileCopiright.Size = New System.Drawing.Size(51, 13)
        Me.labelSourceProfileCopiright.TabIndex = 4
        Me.labelSourceProfileCopiright.Text = "Copyright"
        '
        'labelSourceProfileName
        '
        Me.labelSourceProfileName.AutoSize = True
        Me.labelSourceProfileName.Location = New System.Drawing.Point(43, 17)
        Me.labelSourceProfileName.Name = "labelSourceProfileName"
        Me.labelSourceProfileName.Size = New System.Drawing.Size(35, 13)
        Me.labelSourceProfileName.TabIndex = 3
        Me.labelSourceProfileName.Text = "Name"
        '
        'textBoxSourceProfileDescription
        '
        Me.textBoxSourceProfileDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxSourceProfileDescription.Location = New System.Drawing.Point(88, 77)
        Me.textBoxSourceProfileDescription.Name = "textBoxSourceProfileDescription"
        Me.textBoxSourceProfileDescription.ReadOnly = True
        Me.textBoxSourceProfileDescription.Size = New System.Drawing.Size(308, 20)
        Me.textBoxSourceProfileDescription.TabIndex = 2
        '
        'textBoxSourceProfileCopyright
        '
        Me.textBoxSourceProfileCopyright.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxSourceProfileCopyright.Location = New System.Drawing.Point(88, 46)
        Me.textBoxSourceProfileCopyright.Name = "textBoxSourceProfileCopyright"
        Me.textBoxSourceProfileCopyright.ReadOnly = True
        Me.textBoxSourceProfileCopyright.Size = New System.Drawing.Size(308, 20)
        Me.textBoxSourceProfileCopyright.TabIndex = 1
        '
        'textBoxSourceProfileName
        '
        Me.textBoxSourceProfileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBoxSourceProfileName.Location = New System.Drawing.Point(88, 15)
        Me.textBoxSourceProfileName.Name = "textBoxSourceProfileName"
        Me.textBoxSourceProfileName.ReadOnly = True
        Me.textBoxSourceProfileName.Size = New System.Drawing.Size(308, 20)
        Me.textBoxSourceProfileName.TabIndex = 0
        '
        'panelSctollBar
        '
        Me.panelSctollBar.Controls.Add(Me.progressBar)
        Me.panelSctollBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelSctollBar.Location = New System.Drawing.Point(0, 541)
        Me.panelSctollBar.Name = "panelSctollBar"
        Me.panelSctollBar.Size = New System.Drawing.Size(856, 16)
        Me.panelSctollBar.TabIndex = 8
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(856, 24)
        Me.MenuStrip1.TabIndex = 9
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ToolStripSeparator2, Me.ProfilesToolStripMenuItem, Me.ToolStripSeparator3, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.OpenToolStripMenuItem.Text = "&Open..."
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.Enabled = False
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.SaveToolStripMenuItem.Text = "&Save..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(173, 6)
        '
        'ProfilesToolStripMenuItem
        '
        Me.ProfilesToolStripMenuItem.Image = CType(resources.GetObject("ProfilesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProfilesToolStripMenuItem.Name = "ProfilesToolStripMenuItem"
        Me.ProfilesToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ProfilesToolStripMenuItem.Text = "&Profiles..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(173, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.openToolStripButton, Me.saveToolStripButton, Me.ToolStripSeparator1, Me.profilesToolStripButton, Me.ToolStripSeparator4, Me.ToolStripLabel1, Me.intentToolStripComboBox, Me.ToolStripSeparator5, Me.ToolStripLabel2, Me.colorSpaceToolStripComboBox})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(856, 25)
        Me.ToolStrip1.TabIndex = 10
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'openToolStripButton
        '
        Me.openToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.openToolStripButton.Image = CType(resources.GetObject("openToolStripButton.Image"), System.Drawing.Image)
        Me.openToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.openToolStripButton.Name = "openToolStripButton"
        Me.openToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.openToolStripButton.Text = "Open"
        '
        'saveToolStripButton
        '
        Me.saveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.saveToolStripButton.Image = CType(resources.GetObject("saveToolStripButton.Image"), System.Drawing.Image)
        Me.saveToolStripButton.Enabled = False
        Me.saveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.saveToolStripButton.Name = "saveToolStripButton"
        Me.saveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.saveToolStripButton.Text = "Save"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'profilesToolStripButton
        '
        Me.profilesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.profilesToolStripButton.Image = CType(resources.GetObject("profilesToolStripButton.Image"), System.Drawing.Image)
        Me.profilesToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.profilesToolStripButton.Name = "profilesToolStripButton"
        Me.profilesToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.profilesToolStripButton.Text = "Color Profiles"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(46, 22)
        Me.ToolStripLabel1.Text = "Intent:"
        '
        'intentToolStripComboBox
        '
        Me.intentToolStripComboBox.Name = "intentToolStripComboBox"
        Me.intentToolStripComboBox.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(82, 22)
        Me.ToolStripLabel2.Text = "Color Space:"
        '
        'colorSpaceToolStripComboBox
        '
        Me.colorSpaceToolStripComboBox.Name = "colorSpaceToolStripComboBox"
        Me.colorSpaceToolStripComboBox.Size = New System.Drawing.Size(121, 25)
        '
        'FormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(856, 557)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.panelSctollBar)
        Me.Controls.Add(Me.panelInfo)
        Me.Controls.Add(Me.panelView)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FormMain"
        Me.Text = "Color Management Demo"
        Me.groupBoxSourceImage.ResumeLayout(False)
        Me.groupBoxDestinationProfile.ResumeLayout(False)
        Me.groupBoxDestinationProfile.PerformLayout()
        Me.panelView.ResumeLayout(False)
        Me.groupBoxDestinationImage.ResumeLayout(False)
        Me.panelInfo.ResumeLayout(False)
        Me.groupBoxSourceProfile.ResumeLayout(False)
        Me.groupBoxSourceProfile.PerformLayout()
        Me.panelSctollBar.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
