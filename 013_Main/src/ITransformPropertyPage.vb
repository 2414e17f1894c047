''' <summary>
''' A page of settings for one transform. The host hands it the image, shows it under its Title
''' and, on OK, applies the Transform that the page builds from its controls.
''' </summary>
Public Interface ITransformPropertyPage
    Property Bitmap() As Dalrivex.GraphicsMill.Bitmap
    ReadOnly Property Transform() As Dalrivex.GraphicsMill.Transforms.BitmapTransform
    ReadOnly Property Title() As String
End Interface
