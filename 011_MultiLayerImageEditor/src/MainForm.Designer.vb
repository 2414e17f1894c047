Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents _viewer As Dalrivex.GraphicsMill.WinControls.MultiLayerViewer
    Friend WithEvents _menuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents _fileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _newMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _renderMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _objectsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _lineMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _rectangleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _ellipseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _textMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _backgroundMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _backgroundColorMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _renameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _saveFileDialog As System.Windows.Forms.SaveFileDialog

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._viewer = New Dalrivex.GraphicsMill.WinControls.MultiLayerViewer
        Me._menuStrip = New System.Windows.Forms.MenuStrip
        Me._fileMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._newMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._renderMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._objectsMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._lineMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._rectangleMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._ellipseMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._textMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._backgroundMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._backgroundColorMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._renameMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me._saveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me._menuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        '_viewer
        '
        Me._viewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me._viewer.Name = "_viewer"
        Me._viewer.TabIndex = 0
        '
        '_menuStrip
        '
        Me._menuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._fileMenuItem, Me._objectsMenuItem})
        Me._menuStrip.Name = "_menuStrip"
        Me._menuStrip.TabIndex = 1
        '
        '_fileMenuItem
        '
        Me._fileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._newMenuItem, Me._renderMenuItem})
        Me._fileMenuItem.Name = "_fileMenuItem"
        Me._fileMenuItem.Text = "&File"
        '
        '_newMenuItem
        '
        Me._newMenuItem.Name = "_newMenuItem"
        Me._newMenuItem.Text = "&New..."
        '
        '_renderMenuItem
        '
        Me._renderMenuItem.Name = "_renderMenuItem"
        Me._renderMenuItem.Text = "&Render and Save..."
        '
        '_objectsMenuItem
        '
        Me._objectsMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me._lineMenuItem, Me._rectangleMenuItem, Me._ellipseMenuItem, Me._textMenuItem, Me._backgroundMenuItem, Me._backgroundColorMenuItem, Me._renameMenuItem})
        Me._objectsMenuItem.Name = "_objectsMenuItem"
        Me._objectsMenuItem.Text = "&Objects"
        '
        '_lineMenuItem
        '
        Me._lineMenuItem.Name = "_lineMenuItem"
        Me._lineMenuItem.Text = "&Line..."
        '
        '_rectangleMenuItem
        '
        Me._rectangleMenuItem.Name = "_rectangleMenuItem"
        Me._rectangleMenuItem.Text = "&Rectangle..."
        '
        '_ellipseMenuItem
        '
        Me._ellipseMenuItem.Name = "_ellipseMenuItem"
        Me._ellipseMenuItem.Text = "&Ellipse..."
        '
        '_textMenuItem
        '
        Me._textMenuItem.Name = "_textMenuItem"
        Me._textMenuItem.Text = "&Text..."
        '
        '_backgroundMenuItem
        '
        Me._backgroundMenuItem.Name = "_backgroundMenuItem"
        Me._backgroundMenuItem.Text = "&Background"
        '
        '_backgroundColorMenuItem
        '
        Me._backgroundColorMenuItem.Name = "_backgroundColorMenuItem"
        Me._backgroundColorMenuItem.Text = "Background &Color..."
        '
        '_renameMenuItem
        '
        Me._renameMenuItem.Name = "_renameMenuItem"
        Me._renameMenuItem.Text = "Re&name..."
        '
        '_saveFileDialog
        '
        Me._saveFileDialog.DefaultExt = "png"
        Me._saveFileDialog.Filter = "PNG files (*.png)|*.png"
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me._viewer)
        Me.Controls.Add(Me._menuStrip)
        Me.MainMenuStrip = Me._menuStrip
        Me.Name = "MainForm"
        Me.Text = "Multi-Layer Image Editor"
        Me._menuStrip.ResumeLayout(False)
        Me._menuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
