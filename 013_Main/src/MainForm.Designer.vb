<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents BitmapViewer1 As Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemEffects As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemGlow As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWaddle As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemButtonize As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWaterDrop As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSwirl As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPageCurl As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BitmapViewer1 = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItemFile = New System.Windows.Forms.MenuItem
        Me.MenuItemOpen = New System.Windows.Forms.MenuItem
        Me.MenuItemSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItemSeparator = New System.Windows.Forms.MenuItem
        Me.MenuItemExit = New System.Windows.Forms.MenuItem
        Me.MenuItemEffects = New System.Windows.Forms.MenuItem
        Me.MenuItemGlow = New System.Windows.Forms.MenuItem
        Me.MenuItemWaddle = New System.Windows.Forms.MenuItem
        Me.MenuItemButtonize = New System.Windows.Forms.MenuItem
        Me.MenuItemWaterDrop = New System.Windows.Forms.MenuItem
        Me.MenuItemSwirl = New System.Windows.Forms.MenuItem
        Me.MenuItemWave = New System.Windows.Forms.MenuItem
        Me.MenuItemPageCurl = New System.Windows.Forms.MenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'BitmapViewer1
        '
        Me.BitmapViewer1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.BitmapViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BitmapViewer1.Location = New System.Drawing.Point(0, 0)
        Me.BitmapViewer1.Name = "BitmapViewer1"
        Me.BitmapViewer1.Size = New System.Drawing.Size(640, 480)
        Me.BitmapViewer1.TabIndex = 0
        Me.BitmapViewer1.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.BestFit
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile, Me.MenuItemEffects})
        '
        'MenuItemFile
        '
        Me.MenuItemFile.Index = 0
        Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemOpen, Me.MenuItemSaveAs, Me.MenuItemSeparator, Me.MenuItemExit})
        Me.MenuItemFile.Text = "&File"
        '
        'MenuItemOpen
        '
        Me.MenuItemOpen.Index = 0
        Me.MenuItemOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.MenuItemOpen.Text = "&Open..."
        '
        'MenuItemSaveAs
        '
        Me.MenuItemSaveAs.Enabled = False
        Me.MenuItemSaveAs.Index = 1
        Me.MenuItemSaveAs.Text = "Save &As..."
        '
        'MenuItemSeparator
        '
        Me.MenuItemSeparator.Index = 2
        Me.MenuItemSeparator.Text = "-"
        '
        'MenuItemExit
        '
        Me.MenuItemExit.Index = 3
        Me.MenuItemExit.Text = "E&xit"
        '
        'MenuItemEffects
        '
        Me.MenuItemEffects.Enabled = False
        Me.MenuItemEffects.Index = 1
        Me.MenuItemEffects.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemGlow, Me.MenuItemWaddle, Me.MenuItemButtonize, Me.MenuItemWaterDrop, Me.MenuItemSwirl, Me.MenuItemWave, Me.MenuItemPageCurl})
        Me.MenuItemEffects.Text = "&Effects"
        '
        'MenuItemGlow
        '
        Me.MenuItemGlow.Index = 0
        Me.MenuItemGlow.Text = "Glow..."
        '
        'MenuItemWaddle
        '
        Me.MenuItemWaddle.Index = 1
        Me.MenuItemWaddle.Text = "Waddle..."
        '
        'MenuItemButtonize
        '
        Me.MenuItemButtonize.Index = 2
        Me.MenuItemButtonize.Text = "Buttonize..."
        '
        'MenuItemWaterDrop
        '
        Me.MenuItemWaterDrop.Index = 3
        Me.MenuItemWaterDrop.Text = "Water Drop..."
        '
        'MenuItemSwirl
        '
        Me.MenuItemSwirl.Index = 4
        Me.MenuItemSwirl.Text = "Swirl..."
        '
        'MenuItemWave
        '
        Me.MenuItemWave.Index = 5
        Me.MenuItemWave.Text = "Wave..."
        '
        'MenuItemPageCurl
        '
        Me.MenuItemPageCurl.Index = 6
        Me.MenuItemPageCurl.Text = "Page Curl..."
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "swf"
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.BitmapViewer1)
        Me.Menu = Me.MainMenu1
        Me.Name = "MainForm"
        Me.Text = "Effects"
        Me.ResumeLayout(False)

    End Sub

End Class
