''' <summary>
''' A page of settings for one file format. The host hands it the image and the format's
''' options, which the page changes as the user sets its controls, then saves with them.
''' </summary>
Public Interface IEncoderPropertyPage
    Property Bitmap() As Dalrivex.GraphicsMill.Bitmap
    Property EncoderOptions() As Dalrivex.GraphicsMill.Codecs.IEncoderOptions
    ReadOnly Property Title() As String
End Interface
