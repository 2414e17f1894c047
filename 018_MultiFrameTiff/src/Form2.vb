' Shows one image in a modal viewer with a zoom selector. The constructor checks the library
' license first and ends the process if it has expired. It then builds the controls and picks a
' default zoom entry. ShowModal loads the file before opening the dialog, and the combo box
' handler turns each list index into a zoom setting.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports Dalrivex.GraphicsMill.WinControls
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.Codecs

Partial Public Class Form2

  Public Sub New()
    MyBase.New()

    ' On expiry a warning is shown and the process exits with code 1 before any controls are
    ' created.
    If Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation. _
      LicenseKeyIsExpired Then
      MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at " & _
        "http://www.dalrivex.com", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Environment.Exit(1)
    End If
    ' This call is required by the Win Form Designer.
    InitializeComponent()

    ' Index 3 maps to a fixed zoom of 1 in the handler below, and it must come after
    ' InitializeComponent, which creates the combo box.
    _comboBoxZoom.SelectedIndex = 3

  End Sub 'New

  ''' <summary>
  ''' If loading fails the dialog never opens, and any exception from loading or showing becomes an
  ''' error message box rather than propagating.
  ''' </summary>
  Public Sub ShowModal(ByVal imageFilename As String)
    Try
      Me._bitmapViewer.Bitmap.Load(imageFilename)
      Me.ShowDialog()
    Catch e As System.Exception
      System.Windows.Forms.MessageBox.Show(e.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub _comboBoxZoom_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles _comboBoxZoom.SelectedValueChanged
 
    ' Indices 0 to 6 set ZoomMode.None with factors 4, 2, 1.5, 1, 0.75, 0.5 and 0.25. Indices 7 to
    ' 9 switch to a fit mode and leave Zoom as it was. Any other index, such as -1, changes
    ' nothing.
    Select Case _comboBoxZoom.SelectedIndex
      Case 0
        Me._bitmapViewer.ZoomMode = ZoomMode.None
        Me._bitmapViewer.Zoom = 4
      Case 1
        Me._bitmapViewer.ZoomMode = ZoomMode.None
        Me._bitmapViewer.Zoom = 2
      Case 2
        Me._bitmapViewer.ZoomMode = ZoomMode.None
        Me._bitmapViewer.Zoom = 1.5F
      Case 3
        Me._bitmapViewer.ZoomMode = ZoomMode.None
        Me._bitmapViewer.Zoom = 1
      Case 4
        Me._bitmapViewer.ZoomMode = ZoomMode.None
        Me._bitmapViewer.Zoom = 0.75F
      Case 5
        Me._bitmapViewer.ZoomMode = ZoomMode.None
        Me._bitmapViewer.Zoom = 0.5F
      Case 6
        Me._bitmapViewer.ZoomMode = ZoomMode.None
        Me._bitmapViewer.Zoom = 0.25F
      Case 7
        Me._bitmapViewer.ZoomMode = ZoomMode.FitToWidth
      Case 8
        Me._bitmapViewer.ZoomMode = ZoomMode.FitToHeight
      Case 9
        Me._bitmapViewer.ZoomMode = ZoomMode.BestFit
    End Select
  End Sub
End Class 'Form2
