' Builds a Buttonize transform from the page's controls: the trackbar gives the border width, the
' radio buttons choose the fade, and the direction selector gives the light direction. A host sets
' Bitmap, may call InitializeTransformBorderTrackBar to fit the trackbar range, then reads
' Transform.
Imports Dalrivex.GraphicsMill.Transforms

Public Class ButtonizePropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ITransformPropertyPage, IBorderTrackBarContainer

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private WithEvents _bitmap As Dalrivex.GraphicsMill.Bitmap

    Public Property Bitmap() As Dalrivex.GraphicsMill.Bitmap Implements Main.ITransformPropertyPage.Bitmap
        Get
            Return _bitmap
        End Get
        Set(ByVal Value As Dalrivex.GraphicsMill.Bitmap)
            _bitmap = Value
        End Set
    End Property

    Public ReadOnly Property Transform() As Dalrivex.GraphicsMill.Transforms.BitmapTransform Implements ITransformPropertyPage.Transform
        Get
            Dim fade As Dalrivex.GraphicsMill.Transforms.FadeType
            ' Flat gives a Solid fade; any other choice gives Rounded.
            If RadioButtonFlat.Checked Then
                fade = Dalrivex.GraphicsMill.Transforms.FadeType.Solid
            Else
                fade = Dalrivex.GraphicsMill.Transforms.FadeType.Rounded
            End If
            Return New Dalrivex.GraphicsMill.Transforms.Buttonize(Me.TrackBarTextBorderWidth.Value, fade, Me.DirectionSelectorLight.Direction, True, True)
        End Get
    End Property

    Public ReadOnly Property Title() As String Implements ITransformPropertyPage.Title
        Get
            Return "Buttonize"
        End Get
    End Property

    Public Sub InitializeTransformBorderTrackBar(ByVal maxBorderLen As Integer) Implements IBorderTrackBarContainer.InitializeTransformBorderTrackBar
        ' Zero and negative lengths are rejected before the trackbar is touched.
        If (maxBorderLen < 1) Then
            Throw New ArgumentException("Border`s length must be positive!", "maxBorderLen")
        End If

        ' At 100 or more the trackbar keeps its current range and value.
        If maxBorderLen < 100 Then
            Me.TrackBarTextBorderWidth.Maximum = maxBorderLen
            ' Division is floating point and CInt rounds half to even, e.g. 10 gives 3.5, so 4; 1
            ' gives 1.25, so 1, which equals Maximum.
            Me.TrackBarTextBorderWidth.Value = CInt(maxBorderLen / 4 + 1)
            Me.TrackBarTextBorderWidth.TickFrequency = 4
        End If
    End Sub

End Class
