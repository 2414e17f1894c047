' Wraps one GIF reader for a user interface. It opens a file, answers text queries about the file
' and about one selected frame, renders that frame or thumbnails of all frames, and writes a
' resized or optimized copy. The reader field is the shared state: every query first calls
' AlerIfNotOpened, so Open must succeed before them, while Optimize and Resize return False
' instead. The frame that GetFrameInfo and GetRaster read is chosen by SwitchFrame. Each frame is
' loaded from the reader when needed and disposed after use, so no decoded frames are kept between
' calls.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs

' This class provides method to fulfill all requests from GUI.
Public Class GifManager

    Private _gifFileName As String
    ''' <summary>
    ''' Nothing means closed; IsOpened and AlerIfNotOpened both test this field.
    ''' </summary>
    Private _gifReader As GifReader
    ''' <summary>
    ''' Fixed at construction; used as the canvas size of every thumbnail.
    ''' </summary>
    Private _thumbnailSize As System.Drawing.Size
    ''' <summary>
    ''' Zero-based index of the frame used by GetFrameInfo and GetRaster; only SwitchFrame changes
    ''' it, after a range check.
    ''' </summary>
    Private _frameIndex As Integer = 0

    Public Sub New(ByVal thumbnailSize As System.Drawing.Size)
        _thumbnailSize = thumbnailSize
    End Sub

    ' Open file and properly handle the possible errors.
    Public Function Open(ByVal filename As String) As Boolean
        ' Closing first disposes any earlier reader, so a failed Open leaves the object closed
        ' instead of still holding the previous file.
        Close()

        Try
            _gifFileName = filename
            _gifReader = New GifReader(filename)
        Catch ex As Exception
            ' Any exception from creating the reader is reported only as False; Close also clears
            ' the stored file name.
            Close()
            Return False
        End Try

        Return True
    End Function

    Public Sub Close()
        If Not IsNothing(_gifReader) Then
            _gifReader.Dispose()
            _gifReader = Nothing
        End If
        _gifFileName = ""
    End Sub

    Public Function IsOpened() As Boolean
        Return Not IsNothing(_gifReader)
    End Function

    ' Checks if the object is opened.
    Public Sub AlerIfNotOpened()
        If IsNothing(_gifReader) Then
            Throw New ApplicationException("Internal sample application error. The application main object should be opened.")
        End If
    End Sub

    ' Returns requested information about file.
    Public Function GetFileInfo(ByVal key As String) As String
        AlerIfNotOpened()
        Dim info As String = ""

        ' Keys are matched exactly, including case; any other key throws rather than returning an
        ' empty string.
        Select Case key
            Case "Width"
                info = _gifReader.Width.ToString()
            Case "Height"
                info = _gifReader.Height.ToString()
            Case "FrameCount"
                info = _gifReader.FrameCount.ToString
            Case "BackgroundEntryIndex"
                info = _gifReader.BackgroundEntryIndex.ToString
            Case "PlaybacksCount"
                info = _gifReader.PlaybackCount.ToString
            Case Else
                Throw New ArgumentException("Internal sample application error. Unknown key has been specified.", "key")
        End Select

        Return info
    End Function

    ' Returns requested information about file.
    Public Function GetFrameInfo(ByVal key As String) As String
        AlerIfNotOpened()
        Dim info As String = ""

        ' Load current frame
        Dim gifCurrentFrame As GifFrame = CType(_gifReader.LoadFrame(_frameIndex), GifFrame)

        ' The frame is decoded again on every call, even for an unknown key, and it is disposed
        ' before the exception leaves.
        Try
        Select Case key
            Case "Width"
                info = gifCurrentFrame.Width.ToString
            Case "Height"
                info = gifCurrentFrame.Height.ToString
            Case "Top"
                info = gifCurrentFrame.Top.ToString
            Case "Left"
                info = gifCurrentFrame.Left.ToString
            Case "Interlaced"
                info = gifCurrentFrame.Interlaced.ToString
            Case "LocalPaletteEnabled"
                info = gifCurrentFrame.LocalPaletteEnabled.ToString
            Case "ColorKeyIndex"
                info = gifCurrentFrame.ColorKeyIndex.ToString
            Case "Delay"
                info = gifCurrentFrame.Delay.ToString
            Case "BitsPerPixel"
                info = gifCurrentFrame.BitsPerPixel.ToString
            Case "DisposalMethod"
                ' Gives the enum member's name rather than its numeric value.
                info = System.Enum.GetName(gifCurrentFrame.DisposalMethod.GetType, gifCurrentFrame.DisposalMethod)
            Case Else
                Throw New ArgumentException("Internal sample application error. Unknown key has been specified.", "key")
        End Select
        Finally
            gifCurrentFrame.Dispose()
        End Try

        Return info
    End Function

    ' Changes the current frame.
    Public Sub SwitchFrame(ByVal index As Integer)
        AlerIfNotOpened()
        ' The valid range is 0 to FrameCount - 1: for a 10-frame file, 9 is accepted and 10
        ' throws, and the current index is left unchanged.
        If index >= 0 And index < _gifReader.FrameCount Then
            _frameIndex = index
        Else
            Throw New ArgumentException("Internal sample application error. Frame index wrong", "Index")
        End If
    End Sub

    Public ReadOnly Property FrameCount() As Integer
        Get
            AlerIfNotOpened()
            Return _gifReader.FrameCount
        End Get
    End Property

    ' Returns raster for the current frame.
    Public Function GetRaster() As Bitmap
        AlerIfNotOpened()

        ' Starts empty and is filled by GetBitmap; the caller receives and owns the returned
        ' bitmap.
        Dim raster As New Bitmap

        Dim gifCurrentFrame As GifFrame = CType(_gifReader.LoadFrame(_frameIndex), GifFrame)

        Try
            gifCurrentFrame.GetBitmap(raster)
        Finally
            gifCurrentFrame.Dispose()
        End Try

        Return raster
    End Function

    ' Prepare frames thumbnails.
    Public Sub GetFramesThumbnails(ByRef thumbnails As Bitmap(), ByRef layersNames As String())
        AlerIfNotOpened()

        Dim framesCount As Integer = _gifReader.FrameCount

        ' ReDim takes the upper bound, so this gives framesCount elements; with zero frames both
        ' arrays are empty and the loop below does not run.
        ReDim thumbnails(framesCount - 1)    ' Index a zero-based array
        ReDim layersNames(framesCount - 1)

        ' Prepare pen
        Dim borderPen As New Dalrivex.GraphicsMill.Drawing.Pen(RgbColor.Black, 1)
        ' Inset alignment keeps the 1-pixel border inside the bitmap, so the rectangle drawn at
        ' its full size is not clipped.
        borderPen.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset

        For frameIndex As Integer = 0 To framesCount - 1
            Dim sourceFrame As GifFrame = CType(_gifReader.LoadFrame(frameIndex), GifFrame)

            layersNames(frameIndex) = sourceFrame.Name

            Dim sourceBitmap As Bitmap
            Try
                ' Create bitmap for this thumbnail
                thumbnails(frameIndex) = New Bitmap(RgbColor.White, _thumbnailSize.Width, _thumbnailSize.Height, PixelFormat.Format32bppRgb)

                sourceBitmap = New Bitmap()
                sourceFrame.GetBitmap(sourceBitmap)

                ' Prepare bitamp for resize because it may be indexed
                sourceBitmap.ColorManagement.Convert(Dalrivex.GraphicsMill.PixelFormat.Format24bppRgb)
                ' Transparent areas become white, matching the white thumbnail canvas.
                sourceBitmap.Channels.DiscardAlpha(RgbColor.White)

                ' The smaller ratio fits the frame inside the thumbnail and keeps its aspect.
                ' Example: a 100x80 thumbnail and a 400x200 frame give ratios 0.25 and 0.4, so the
                ' scale is 0.25 and the result is 100x50. Frames smaller than the thumbnail are
                ' enlarged.
                Dim scale As Double = System.Math.Min(_thumbnailSize.Width / sourceBitmap.Width, _thumbnailSize.Height / sourceBitmap.Height)
                ' Max(1, ...) keeps very thin frames from resizing to a zero dimension.
                sourceBitmap.Transforms.Resize(System.Math.Max(1, CInt(sourceBitmap.Width * scale)), System.Math.Max(1, CInt(sourceBitmap.Height * scale)), Dalrivex.GraphicsMill.Transforms.InterpolationMode.HighQuality)

                Dim g As Dalrivex.GraphicsMill.Drawing.GdiGraphics = sourceBitmap.GetGdiGraphics()
                Try
                    g.DrawRectangle(borderPen, 0, 0, sourceBitmap.Width, sourceBitmap.Height)
                Finally
                    g.Dispose()
                End Try

                ' Create new thubnail and draw into it.
                Dim left As Integer = CInt(System.Math.Floor((_thumbnailSize.Width - sourceBitmap.Width) / 2))
                ' Centers the scaled frame. Continuing the example: left = floor((100-100)/2) = 0
                ' and top = floor((80-50)/2) = 15.
                Dim top As Integer = CInt(System.Math.Floor((_thumbnailSize.Height - sourceBitmap.Height) / 2))

                sourceBitmap.Draw(thumbnails(frameIndex), left, top, sourceBitmap.Width, sourceBitmap.Height)

            Finally
                If Not IsNothing(sourceBitmap) Then
                    sourceBitmap.Dispose()
                End If
                ' Frames are released on every iteration; the thumbnail bitmaps pass to the
                ' caller.
                sourceFrame.Dispose()
            End Try
        Next
    End Sub

    ' Optimizes opened file (sample).
    Public Function Optimize(ByVal fileName As String) As Boolean
        If Not Me.IsOpened Then
            Return False
        End If

        ' Same size gives multipliers of 1, so Resize skips resampling and only rewrites the
        ' frames with the writer's Optimized flag set.
        Return Resize(fileName, _gifReader.Width, _gifReader.Height, True, False)
    End Function

    ' Opens currently opened file and tries to write it out.
    Public Function Resize(ByVal fileName As String, ByVal width As Integer, ByVal height As Integer, ByVal optimized As Boolean, ByVal highQuality As Boolean) As Boolean
        If Not Me.IsOpened Then
            Return False
        End If

        Dim writer As GifWriter
        Try
            ' A failure to create the output is shown in a message box and reported as False.
            writer = New GifWriter(fileName)
        Catch ex As Exception
            MessageBox.Show("Error. Cannot open specified file: " & fileName)
            Return False
        End Try

        Dim newSize As New System.Drawing.SizeF(width, height)
        Dim oldSize As New System.Drawing.SizeF(_gifReader.Width, _gifReader.Height)

        ' Per-axis scale factors. Example: 200x100 resized to 100x100 gives 0.5 for width and 1.0
        ' for height.
        Dim widthMultiplier As Single = CSng(newSize.Width / oldSize.Width)
        Dim heightMultiplier As Single = CSng(newSize.Height / oldSize.Height)

        writer.Optimized = optimized

        Dim resizeInterpolation As Dalrivex.GraphicsMill.Transforms.InterpolationMode = Dalrivex.GraphicsMill.Transforms.InterpolationMode.HighSpeed
        If highQuality Then
            resizeInterpolation = Dalrivex.GraphicsMill.Transforms.InterpolationMode.HighQuality
        End If
        writer.Width = width
        writer.Height = height

        ' File-level settings are copied so the output keeps the source's looping, global palette
        ' and background entry.
        writer.PlaybackCount = _gifReader.PlaybackCount
        writer.GlobalPalette = _gifReader.GlobalPalette
        writer.BackgroundEntryIndex = _gifReader.BackgroundEntryIndex

        ' One bitmap is reused for every frame and disposed only after the loop.
        Dim frameBitmap As New Bitmap

        ' Iterating through the frames of the source file.
        Try
            For i As Integer = 0 To _gifReader.FrameCount - 1
                Dim sourceFrame As GifFrame = CType(_gifReader.LoadFrame(i), GifFrame)

                ' Transform the geometrics settings to the new dimensions.
                Dim newHeight As Single = CSng(sourceFrame.Height * heightMultiplier)
                Dim newWidth As Single = CSng(sourceFrame.Width * widthMultiplier)

                ' Frame offsets use the same multipliers, so each frame keeps its relative
                ' position; a frame at Left 40 with a width multiplier of 0.5 moves to 20.
                Dim newLeft As Single = CSng(sourceFrame.Left * widthMultiplier)
                Dim newTop As Single = CSng(sourceFrame.Top * heightMultiplier)

                ' Load current frame.
                sourceFrame.GetBitmap(frameBitmap)

                Try
                    ' Resampling happens only when either dimension changes, as it does not for
                    ' Optimize.
                    If widthMultiplier <> 1 OrElse heightMultiplier <> 1 Then
                        ' Prepare bitmap for resize: convert to palette if the frame is indexed and with local palette.
                        Dim palette As Dalrivex.GraphicsMill.ColorPalette = frameBitmap.Palette
                        ' The palette is read before resizing, so the later conversion can use the
                        ' frame's original colors.
                        frameBitmap.Transforms.Resize(newWidth, newHeight, Dalrivex.GraphicsMill.Transforms.ResizeMode.ByImageSize, resizeInterpolation)

                        If highQuality Then
                            ' On the high-quality path the resized bitmap is converted back to
                            ' indexed color, using the source frame's bit depth and the saved
                            ' palette as a fixed palette. The high-speed path writes the resized
                            ' bitmap without this conversion.
                            frameBitmap.ColorManagement.PaletteAlphaThreshold = 127
                            ' Convert to indexed by using the same palete.
                            frameBitmap.ColorManagement.ConvertToIndexed(sourceFrame.BitsPerPixel, ColorPaletteType.Fixed, palette)
                        End If

                    End If

                    ' newFrame is the same object as sourceFrame, so disposing sourceFrame below
                    ' also releases it, after AddFrame has run.
                    Dim newFrame As GifFrame = sourceFrame
                    newFrame.SetBitmap(frameBitmap)

                    ' Not all the properties of the original frame will be
                    ' copied to the newFrame when you call
                    ' Dalrivex.GraphicsMill.Codecs.Frame.SetBitmap.
                    ' Now copy them manually.
                    newFrame.Left = CInt(newLeft)
                    ' CInt rounds halves to the nearest even number, so an offset of 20.5 becomes
                    ' 20.
                    newFrame.Top = CInt(newTop)

                    ' Add the resized frame to the output file.
                    writer.AddFrame(newFrame)
                Finally
                    sourceFrame.Dispose()
                End Try
            Next
        Finally
            ' Both are disposed even if a frame fails, and that exception still propagates instead
            ' of returning False.
            frameBitmap.Dispose()
            writer.Dispose()
        End Try

        ' Reached only after every frame has been added to the output.
        Return True
    End Function

End Class
