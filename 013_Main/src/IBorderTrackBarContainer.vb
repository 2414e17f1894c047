''' <summary>
''' A page with a border width slider, which the host limits to what the image can take.
''' </summary>
Public Interface IBorderTrackBarContainer
    Sub InitializeTransformBorderTrackBar(ByVal maxBorderLen As Integer)
End Interface
