Partial Public Class WizardForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Required designer variable.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	Friend WithEvents _slotPanel As System.Windows.Forms.Panel
	Friend WithEvents _bitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer
	Friend WithEvents _backButton As System.Windows.Forms.Button
	Friend WithEvents _nextButton As System.Windows.Forms.Button
	Friend WithEvents _progressBar As System.Windows.Forms.ProgressBar

	''' <summary>
	''' Clean up any resources being used.
	''' </summary>
	Protected Overrides Sub Dispose(disposing As Boolean)
		If disposing Then
			If (Not (Me.components) Is Nothing) Then
				Me.components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

#Region "Windows Form Designer generated code"
	''' <summary>
	''' Required method for Designer support - do not modify
	''' the contents of this method with the code editor.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me._slotPanel = New System.Windows.Forms.Panel()
		Me._bitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer()
		Me._backButton = New System.Windows.Forms.Button()
		Me._nextButton = New System.Windows.Forms.Button()
		Me._progressBar = New System.Windows.Forms.ProgressBar()
		Me.SuspendLayout()
		' 
		' _slotPanel
		' 
		Me._slotPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me._slotPanel.Location = New System.Drawing.Point(518, 8)
		Me._slotPanel.Name = "_slotPanel"
		Me._slotPanel.Size = New System.Drawing.Size(170, 408)
		Me._slotPanel.TabIndex = 3
		' 
		' _bitmapViewer
		' 
		Me._bitmapViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
						Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me._bitmapViewer.BackColor = System.Drawing.SystemColors.Window
		Me._bitmapViewer.Cursor = System.Windows.Forms.Cursors.Default
		Me._bitmapViewer.DefaultCursor = System.Windows.Forms.Cursors.Default
		Me._bitmapViewer.Location = New System.Drawing.Point(7, 8)
		Me._bitmapViewer.Name = "_bitmapViewer"
		Me._bitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
		Me._bitmapViewer.Size = New System.Drawing.Size(504, 437)
		Me._bitmapViewer.TabIndex = 0
		Me._bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.Autosize
		' 
		' _backButton
		' 
		Me._backButton.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me._backButton.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._backButton.Location = New System.Drawing.Point(518, 422)
		Me._backButton.Name = "_backButton"
		Me._backButton.Size = New System.Drawing.Size(78, 23)
		Me._backButton.TabIndex = 1
		Me._backButton.Text = "<  Back"
		' 
		' _nextButton
		' 
		Me._nextButton.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me._nextButton.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me._nextButton.Location = New System.Drawing.Point(610, 422)
		Me._nextButton.Name = "_nextButton"
		Me._nextButton.Size = New System.Drawing.Size(78, 23)
		Me._nextButton.TabIndex = 2
		Me._nextButton.Text = "Next  >"
		' 
		' _progressBar
		' 
		Me._progressBar.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right
		Me._progressBar.Location = New System.Drawing.Point(8, 452)
		Me._progressBar.Name = "_progressBar"
		Me._progressBar.Size = New System.Drawing.Size(680, 14)
		Me._progressBar.TabIndex = 4
		Me._progressBar.Visible = False
		' 
		' WizardForm
		' 
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(692, 469)
		Me.Controls.Add(Me._progressBar)
		Me.Controls.Add(Me._slotPanel)
		Me.Controls.Add(Me._nextButton)
		Me.Controls.Add(Me._backButton)
		Me.Controls.Add(Me._bitmapViewer)
		Me.MinimumSize = New System.Drawing.Size(700, 488)
		Me.Name = "WizardForm"
		Me.Text = "Red Eye Removal Wizard"
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
