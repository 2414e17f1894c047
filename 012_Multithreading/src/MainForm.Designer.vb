Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents _bitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents _progressBar As System.Windows.Forms.ProgressBar
	Friend WithEvents ButtonLoad As System.Windows.Forms.Button
	Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
	Friend WithEvents LabelRadius As System.Windows.Forms.Label
	Friend WithEvents TrackBarValue As System.Windows.Forms.TrackBar

	<DebuggerStepThrough()> Private Sub InitializeComponent()
		Me._bitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.TrackBarValue = New System.Windows.Forms.TrackBar
		Me.ButtonLoad = New System.Windows.Forms.Button
		Me.LabelRadius = New System.Windows.Forms.Label
		Me.Panel2 = New System.Windows.Forms.Panel
		Me._progressBar = New System.Windows.Forms.ProgressBar
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.Panel1.SuspendLayout()
		CType(Me.TrackBarValue, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel2.SuspendLayout()
		Me.SuspendLayout()
		'
		'_bitmapViewer
		'
		Me._bitmapViewer.BackColor = System.Drawing.Color.White
		Me._bitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
		Me._bitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
		Me._bitmapViewer.Dock = System.Windows.Forms.DockStyle.Fill
		Me._bitmapViewer.Location = New System.Drawing.Point(0, 56)
		Me._bitmapViewer.MinZoom = 0.01!
		Me._bitmapViewer.Name = "_bitmapViewer"
		Me._bitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
		Me._bitmapViewer.Size = New System.Drawing.Size(536, 254)
		Me._bitmapViewer.TabIndex = 0
		Me._bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.AspectRatioFit
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.TrackBarValue)
		Me.Panel1.Controls.Add(Me.ButtonLoad)
		Me.Panel1.Controls.Add(Me.LabelRadius)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(536, 56)
		Me.Panel1.TabIndex = 1
		'
		'TrackBarValue
		'
		Me.TrackBarValue.Enabled = False
		Me.TrackBarValue.Location = New System.Drawing.Point(208, 8)
		Me.TrackBarValue.Maximum = 100
		Me.TrackBarValue.Name = "TrackBarValue"
		Me.TrackBarValue.Size = New System.Drawing.Size(240, 42)
		Me.TrackBarValue.TabIndex = 1
		Me.TrackBarValue.TickFrequency = 10
		'
		'ButtonLoad
		'
		Me.ButtonLoad.Location = New System.Drawing.Point(8, 11)
		Me.ButtonLoad.Name = "ButtonLoad"
		Me.ButtonLoad.TabIndex = 0
		Me.ButtonLoad.Text = "Load"
		'
		'LabelRadius
		'
		Me.LabelRadius.AutoSize = True
		Me.LabelRadius.Enabled = False
		Me.LabelRadius.Location = New System.Drawing.Point(120, 16)
		Me.LabelRadius.Name = "LabelRadius"
		Me.LabelRadius.Size = New System.Drawing.Size(92, 16)
		Me.LabelRadius.TabIndex = 3
		Me.LabelRadius.Text = "Contrast Amount:"
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me._progressBar)
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel2.Location = New System.Drawing.Point(0, 310)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(536, 16)
		Me.Panel2.TabIndex = 2
		'
		'_progressBar
		'
		Me._progressBar.Dock = System.Windows.Forms.DockStyle.Fill
		Me._progressBar.Location = New System.Drawing.Point(0, 0)
		Me._progressBar.Name = "_progressBar"
		Me._progressBar.Size = New System.Drawing.Size(536, 16)
		Me._progressBar.TabIndex = 0
		'
		'MainForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(536, 326)
		Me.Controls.Add(Me._bitmapViewer)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Panel1)
		Me.Name = "MainForm"
		Me.Text = "Multithreading"
		Me.Panel1.ResumeLayout(False)
		CType(Me.TrackBarValue, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel2.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub

#End Region

End Class
