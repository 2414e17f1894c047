' Wraps an AdvancedPsdReader so a viewer can show a PSD file's size, resolution and color data,
' per-layer properties, thumbnails and layer rasters. Open creates the reader and decodes frame 0
' into a cached bitmap, and Close releases both and resets the state. IsOpened accepts only two
' states: both of these set, or both unset. The public queries first call CheckShouldBeOpened.
' GetLayerInfo, IsCurrentLayerTextual and GetRaster reload the frame at the index last chosen with
' SwitchLayer on each call, while GetFileInfo reads only the cached frame 0 bitmap.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.Drawing
Imports System.Text

Public Class AdvancedPsdViewer

#Region " private fields "
    Private _psdFilename As String
    Private _psdReader As AdvancedPsdReader
    ''' <summary>
    ''' Bitmap decoded from frame 0 during Open. GetFileInfo reads it, and together with _psdReader
    ''' it decides IsOpened.
    ''' </summary>
    Private _zeroFrame As Dalrivex.GraphicsMill.Bitmap

    Private _thumbnailSize As Size
    ''' <summary>
    ''' The text and unknown placeholders are drawn once in the constructor. GetLayersThumbnails
    ''' puts these same instances into every matching slot, so several array entries can share one
    ''' bitmap.
    ''' </summary>
    Private _textLayerThumbnail As Dalrivex.GraphicsMill.Bitmap
    Private _unknownLayerThumbnail As Dalrivex.GraphicsMill.Bitmap

    ''' <summary>
    ''' Close never clears this field, so it is built on the first successful frame load and then
    ''' kept across later files.
    ''' </summary>
    Private _unknownLayerRaster As Dalrivex.GraphicsMill.Bitmap

    ''' <summary>
    ''' Reader frame index used by GetLayerInfo, IsCurrentLayerTextual and GetRaster.
    ''' </summary>
    Private _layerIndex As Integer
#End Region

#Region " Initialization of internal variables "
    ''' <summary>
    ''' The thumbnail size is fixed for the object's lifetime, because both placeholders are drawn
    ''' at this size here and GetLayersThumbnails uses it as the target box.
    ''' </summary>
    Public Sub New(ByVal thumbnailSize As Size)
        _thumbnailSize = thumbnailSize
        _textLayerThumbnail = CreateTextImage("T", _thumbnailSize, True)
        _unknownLayerThumbnail = CreateTextImage("?", _thumbnailSize, True)

        _layerIndex = 0
    End Sub
#End Region

#Region " Loads the base Bitmap object from a file "
    Public Function Open(ByVal filename As String) As Boolean

        ' Closing first releases the previous file's reader and bitmap and resets the layer index,
        ' so a newly opened file always starts at layer 0.
        Close()

        Try
            _psdFilename = filename
            _psdReader = New AdvancedPsdReader(filename)

            Dim frame As IFrame = _psdReader.LoadFrame(0)

            _zeroFrame = New Bitmap
            frame.GetBitmap(_zeroFrame)

            ' The shared raster is only built when missing, because Close leaves it in place.
            If IsNothing(_unknownLayerRaster) Then
                _unknownLayerRaster = _
                    CreateTextImage("Unknown", New Size(500, 350), False)
            End If
        Catch reason As System.Exception
            ' If the reader was created but loading frame 0 failed, Close disposes it. This brings
            ' the object back to the fully closed state, so IsOpened returns False instead of
            ' throwing for a mixed state.
            Close()
            Return False
        End Try

        Return True
    End Function
#End Region

#Region " Closes the opened objects "
    ''' <summary>
    ''' Each resource is checked before it is released, so Close can run when nothing is open. The
    ''' placeholders and the shared unknown raster are left untouched.
    ''' </summary>
    Public Sub Close()
        If Not IsNothing(_psdReader) Then
            _psdReader.Close()
            _psdReader.Dispose()
            _psdReader = Nothing
        End If

        If Not IsNothing(_zeroFrame) Then
            _zeroFrame.Dispose()
            _zeroFrame = Nothing
        End If

        _psdFilename = ""
        _layerIndex = 0
    End Sub

    Public ReadOnly Property IsOpened() As Boolean
        Get
            ' A mixed state, where one field is set and the other is not, throws instead of being
            ' reported as either opened or closed.
            If (IsNothing(_psdReader) And IsNothing(_zeroFrame)) Then
                Return False
            ElseIf (Not IsNothing(_psdReader) And Not IsNothing(_zeroFrame)) Then
                Return True
            Else
                Throw New ApplicationException("Internal sample application error.")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Guard for the public queries. It throws when nothing is open, and IsOpened's own exception
    ''' passes through when the state is mixed.
    ''' </summary>
    Public Sub CheckShouldBeOpened()
        If Not IsOpened Then
            Throw New ApplicationException( _
                "Internal sample application error. " & _
                "The application main object should be opened.")
        End If
    End Sub
#End Region

#Region " Provides the file and layer properties "
    ''' <summary>
    ''' Values come from the cached frame 0 bitmap and not from the reader. colorProfile returns an
    ''' empty string when there is no profile, and an unlisted key throws ArgumentException.
    ''' </summary>
    Public Function GetFileInfo(ByVal key As String) As String
        CheckShouldBeOpened()

        Dim result As String = ""
        Select Case key
            Case "width"
                result = _zeroFrame.Width.ToString()
            Case "height"
                result = _zeroFrame.Height.ToString()
            Case "pixelFormat"
                result = _zeroFrame.PixelFormat.ToString()
            Case "colorProfile"
                If Not IsNothing(_zeroFrame.ColorProfile) Then
                    result = _zeroFrame.ColorProfile.Name
                End If
            Case "hResolution"
                ' Resolutions are rounded to whole numbers, so 71.99 becomes "72".
                result = CInt(Math.Round(_zeroFrame.HorizontalResolution)).ToString()
            Case "vResolution"
                result = CInt(Math.Round(_zeroFrame.VerticalResolution)).ToString()
            Case "filename"
                result = _psdFilename
            Case Else
                Throw New ArgumentException( _
                    "Internal sample application error. " & _
                    "Unknown key has been specified.", "key")

        End Select

        Return result

    End Function

    ''' <summary>
    ''' The current layer is reloaded on every call. Text-only keys return an empty string for
    ''' non-text layers, while width, height, type, name, frameVisible and layerLTCoords work for
    ''' any layer.
    ''' </summary>
    Public Function GetLayerInfo(ByVal key As String) As String

        CheckShouldBeOpened()

        Dim layer As AdvancedPsdFrame = _
            _psdReader.LoadFrame(_layerIndex)

        Dim textLayer As AdvancedPsdTextFrame = Nothing
        ' The cast is only attempted when the frame reports the Text type, so textLayer stays
        ' Nothing for every other type.
        If (layer.Type = PsdFrameType.Text) Then
            textLayer = DirectCast(layer, AdvancedPsdTextFrame)
        End If

        Dim sb As New StringBuilder

        Dim result As String = ""

        Select Case key
            Case "width"
                result = layer.Width.ToString()
            Case "height"
                result = layer.Height.ToString()
            Case "type"
                result = layer.Type.ToString()
            Case "name"
                result = layer.Name
            Case "frameVisible"
                result = layer.Visible.ToString()
            Case "font"
                If Not IsNothing(textLayer) Then
                    ' The font size is rounded for display, so a font named N with size 11.6 gives
                    ' "N, 12".
                    sb.Length = 0
                    sb.AppendFormat("{0}, {1}", _
                        textLayer.Font.Name, CInt(Math.Round(textLayer.Font.Size)))
                    result = sb.ToString()
                End If
            Case "justification"
                If Not IsNothing(textLayer) Then
                    result = textLayer.Justification.ToString()
                End If
            Case "text"
                If Not IsNothing(textLayer) Then
                    result = textLayer.Text
                End If
            Case "firstLineIndent"
                If Not IsNothing(textLayer) Then
                    result = textLayer.FirstLineIndent.ToString()
                End If
            Case "leftIndent"
                If Not IsNothing(textLayer) Then
                    result = textLayer.LeftIndent.ToString()
                End If
            Case "rightIndent"
                If Not IsNothing(textLayer) Then
                    result = textLayer.RightIndent.ToString()
                End If
            Case "spaceBeforePara"
                If Not IsNothing(textLayer) Then
                    result = textLayer.SpaceBeforeParagraph.ToString()
                End If
            Case "spaceAfterPara"
                If Not IsNothing(textLayer) Then
                    result = textLayer.SpaceAfterParagraph.ToString()
                End If
            ' The output looks like "(RGB: r, g, b)" or "(CMYK: c, m, y, k)". A color space that
            ' is not listed, including Unknown, gives only its name in parentheses, such as
            ' "(Unknown)".
            Case "fontColor"
                If Not IsNothing(textLayer) Then
                    sb.Length = 0
                    sb.Append("(")
                    sb.Append(textLayer.Color.ColorSpace.ToString())
                    Select Case textLayer.Color.ColorSpace
                        Case ColorSpace.CMYK
                            sb.Append(": ")
                            sb.Append(textLayer.Color.GetChannel(ColorChannel.Cyan))
                            sb.Append(", ")
                            sb.Append(textLayer.Color.GetChannel(ColorChannel.Magenta))
                            sb.Append(", ")
                            sb.Append(textLayer.Color.GetChannel(ColorChannel.Yellow))
                            sb.Append(", ")
                            sb.Append(textLayer.Color.GetChannel(ColorChannel.Black))

                        Case ColorSpace.Grayscale
                            sb.Append(": ")
                            sb.Append(textLayer.Color.GetChannel(ColorChannel.Channel0))

                        Case ColorSpace.RGB
                            sb.Append(": ")
                            sb.Append(textLayer.Color.GetChannel(ColorChannel.Red))
                            sb.Append(", ")
                            sb.Append(textLayer.Color.GetChannel(ColorChannel.Green))
                            sb.Append(", ")
                            sb.Append(textLayer.Color.GetChannel(ColorChannel.Blue))

                        Case ColorSpace.Unknown
                    End Select

                    sb.Append(")")
                    result = sb.ToString()
                End If
            Case "layerLTCoords"
                sb.Length = 0
                sb.AppendFormat("({0}, {1})", layer.Left, layer.Top)
                result = sb.ToString()
            Case "textBox"
                If Not IsNothing(textLayer) Then
                    ' CInt rounds each box value to the nearest integer, with ties going to even,
                    ' so 10.5 becomes 10 and 11.5 becomes 12.
                    result = String.Format( _
                        "(X = {0}, Y = {1}, width = {2}, height = {3})", _
                        CInt(textLayer.TextBox.X), CInt(textLayer.TextBox.Y), _
                        CInt(textLayer.TextBox.Width), CInt(textLayer.TextBox.Height))
                End If

            Case Else
                Throw New ArgumentException( _
                    "Internal sample application error. " & _
                    "Unknown key has been specified.", "key")
        End Select

        Return result

    End Function

#End Region

#Region " Returns the layer thumbnails and layers names "
    ''' <summary>
    ''' Both ByRef arrays are replaced with one entry per reader frame. Entry i matches the frame
    ''' index that SwitchLayer takes. Non-placeholder entries are new bitmaps built on each call.
    ''' </summary>
    Public Sub GetLayersThumbnails(ByRef thumbnails As Dalrivex.GraphicsMill.Bitmap(), ByRef layersNames As String())

        CheckShouldBeOpened()

        Dim layersCount As Integer = _psdReader.FrameCount

        ' ReDim to count - 1 gives zero-length arrays when the reader has no frames, and the loop
        ' then does nothing.
        ReDim thumbnails(layersCount - 1)
        ReDim layersNames(layersCount - 1)

        For i As Integer = 0 To layersCount - 1
            Dim frame As AdvancedPsdFrame = _
                _psdReader.LoadFrame(i)

            layersNames(i) = frame.Name

            If frame.Type = PsdFrameType.Text Then
                thumbnails(i) = _textLayerThumbnail
            ElseIf frame.Type = PsdFrameType.Unknown Then
                thumbnails(i) = _unknownLayerThumbnail
            Else
                Dim layerThumb As New Bitmap
                ' The layer is scaled into the thumbnail box. The centering below handles a result
                ' that is smaller than the box in either dimension.
                frame.GetThumbnail(layerThumb, _
                    _thumbnailSize.Width, _thumbnailSize.Height)

                ' Alpha is flattened onto white before the border is drawn and the image is
                ' pasted, so transparent pixels show as white.
                layerThumb.Channels.DiscardAlpha(RgbColor.White)

                Dim pen As New Pen(RgbColor.Black, 1)
                ' Inset alignment keeps the 1-pixel border inside the bitmap, even though the
                ' rectangle spans the bitmap's full width and height.
                pen.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset

                Dim gr As GdiGraphics = layerThumb.GetGdiGraphics
                gr.DrawRectangle(pen, 0, 0, layerThumb.Width, layerThumb.Height)
                gr.Dispose()

                ' A white canvas at the exact box size makes every non-placeholder thumbnail the
                ' same size, whatever the layer's aspect ratio.
                thumbnails(i) = New Bitmap( _
                    RgbColor.White, _
                    _thumbnailSize.Width, _
                    _thumbnailSize.Height, _
                    PixelFormat.Format32bppArgb)

                ' Example: a box of 100x100 with a scaled thumbnail of 100x61 gives x = 0 and y =
                ' Floor(39 / 2) = 19.
                Dim x As Integer = Math.Floor((_thumbnailSize.Width - layerThumb.Width) / 2)
                Dim y As Integer = Math.Floor((_thumbnailSize.Height - layerThumb.Height) / 2)

                ' Paste copies the pixels onto the canvas, so layerThumb is no longer needed and
                ' is disposed right after.
                layerThumb.Draw(thumbnails(i), x, y, _
                    layerThumb.Width, layerThumb.Height, _
                    Transforms.CombineMode.Paste)

                layerThumb.Dispose()
            End If
        Next

    End Sub
#End Region

#Region " Manages the layers "
    Public ReadOnly Property LayerCount() As Integer
        Get
            CheckShouldBeOpened()
            Return _psdReader.FrameCount
        End Get
    End Property

    ''' <summary>
    ''' The frame is loaded again only to read its type. Callers use this to decide whether
    ''' text-specific keys are meaningful.
    ''' </summary>
    Public ReadOnly Property IsCurrentLayerTextual() As Boolean
        Get
            CheckShouldBeOpened()

            Dim layer As AdvancedPsdFrame = _psdReader.LoadFrame(_layerIndex)
            Return (layer.Type = PsdFrameType.Text)
        End Get
    End Property

    ''' <summary>
    ''' Returns True on every path that does not throw. The new index takes effect on the next
    ''' GetLayerInfo, IsCurrentLayerTextual or GetRaster call.
    ''' </summary>
    Public Function SwitchLayer(ByVal layerIndex As Integer) As Boolean
        CheckShouldBeOpened()

        ' This check is the only place _layerIndex gets its range enforced. Close resets
        ' the index to 0.
        If (layerIndex < 0 Or layerIndex >= _psdReader.FrameCount) Then
            Throw New ArgumentOutOfRangeException( _
                "layerIndex", _
                "Internal sample application error. " & _
                "Incorrect layerIndex has been specified.")
        End If

        _layerIndex = layerIndex

        Return True
    End Function
#End Region

#Region " Returns the current layer raster content "
    ''' <summary>
    ''' Returns a newly decoded bitmap for ordinary layers. For unknown layers it returns the shared
    ''' _unknownLayerRaster, which is the same instance on every such call.
    ''' </summary>
    Public Function GetRaster() As Dalrivex.GraphicsMill.Bitmap

        CheckShouldBeOpened()

        Dim layer As AdvancedPsdFrame = _psdReader.LoadFrame(_layerIndex)

        If layer.Type = PsdFrameType.Unknown Then
            Return _unknownLayerRaster
        End If

        Dim frame As New Bitmap()
        layer.GetBitmap(frame)

        Return frame

    End Function

    ''' <summary>
    ''' Draws black, centered text on a white 32bpp ARGB canvas. The thumbnail variant adds a
    ''' 10-pixel black border and uses a font size of half the height, while the other variant uses
    ''' a quarter of the height.
    ''' </summary>
    Private Function CreateTextImage( _
        ByVal text As String, ByVal size As Size, ByVal thumb As Boolean) _
        As Dalrivex.GraphicsMill.Bitmap

        Dim bmp As New Dalrivex.GraphicsMill.Bitmap( _
            RgbColor.White, size.Width, size.Height, _
            PixelFormat.Format32bppArgb)

        Dim brush As New SolidBrush(RgbColor.Black)
        Dim scaleCoeff As Single
        Dim gr As GdiGraphics = bmp.GetGdiGraphics()
        If thumb Then
            Dim pen As New Dalrivex.GraphicsMill.Drawing.Pen(RgbColor.Black, 10)
            gr.DrawRectangle(pen, 0.0F, 0.0F, CSng(size.Width), CSng(size.Height))
            scaleCoeff = 2
        Else
            scaleCoeff = 4
        End If

        ' Example: the 500x350 unknown raster gets a font size of 350 / 4 = 87.5.
        Dim font As New Font("Times", size.Height / scaleCoeff, True, False)
        font.HorizontalAlignment = HorizontalAlignment.Center
        font.VerticalAlignment = VerticalAlignment.Center

        ' Drawing into the full canvas rectangle with both alignments set to Center places the
        ' text in the middle horizontally and vertically.
        gr.DrawString(text, font, brush, 0, 0, size.Width, size.Height)

        gr.Dispose()

        Return bmp

    End Function
#End Region

End Class
