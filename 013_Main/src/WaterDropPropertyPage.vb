' Builds a water-drop transform from the settings on this page. Setting Bitmap fills the center
' boxes with the image midpoint. Transform then reads the radio buttons, center boxes and track
' bars, and takes the bitmap size for the amplitude, so Bitmap must be set before Transform is
' read.
Imports Dalrivex.GraphicsMill.Transforms

Partial Public Class WaterDropPropertyPage
    Implements ITransformPropertyPage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private WithEvents _bitmap As Dalrivex.GraphicsMill.Bitmap
    Public Property Bitmap() As Dalrivex.GraphicsMill.Bitmap Implements ITransformPropertyPage.Bitmap
        Get
            Return _bitmap
        End Get
        Set(ByVal Value As Dalrivex.GraphicsMill.Bitmap)
            _bitmap = Value
            Dim nfi As New System.Globalization.NumberFormatInfo()
            ' Integer division rounds down, so a width of 641 gives 320. Formatting with a new
            ' NumberFormatInfo keeps the text in the same format that Transform parses.
            TextBoxCenterX.Text = Convert.ToString(_bitmap.Width \ 2, nfi)
            TextBoxCenterY.Text = Convert.ToString(_bitmap.Height \ 2, nfi)
        End Set
    End Property

    Public ReadOnly Property Transform() As Dalrivex.GraphicsMill.Transforms.BitmapTransform Implements ITransformPropertyPage.Transform
        Get
            Dim Interpolation As InterpolationMode
            If RadioButtonLow.Checked Then
                Interpolation = InterpolationMode.Low
            ElseIf RadioButtonHigh.Checked Then
                Interpolation = InterpolationMode.High
            Else
                ' If neither Low nor High is checked, Medium is used.
                Interpolation = InterpolationMode.Medium
            End If

            Dim Amplitude As Integer
            Dim CenterX As Integer = 0
            Dim CenterY As Integer = 0

            ' On bad or overflowing text, each coordinate that failed stays 0, and one that parsed
            ' before the failure keeps its value.
            Try
                Dim nfi As New System.Globalization.NumberFormatInfo()
                CenterX = Integer.Parse(TextBoxCenterX.Text, nfi)
                CenterY = Integer.Parse(TextBoxCenterY.Text, nfi)
            Catch ex As FormatException
            Catch ex As OverflowException
            End Try

            ' An 800x600 bitmap gives 400.
            Amplitude = Math.Max(Bitmap.Width, Bitmap.Height) \ 2

            Return New WaterDrop( _
           CenterX, _
           CenterY, _
           CType(Amplitude, Single), _
           CType(TrackBarTextAmplitude.Value, Single), _
           CType(TrackBarTextWaveLength.Value, Single), _
           Dalrivex.GraphicsMill.RgbColor.White, _
           Interpolation)

        End Get
    End Property

    Public ReadOnly Property Title() As String Implements ITransformPropertyPage.Title
        Get
            Return "Water Drop"
        End Get
    End Property
End Class
