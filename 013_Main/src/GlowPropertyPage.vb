''' <summary>
''' Serves as a property page for a glow effect: reading Transform builds a fresh blue Glow from the
''' two track bars' current values, and Bitmap holds whatever bitmap the host assigns.
''' </summary>
Public Class GlowPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ITransformPropertyPage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private WithEvents _bitmap As Dalrivex.GraphicsMill.Bitmap
    Public Property Bitmap As Dalrivex.GraphicsMill.Bitmap Implements ITransformPropertyPage.Bitmap
        Get
            Return _bitmap
        End Get
        Set(ByVal Value As Dalrivex.GraphicsMill.Bitmap)
            _bitmap = Value
        End Set
    End Property

    Public ReadOnly Property Transform As Dalrivex.GraphicsMill.Transforms.BitmapTransform Implements ITransformPropertyPage.Transform
        Get
            ' Each read returns a new object, so later slider moves do not alter transforms
            ' already taken.
            Return New Dalrivex.GraphicsMill.Transforms.Glow(Dalrivex.GraphicsMill.RgbColor.Blue, CSng(Me.TrackBarTextIntensity.Value), CSng(Me.TrackBarTextSpread.Value), True)
        End Get
    End Property

    Public ReadOnly Property Title() As String Implements ITransformPropertyPage.Title
        Get
            Return "Glow"
        End Get
    End Property

End Class
