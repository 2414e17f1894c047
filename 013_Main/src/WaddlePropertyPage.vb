' Supplies the settings page for the Waddle transform: it keeps whatever bitmap it is handed and,
' whenever Transform is read, builds a Waddle from the track bar's value and the direction
' selector's current direction.
Imports Dalrivex.GraphicsMill


Partial Public Class WaddlePropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ITransformPropertyPage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private WithEvents _bitmap As Dalrivex.GraphicsMill.Bitmap


    Public Property Bitmap() As Dalrivex.GraphicsMill.Bitmap Implements ITransformPropertyPage.Bitmap
        Get
            Return _bitmap
        End Get
        Set(ByVal Value As Dalrivex.GraphicsMill.Bitmap)
            _bitmap = Value
        End Set
    End Property

    Public ReadOnly Property Transform() As Dalrivex.GraphicsMill.Transforms.BitmapTransform Implements ITransformPropertyPage.Transform
        Get
            ' Each read builds a new transform from the controls' values at that moment, with the
            ' track bar's integer value converted to Single.
            Return New Dalrivex.GraphicsMill.Transforms.Waddle(CSng(TrackBarTextRadius.Value), DirectionSelector1.Direction)
        End Get
    End Property

    Public ReadOnly Property Title() As String Implements ITransformPropertyPage.Title
        Get
            Return "Waddle"
        End Get
    End Property

End Class
