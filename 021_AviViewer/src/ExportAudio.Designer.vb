Partial Class ExportAudio
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dstFilenameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents startTextBox As System.Windows.Forms.TextBox
    Friend WithEvents durationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents labelOz As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents trackComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents trackDurationLabel As System.Windows.Forms.Label


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.dstFilenameTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.startTextBox = New System.Windows.Forms.TextBox
        Me.durationTextBox = New System.Windows.Forms.TextBox
        Me.labelOz = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.trackComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.trackDurationLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(16, 120)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(136, 32)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Export"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "wav"
        Me.SaveFileDialog1.Filter = "WAV|*.wav"
        '
        'dstFilenameTextBox
        '
        Me.dstFilenameTextBox.Location = New System.Drawing.Point(112, 37)
        Me.dstFilenameTextBox.Name = "dstFilenameTextBox"
        Me.dstFilenameTextBox.Size = New System.Drawing.Size(256, 20)
        Me.dstFilenameTextBox.TabIndex = 1
        Me.dstFilenameTextBox.Text = "c:\audioTrack.wav"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "File Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button2.Location = New System.Drawing.Point(375, 38)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(24, 20)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "..."
        '
        'startTextBox
        '
        Me.startTextBox.Location = New System.Drawing.Point(112, 61)
        Me.startTextBox.Name = "startTextBox"
        Me.startTextBox.TabIndex = 4
        Me.startTextBox.Text = "0"
        '
        'durationTextBox
        '
        Me.durationTextBox.Location = New System.Drawing.Point(112, 85)
        Me.durationTextBox.Name = "durationTextBox"
        Me.durationTextBox.TabIndex = 5
        Me.durationTextBox.Text = "0"
        '
        'labelOz
        '
        Me.labelOz.Location = New System.Drawing.Point(15, 64)
        Me.labelOz.Name = "labelOz"
        Me.labelOz.Size = New System.Drawing.Size(105, 16)
        Me.labelOz.TabIndex = 6
        Me.labelOz.Text = "Start Position (ms):"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(15, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Duration (ms):"
        '
        'trackComboBox
        '
        Me.trackComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.trackComboBox.Location = New System.Drawing.Point(112, 13)
        Me.trackComboBox.Name = "trackComboBox"
        Me.trackComboBox.Size = New System.Drawing.Size(288, 21)
        Me.trackComboBox.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Audio Track:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'trackDurationLabel
        '
        Me.trackDurationLabel.Location = New System.Drawing.Point(224, 88)
        Me.trackDurationLabel.Name = "trackDurationLabel"
        Me.trackDurationLabel.Size = New System.Drawing.Size(168, 16)
        Me.trackDurationLabel.TabIndex = 10
        Me.trackDurationLabel.Text = "Label4"
        '
        'ExportAudio
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(418, 167)
        Me.Controls.Add(Me.trackDurationLabel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.trackComboBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.durationTextBox)
        Me.Controls.Add(Me.startTextBox)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dstFilenameTextBox)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.labelOz)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportAudio"
        Me.Text = "Export Audio"
        Me.ResumeLayout(False)

    End Sub

End Class
