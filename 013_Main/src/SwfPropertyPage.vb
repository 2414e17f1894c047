' Shows SWF encoder settings in a user control: the host assigns an options object, the page
' copies its compression and quality into the controls, and later control events write user
' changes straight back into that same object.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs

Partial Public Class SwfPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements IEncoderPropertyPage
    Property Bitmap() As Bitmap Implements IEncoderPropertyPage.Bitmap
        Get
            Return _bitmap
        End Get
        Set(ByVal Value As Bitmap)
            _bitmap = Value
        End Set
    End Property
    Private WithEvents _bitmap As Bitmap

    Property EncoderOptions() As IEncoderOptions Implements IEncoderPropertyPage.EncoderOptions
        Get
            Return _encoderOptions
        End Get
        Set(ByVal Value As IEncoderOptions)
            ' The field is stored before the controls are set, so the handlers this setter fires
            ' write into the new options instead of skipping on Nothing.
            _encoderOptions = Value
            If _encoderOptions.Compression = CompressionType.Jpeg Then
                RadioButtonJpeg.Checked = True
            Else
                RadioButtonZip.Checked = True
            End If
            ' A Quality outside the track bar's Minimum to Maximum range makes this assignment
            ' throw ArgumentException.
            TrackBarTextQuality.Value = _encoderOptions.Quality
        End Set
    End Property
    Private _encoderOptions As SwfEncoderOptions

    ReadOnly Property Title() As String Implements IEncoderPropertyPage.Title
        Get
            Return "SWF File Format"
        End Get
    End Property

    Private Sub CompressionTypeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonZip.CheckedChanged, RadioButtonJpeg.CheckedChanged
        ' Both buttons route here, so a switch fires twice; each pass reads the JPEG button and
        ' reaches the same result.
        If Not _encoderOptions Is Nothing Then
            If RadioButtonJpeg.Checked Then
                _encoderOptions.Compression = CompressionType.Jpeg
            Else
                _encoderOptions.Compression = CompressionType.Zip
            End If
            TrackBarTextQuality.Enabled = RadioButtonJpeg.Checked
        End If
    End Sub

    Private Sub TrackBarTextQuality_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarTextQuality.ValueChanged
        If Not _encoderOptions Is Nothing Then
            _encoderOptions.Quality = TrackBarTextQuality.Value
        End If
    End Sub

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region
End Class
