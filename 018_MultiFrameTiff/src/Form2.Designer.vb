Option Strict On
Option Explicit On 

Partial Public Class Form2
  Inherits System.Windows.Forms.Form

  Private components As System.ComponentModel.IContainer

  'Dispose overrided to release resources held by the container
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub 'Dispose

  Friend WithEvents label1 As System.Windows.Forms.Label
  Friend WithEvents _panNavigator As Dalrivex.GraphicsMill.WinControls.PanNavigator
  Friend WithEvents _comboBoxZoom As System.Windows.Forms.ComboBox
  Friend WithEvents _bitmapViewer As Dalrivex.GraphicsMill.WinControls.BitmapViewer

  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.label1 = New System.Windows.Forms.Label
    Me._panNavigator = New Dalrivex.GraphicsMill.WinControls.PanNavigator
    Me._comboBoxZoom = New System.Windows.Forms.ComboBox
    Me._bitmapViewer = New Dalrivex.GraphicsMill.WinControls.BitmapViewer
    Me.SuspendLayout()
    '
    'label1
    '
    Me.label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.label1.AutoSize = True
    Me.label1.Location = New System.Drawing.Point(416, 10)
    Me.label1.Name = "label1"
    Me.label1.Size = New System.Drawing.Size(33, 16)
    Me.label1.TabIndex = 5
    Me.label1.Text = "Zoom"
    '
    '_comboBoxZoom
    '
    Me._comboBoxZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me._comboBoxZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me._comboBoxZoom.Items.AddRange(New Object() {"400%", "200%", "150%", "100%", "75%", "50%", "25%", "Fit To Width", "Fit To Height", "Best Fit"})
    Me._comboBoxZoom.Location = New System.Drawing.Point(456, 8)
    Me._comboBoxZoom.Name = "_comboBoxZoom"
    Me._comboBoxZoom.Size = New System.Drawing.Size(121, 21)
    Me._comboBoxZoom.TabIndex = 4
    '
    '_bitmapViewer
    '
    Me._bitmapViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me._bitmapViewer.BackColor = System.Drawing.Color.White
    Me._bitmapViewer.Location = New System.Drawing.Point(8, 40)
    Me._bitmapViewer.Name = "_bitmapViewer"
    Me._bitmapViewer.Navigator = Me._panNavigator
    Me._bitmapViewer.ScrollingPosition = New System.Drawing.Point(0, 0)
    Me._bitmapViewer.Size = New System.Drawing.Size(568, 384)
    Me._bitmapViewer.TabIndex = 3
    Me._bitmapViewer.Text = "bitmapViewer1"
    Me._bitmapViewer.ZoomQuality = Dalrivex.GraphicsMill.WinControls.ZoomQuality.HighQuality
    '
    'Form2
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(584, 437)
    Me.Controls.Add(Me._comboBoxZoom)
    Me.Controls.Add(Me._bitmapViewer)
    Me.Controls.Add(Me.label1)
    Me.Name = "Form2"
    Me.Text = "Form2"
    Me.ResumeLayout(False)

  End Sub

End Class 'Form2
