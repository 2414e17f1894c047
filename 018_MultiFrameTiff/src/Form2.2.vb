Partial Public Class Form2
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        If Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired Then
            MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.dalrivex.com", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Runs before InitializeComponent, so no controls are built.
            Environment.Exit(1)
        End If

        InitializeComponent()
        ' Index 3 is "100%" in the designer's item list. Setting it raises SelectedValueChanged,
        ' so the viewer starts at zoom 1.0. It must follow InitializeComponent, which creates the
        ' combo box.
        _comboBoxZoom.SelectedIndex = 3
    End Sub

    Public Sub ShowModal(ByVal imageFilename As String)
        ' If the load fails, the message is shown and the dialog never opens.
        Try
            _bitmapViewer.Bitmap.Load(imageFilename)
            ShowDialog()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub _comboBoxZoom_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _comboBoxZoom.SelectedValueChanged
        ' Indexes follow the order of the designer's Items list, so any change there must be
        ' mirrored here. Cases 7 to 9 set only the mode and leave Zoom to the viewer.
        Select Case (_comboBoxZoom.SelectedIndex)
            Case 0
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
                _bitmapViewer.Zoom = 4.0F
            Case 1
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
                _bitmapViewer.Zoom = 2.0F
            Case 2
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
                _bitmapViewer.Zoom = 1.5F
            Case 3
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
                _bitmapViewer.Zoom = 1.0F
            Case 4
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
                _bitmapViewer.Zoom = 0.75F
            Case 5
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
                _bitmapViewer.Zoom = 0.5F
            Case 6
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.None
                _bitmapViewer.Zoom = 0.25F
            Case 7
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.FitToWidth
            Case 8
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.FitToHeight
            Case 9
                _bitmapViewer.ZoomMode = Dalrivex.GraphicsMill.WinControls.ZoomMode.BestFit
        End Select
    End Sub
End Class
