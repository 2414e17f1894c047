' Loads an image file through a format reader, copies its EXIF, IPTC and XMP metadata into form
' fields, and shows the picture, its EXIF thumbnail and the metadata. It also lets the user edit,
' add or delete entries and write the image with its metadata to a JPEG or TIFF file. Opening a
' file runs EmptyContent to release the previous state, creates a reader, lets ReloadContent fill
' the fields and controls, then disposes the reader, so later edits and saves work only on the
' fields. Edits pass through an overlay text box whose text is parsed by entry type into the EXIF
' or IPTC dictionary, and UpdateListView rebuilds the views from those fields. The shared
' emptyBitmap marks "no image" or "no thumbnail", and the clear, save and enable-state code
' compares against it by reference.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.WinControls


Public Class mainForm

    ''' <summary>
    ''' Path of the file being loaded; EmptyContent resets it to Nothing, and ReloadContent returns
    ''' at once while it is Nothing.
    ''' </summary>
    Private filename As String
    ''' <summary>
    ''' Reader for the file being opened; the open handlers create it and dispose it again right
    ''' after ReloadContent, so it is only valid during loading.
    ''' </summary>
    Private formatReader As IFormatReader

    ''' <summary>
    ''' EXIF and IPTC dictionaries read from the file or created on first add; they stay alive after
    ''' the reader is gone and are handed to the writer on save.
    ''' </summary>
    Private exifData As MetadataDictionary
    Private iptcData As MetadataDictionary
    ''' <summary>
    ''' Raw XMP packet text; UpdateListView shows the XMP tree only when this is not Nothing, even
    ''' though the tree itself is built from xmpMetadata.
    ''' </summary>
    Private xmpString As String
    ''' <summary>
    ''' Parsed form of xmpString, built only when the packet is non-empty; on save it is serialized
    ''' back to a string.
    ''' </summary>
    Private xmpMetadata As XmpData

    ''' <summary>
    ''' Placeholder image with a red cross, shown when nothing is loaded; code tests "Is
    ''' emptyBitmap" by reference to tell whether a real image or thumbnail is present, so it must
    ''' never be disposed or replaced.
    ''' </summary>
    Private emptyBitmap As Dalrivex.GraphicsMill.Bitmap

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread, which is why the entry
    ''' point carries this attribute.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(My.Forms.mainForm)
    End Sub

    Public Sub New()
        ' The licence check runs before InitializeComponent; when the key has expired the process
        ' ends with exit code 1 and no controls are ever built.
        If Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired Then
            MessageBox.Show(
                "Evaluation time period has expired. Please, purchase full version of the product.",
                "GraphicsMill",
                MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation)
            Environment.Exit(1)
        End If

        InitializeComponent()

        ' Creating empty bitmap
        Dim markPen As Pen = New Pen(System.Drawing.Color.DarkRed, 3)
        ' 155x115 white canvas; the two lines drawn from corner to corner form the cross that
        ' marks an empty viewer.
        emptyBitmap = New Dalrivex.GraphicsMill.Bitmap(RgbColor.White, 155, 115, PixelFormat.Format24bppRgb)
        Dim g As System.Drawing.Graphics = emptyBitmap.GetGdiplusGraphics()
        g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        g.DrawLine(markPen, 0, 0, 155, 115)
        g.DrawLine(markPen, 0, 115, 155, 0)
        ' The GDI+ Graphics wraps the bitmap's pixels, so it is disposed as soon as drawing is
        ' done.
        g.Dispose()

        ' Puts both viewers onto the placeholder and sets the initial enabled state of every
        ' control.
        EmptyContent()
    End Sub

    ' Demonstrates loading the metadata from a file
    Private Sub ReloadContent()

        ' Both guards let this be called safely when opening failed, because the open handlers
        ' then leave filename and formatReader as Nothing.
        If (filename Is Nothing) Then
            Return
        End If

        If formatReader Is Nothing Then Return

        ' Showing a current file on UI
        filenameTextBox.Text = filename

        Try

            Dim frame As IFrame
            Dim frameBitmap As Dalrivex.GraphicsMill.Bitmap

            ' Only JPEG, PSD and TIFF readers expose metadata here; the downcasts rely on
            ' MediaFormat matching the reader's real type.
            Select Case formatReader.MediaFormat

                ' Obtain EXIF, IPTC, and XMP metadata from a JPEG file
                Case MediaFormat.Jpeg
                    Dim jpegFormatReader As JpegReader = formatReader
                    exifData = jpegFormatReader.Exif
                    iptcData = jpegFormatReader.Iptc
                    xmpString = jpegFormatReader.Xmp

                    ' Obtain EXIF and IPTC metadata from a Photoshop document
                Case MediaFormat.Psd
                    ' PSD supplies no XMP, so xmpString keeps the Nothing that EmptyContent set
                    ' before the file was opened.
                    Dim psdFormatReader As PsdReader = formatReader
                    exifData = psdFormatReader.Exif
                    iptcData = psdFormatReader.Iptc

                    ' Obtain EXIF, IPTC, and XMP metadata from a TIFF file
                Case MediaFormat.Tiff
                    Dim tiffFormatReader As TiffReader = formatReader

                    exifData = tiffFormatReader.Exif
                    iptcData = tiffFormatReader.Iptc
                    xmpString = tiffFormatReader.Xmp

                ' Any other format returns before the image is shown, but the Finally block still
                ' runs, so controls are updated and the reader is closed.
                Case Else

                    Return
            End Select

            ' An empty packet ("" with length 0) is not parsed, so xmpMetadata stays Nothing and
            ' LoadXmpIntoUI returns without adding nodes.
            If Not IsNothing(xmpString) Then
                If xmpString.Length > 0 Then
                    xmpMetadata = New XmpData(xmpString)
                End If
            End If

            'Load thumbnail
            If (Not exifData Is Nothing) AndAlso exifData.Contains(ExifDictionary.Thumbnail) Then
                ' The thumbnail is stored inside the EXIF dictionary as a bitmap under
                ' ExifDictionary.Thumbnail, so the viewer shows the same object the dictionary
                ' holds.
                thumbnailBitmapViewer.Bitmap = exifData(ExifDictionary.Thumbnail)
                Me.UpdateControlsEnabledState()
            End If

            ' The metadata list is filled before the main frame is decoded, so the metadata is
            ' already shown even if decoding the frame throws.
            UpdateListView()

            ' Show image
            frameBitmap = New Dalrivex.GraphicsMill.Bitmap
            ' Only frame 0 is read; any further frames of a multi-frame TIFF are ignored and will
            ' not be written on save.
            frame = formatReader.LoadFrame(0)
            frame.GetBitmap(frameBitmap)

            ' The zoom mode is ActualSize while the new bitmap is attached and switched to BestFit
            ' only afterwards, so the fit is worked out against the new image's size.
            imageBitmapViewer.ZoomMode = ZoomMode.ActualSize
            imageBitmapViewer.Bitmap = frameBitmap
            imageBitmapViewer.ZoomMode = ZoomMode.BestFit

            ' Show image info on UI
            pixelFormatLabel.Text = frameBitmap.PixelFormat.ToString()
            colorSpaceFormatLabel.Text = frameBitmap.ColorSpace.ToString()
            ' FormatDescription comes from the reader, so it has to be read here, before the
            ' Finally block closes the reader.
            fileFormatLabel.Text = formatReader.FormatDescription
            imageSizeLabel.Text = String.Format("{0}x{1}", frameBitmap.Width, frameBitmap.Height)


        Catch ex As System.Exception

            ' On any failure all state is wiped and the exception text is shown, so a half-loaded
            ' file never stays on screen.
            EmptyContent()
            MessageBox.Show(ex.Message)

        Finally
            ' Runs on success, on early return and on failure alike, so toolbar and menu states
            ' always match what ended up displayed.
            Me.UpdateControlsEnabledState()

            formatReader.Close()
        End Try
    End Sub


    ' Clear UI controls
    Private Sub EmptyContent()

        ' Clearing metadata
        If Not (Me.exifData Is Nothing) Then
            ' Each metadata object is disposed and then set to Nothing; the Nothing checks
            ' elsewhere (UpdateListView, SaveContent) depend on that reset.
            Me.exifData.Dispose()
            Me.exifData = Nothing
        End If
        If Not (Me.iptcData Is Nothing) Then
            Me.iptcData.Dispose()
            Me.iptcData = Nothing
        End If
        If Not (Me.xmpMetadata Is Nothing) Then
            Me.xmpMetadata.Dispose()
            Me.xmpMetadata = Nothing
        End If
        Me.xmpString = Nothing

        ' Clearing image and thumbnail bitmaps
        Dim currentBitmap As Dalrivex.GraphicsMill.Bitmap
        ' The old bitmap is taken from the viewer first, the placeholder is put in, and only then
        ' is the old one disposed, so the viewer never holds a disposed bitmap; the placeholder
        ' itself is skipped.
        currentBitmap = Me.imageBitmapViewer.Bitmap
        Me.imageBitmapViewer.Bitmap = Me.emptyBitmap
        If currentBitmap IsNot Me.emptyBitmap Then
            currentBitmap.Dispose()
        End If
        currentBitmap = Me.thumbnailBitmapViewer.Bitmap
        Me.thumbnailBitmapViewer.Bitmap = Me.emptyBitmap
        If currentBitmap IsNot Me.emptyBitmap Then
            currentBitmap.Dispose()
        End If

        ' Cleaning listviews
        Me.metaListView.Items.Clear()
        ' Both views are emptied, so the separator rows and XMP nodes of the previous file
        ' disappear too.
        Me.xmpTreeView.Nodes.Clear()

        ' Clearing operative information
        Me.filename = Nothing
        Me.filenameTextBox.Text = Nothing
        If Not (Me.formatReader Is Nothing) Then
            ' The reader is disposed here, but the field is left as it is; the open handlers
            ' assign a new reader right after this call.
            Me.formatReader.Dispose()
        End If

        ' Cleaning UI info
        Me.pixelFormatLabel.Text = ""
        Me.colorSpaceFormatLabel.Text = ""
        Me.fileFormatLabel.Text = ""
        Me.imageSizeLabel.Text = ""

        ' Resetting zoom factor to default
        Me.imageBitmapViewer.Zoom = 1.0F
        Me.thumbnailBitmapViewer.Zoom = 1.0F
        ' With the viewers now showing the placeholder, almost every image and metadata command
        ' becomes disabled.
        Me.UpdateControlsEnabledState()

    End Sub

    ' Demonstrates saving the modified layout and metadata to a file
    Private Sub SaveContent(ByVal dstFilename As String)

        ' Nothing is saved while the placeholder is shown, because there is no real image to
        ' write.
        If imageBitmapViewer.Bitmap Is emptyBitmap Then Return
        ' This local hides the xmpString field; it holds a fresh serialization of xmpMetadata, so
        ' XMP edits are what get saved rather than the packet first read.
        Dim xmpString As String    ' XMP metadata is stored in a string
        xmpString = Nothing
        If Not IsNothing(xmpMetadata) Then
            ' Serializing XMP data to a string
            xmpString = xmpMetadata.Save()
        End If

        ' Saving image without metadata
        If (exifData Is Nothing) AndAlso (iptcData Is Nothing) AndAlso (thumbnailBitmapViewer.Bitmap Is Me.emptyBitmap) AndAlso (xmpString Is Nothing) Then
            If Not (imageBitmapViewer.Bitmap Is emptyBitmap) Then
                imageBitmapViewer.Bitmap.Save(dstFilename)
            End If
            Return
        End If

        ' The thumbnail is shrunk only when the option is ticked and it exceeds 160x120 in either
        ' direction; smaller thumbnails are kept as they are.
        If (resizeThumbnailCheck.Checked) AndAlso (Not thumbnailBitmapViewer.Bitmap Is Me.emptyBitmap) Then
            Dim bmp As Dalrivex.GraphicsMill.Bitmap = thumbnailBitmapViewer.Bitmap
            If (bmp.Width > 160) OrElse (bmp.Height > 120) Then

                ' Resizing with respect to the 4:3 aspect
                Dim currentProportions As Double = bmp.Width / bmp.Height
                Dim requiredProportions As Double = 160 / 120
                If currentProportions > requiredProportions Then
                    bmp.Transforms.Resize(160, 0, Transforms.InterpolationMode.Linear)
                Else
                    bmp.Transforms.Resize(0, 120, Transforms.InterpolationMode.Linear)
                End If
                ' The viewer's bitmap is changed in place and written back under the thumbnail
                ' key, so dictionary and viewer still share one object; Refresh repaints the
                ' smaller image.
                exifData(ExifDictionary.Thumbnail) = bmp
                thumbnailBitmapViewer.Refresh()
            End If
        End If

        ' Saving image with metadata
        Dim formatwriter As IFormatWriter
        ' The target format is taken from the text after the last dot; for example "shot.v2.JPG"
        ' splits into "shot", "v2", "JPG", and the lower-cased "jpg" picks the JPEG branch.
        Dim strTmpArray As String() = dstFilename.Split(New Char() {"."c})
        Dim strFileEx As String = strTmpArray(strTmpArray.Length - 1)


        If (strFileEx.ToLower.Equals("tif") Or strFileEx.ToLower.Equals("tiff")) Then
            ' FormatManager picks the writer from the file name, and the cast to TiffWriter relies
            ' on the extension test above.
            formatwriter = FormatManager.CreateFormatWriter(dstFilename)
            Dim tiffFormatWriter As TiffWriter = formatwriter
            tiffFormatWriter.Exif = exifData
            tiffFormatWriter.Iptc = iptcData
            ' Nothing values are passed through unchanged, so a writer gets only the metadata
            ' blocks that exist.
            tiffFormatWriter.Xmp = xmpString


        ElseIf (strFileEx.ToLower.Equals("jpg") Or strFileEx.ToLower.Equals("jpeg")) Then
            formatwriter = FormatManager.CreateFormatWriter(dstFilename)
            Dim jpegFormatWriter As JpegWriter = formatwriter
            jpegFormatWriter.Exif = exifData
            jpegFormatWriter.Iptc = iptcData
            jpegFormatWriter.Xmp = xmpString
        Else

            ' Only the four extensions tif, tiff, jpg and jpeg can carry metadata here; any other
            ' target name is refused before a writer exists, so there is nothing to dispose.
            MessageBox.Show("The media type is not supported.", "Wrong File Extension",
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' Adding a new frame that stores modified bitmap
        Dim frame As IFrame
        ' Setting a bitmap to frame
        frame = formatwriter.GetEmptyFrame
        frame.SetBitmap(imageBitmapViewer.Bitmap)

        Try
            ' Adding a new frame that stores image data
            formatwriter.AddFrame(frame)
            ' Close finishes writing the file; a failure in AddFrame or Close is shown in a
            ' message box, and the Finally block always disposes the writer.
            formatwriter.Close()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Save operation has been failed.",
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            formatwriter.Dispose()
        End Try

    End Sub

    ' Gets metadata entry value and return a string which is its representation.
    ' Handles all metadata items types since returns complete information about the given metadata entry item.
    Private Function GetRealItemMetaDataValue(ByVal item As ListViewItem) As String

        '
        ' Obtaining entry array
        '
        Dim entry() As Object
        ' The key range decides the dictionary, and the entry comes back as an object array whose
        ' elements may be strings, collections or single values.
        If IsExifKey(item.Tag) Then
            entry = exifData.GetItemArray(item.Tag)
        Else
            entry = iptcData.GetItemArray(item.Tag)
        End If


        '
        ' Building entry string
        '
        Dim returnString As New System.Text.StringBuilder(128)
        ' Strings are appended as they are, collection members and single values each get a
        ' trailing space; for example an entry {1, 2} becomes "1 2 ", which the parser below reads
        ' back by splitting on spaces.
        For Each current As Object In entry

            If TypeOf current Is String Then

                ' Adding string
                returnString.Append(current)

            ElseIf TypeOf current Is IEnumerable Then

                ' Adding a collection
                Dim enumerableCurrent As IEnumerable = current
                For Each collectionItem As Object In enumerableCurrent
                    returnString.Append(collectionItem.ToString())
                    returnString.Append(" ")
                Next

            Else

                ' Adding a simple value
                returnString.Append(current.ToString())
                returnString.Append(" ")

            End If

        Next

        ' This text is both the starting value of the edit box and the baseline that decides
        ' whether an edit changed anything.
        Return returnString.ToString

    End Function


    Private Sub metaListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles metaListView.KeyDown

        ' Enter opens the same overlay editor as a label edit, but only when exactly one row is
        ' selected; Delete removes every selected entry.
        If e.KeyData = Keys.Enter Then
            If metaListView.SelectedItems.Count <> 1 Then
                Return
            End If
            ' A LabelEditEventArgs is built by hand for the selected index, so the BeforeLabelEdit
            ' handler can be reused directly.
            Dim ev As LabelEditEventArgs = New LabelEditEventArgs(metaListView.SelectedIndices.Item(0))
            Me.metaListView_BeforeLabelEdit(sender, ev)

        ElseIf e.KeyData = Keys.Delete Then
            DeleteSelectedMetaDataItems()
        End If
    End Sub

    ''' <summary>
    ''' Each toolbar button is sent to the handler of the matching menu command, so both paths do
    ''' the same thing.
    ''' </summary>
    Private Sub metaToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles metaToolBar.ButtonClick
        If e.Button Is Me.addExifTagToolBarButton Then
            Me.menuItemAddExifTag_Click(Nothing, Nothing)
        ElseIf e.Button Is Me.addIptcTagToolBarButton Then
            Me.menuItemAddIptcTag_Click(Nothing, Nothing)
        ElseIf e.Button Is Me.editTagToolBarButton Then
            If Me.metaListView.SelectedItems.Count <> 1 Then
                Return
            End If
            Dim ev As LabelEditEventArgs = New LabelEditEventArgs(metaListView.SelectedIndices.Item(0))
            Me.metaListView_BeforeLabelEdit(Nothing, ev)
        ElseIf e.Button Is Me.removeTagToolBarButton Then
            Me.DeleteSelectedMetaDataItems()
        End If
    End Sub


    ''' <summary>
    ''' Central entry point for storing typed-in text; the key range chooses between the EXIF and
    ''' the IPTC parser.
    ''' </summary>
    Private Sub ChangeMetaDataEntry(ByVal key As Object, ByVal newValueString As String)
        Try
            ' The thumbnail entry holds a bitmap rather than text, so text edits to it are
            ' ignored; it is changed only through the thumbnail buttons.
            If key.Equals(ExifDictionary.Thumbnail) Then
                Return
            End If

            If IsExifKey(key) Then
                ChangeExifEntry(key, newValueString)
            Else
                ChangeIptcEntry(key, newValueString)
            End If

        Catch ex1 As NullReferenceException
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    Private Sub ChangeIptcEntry(ByVal key As Object, ByVal newValueString As String)
        Dim value() As Object = Nothing

        Try
            ' A missing IPTC key may throw a library exception here, which is ignored so that
            ' value stays Nothing and the new-entry path below is taken.
            value = iptcData.GetItemArray(key)
        Catch ex As Dalrivex.GraphicsMill.Exception
        End Try

        ' The existing value decides the stored type: no value, an empty array or a string stores
        ' the text as a string, anything else stores it as bytes parsed from the text.
        If IsNothing(value) OrElse value.Length = 0 OrElse TypeOf (value(0)) Is String Then
            iptcData(key) = newValueString
        Else
            iptcData(key) = Me.StringToCharArray(newValueString)
        End If

    End Sub

    ''' <summary>
    ''' Reads space-separated integers into bytes and clamps each one to 0..255; for example "300 12
    ''' -5" becomes {255, 12, 0}.
    ''' </summary>
    Private Function StringToCharArray(ByVal inputString As String) As Byte()
        ' Parsing input as a list of integer values separated with spaces
        inputString = inputString.Trim()

        Dim items() As String = inputString.Split(New Char() {" "c})
        Dim list As New ArrayList(10)

        For Each item As String In items
            Try
                Dim currChar As Integer = Integer.Parse(item)
                If (currChar < Byte.MinValue) Then
                    currChar = 0
                ElseIf (currChar > Byte.MaxValue) Then
                    currChar = Byte.MaxValue
                End If
                list.Add(Convert.ToByte(currChar))
            Catch ex As Dalrivex.GraphicsMill.Exception
            End Try
        Next

        ' When no number was parsed, a single 0 byte is stored, so the result is never an empty
        ' array.
        If list.Count = 0 Then
            list.Add(Convert.ToByte(0))
        End If

        Return list.ToArray(GetType(Byte))
    End Function

    Private Sub ChangeExifEntry(ByVal key As Object, ByVal newValueString As String)
        Dim exifItemData As ExifDictionary = exifData

        ' The key's item info supplies the value type and how many values are expected; a
        ' ValueCount of -1 means any number of values.
        Dim currItemInfo As ExifItemInfo = exifItemData.GetItemInfo(key)
        ' One expected value, or a string type, is parsed as a single item; for strings the parser
        ' consumes the whole text.
        If (currItemInfo.ValueCount = 1) OrElse (currItemInfo.Type.Equals(GetType(String))) Then

            ' Simply setting a single value
            exifData(key) = ParseMetaDataValueAndTrimString(newValueString, currItemInfo.Type)

        Else

            ' Parsing a list of values into the exifData.Value
            Dim valueCollection As New ArrayList(10)

            Dim valueCount As Integer = 0
            ' Each pass takes one space-separated token and shortens newValueString; for example
            ' with ValueCount 3 and "1 2 3" the loop runs three times and leaves the string as
            ' Nothing.
            While ((newValueString IsNot Nothing) AndAlso ((currItemInfo.ValueCount = -1) OrElse (valueCount < currItemInfo.ValueCount)))

                valueCollection.Add(ParseMetaDataValueAndTrimString(newValueString, currItemInfo.Type))
                valueCount = valueCount + 1

            End While

            ' Analyzing an entry value number
            If (currItemInfo.ValueCount <> -1) AndAlso (valueCount <> currItemInfo.ValueCount) Then
                Throw New UnexpectedException("Incorrect number of values was specified.")
            End If

            ' Inserting into the metadata dictionary
            If (currItemInfo.Type.Equals(GetType(Byte()))) Then

                ' Byte-array entries are parsed as single bytes and then packed into one Byte()
                ' value instead of being stored as an object array.
                Dim Values(valueCollection.Count - 1) As Byte
                For valueCount = 0 To valueCollection.Count - 1
                    Values(valueCount) = CType(valueCollection(valueCount), Byte)
                Next
                exifData(key) = Values
            Else
                exifData.SetItemArray(key, valueCollection.ToArray)
            End If

        End If

    End Sub

    ' Gets the string value and trim it, returning the parsed item and its rest characters.
    Private Function ParseMetaDataValueAndTrimString(ByRef sourceString As String, ByVal itemType As Type) As Object
        ' Parses the first value from sourceString and, through ByRef, leaves the rest in
        ' sourceString or Nothing once the text is used up; for a type not listed here it returns
        ' Nothing and leaves sourceString unchanged.
        Dim returnValue As Object = Nothing

        If itemType.Equals(GetType(String)) Then ' For string simply return all the text
            returnValue = sourceString
            sourceString = Nothing

        ElseIf itemType.Equals(GetType(Long)) OrElse itemType.Equals(GetType(UnsignedRational)) OrElse itemType.Equals(GetType(Rational)) OrElse itemType.Equals(GetType(Int32)) OrElse itemType.Equals(GetType(Byte())) Then
            ' For other kinds of values return the first part of string and store the second part

            Dim strings() As String = sourceString.Split(" ".ToCharArray, 2)
            ' A trailing space, as in the text built by GetRealItemMetaDataValue, yields an empty
            ' second part, which also ends the input.
            If strings.Length = 1 OrElse strings(1) = "" Then
                sourceString = Nothing
            Else
                sourceString = strings(1)
            End If

            If itemType.Equals(GetType(Long)) Then
                returnValue = Long.Parse(strings(0))
            ElseIf itemType.Equals(GetType(Int32)) Then
                returnValue = Int32.Parse(strings(0))
            ElseIf itemType.Equals(GetType(Byte())) Then
                ' For Byte() items each token is a single byte; ChangeExifEntry gathers these into
                ' the final array.
                returnValue = Byte.Parse(strings(0))
            ElseIf itemType.Equals(GetType(UnsignedRational)) Then
                Dim rawStrings() As String = strings(0).Split("/".ToCharArray)
                ' Rational values must be written as "dividend/divider"; "10/3" parses into
                ' Dividend 10 and Divider 3, while "10" or "1/2/3" throws.
                If rawStrings.Length <> 2 Then Throw New UnexpectedException("Cannot parse input string.")
                returnValue = New UnsignedRational With {.Dividend = UInt32.Parse(rawStrings(0)), .Divider = UInt32.Parse(rawStrings(1))}
            ElseIf itemType.Equals(GetType(Rational)) Then
                Dim rawStrings() As String = strings(0).Split("/".ToCharArray)
                If rawStrings.Length <> 2 Then Throw New UnexpectedException("Cannot parse input string.")
                returnValue = New Rational With {.Dividend = Int32.Parse(rawStrings(0)), .Divider = Int32.Parse(rawStrings(1))}
            End If

        End If


        Return returnValue

    End Function

    ' Returns whether the specified key belong to EXIF range or not
    ' Doesn't check "isExif" flag in metadata key information object
    Private Function IsExifKey(ByVal key As Object) As Boolean
        Try
            ' Keys that convert to a Long above 4096 count as EXIF and all others as IPTC; for
            ' example a key of 5000 goes to the EXIF dictionary and 4096 to the IPTC one.
            Dim keyInteger As Long = CType(key, Long)
            If (keyInteger > 4096) Then
                Return True
            End If
        Catch ex As Dalrivex.GraphicsMill.Exception
        End Try
        Return False
    End Function

    Private Sub DeleteMetaDataEntry(ByVal key As Object)
        If IsExifKey(key) Then
            exifData.Remove(key)
            ' Removing the thumbnail entry also puts the placeholder back into the thumbnail
            ' viewer and disposes the old image, so viewer and dictionary agree.
            If (key.Equals(ExifDictionary.Thumbnail)) Then
                Dim currentBitmap As Dalrivex.GraphicsMill.Bitmap = thumbnailBitmapViewer.Bitmap
                thumbnailBitmapViewer.Bitmap = emptyBitmap
                If (currentBitmap IsNot Me.emptyBitmap) Then
                    currentBitmap.Dispose()
                End If
            End If
        Else
            iptcData.Remove(key)
        End If
    End Sub

    ''' <summary>
    ''' Separator rows carry a Nothing Tag; the edit and delete code checks the Tag and skips such
    ''' rows, so they can never change the metadata.
    ''' </summary>
    Private Sub InsertSeparatorIntoMetaListView(ByVal separatorText As String, ByVal separatorColor As System.Drawing.Color)
        Dim separatorLviTmp As New ListViewItem()
        separatorLviTmp.SubItems.Add(separatorText)
        separatorLviTmp.BackColor = separatorColor
        separatorLviTmp.Tag = Nothing
        metaListView.Items.Add(separatorLviTmp)
    End Sub

    ' Loads and IPTC or a EXIF data into a listbox
    Private Sub LoadMetaDataIntoUI(ByVal meta As MetadataDictionary, ByVal dstListView As ListView)
        ' Loading metadata into a list view
        If Not (meta Is Nothing) Then
            ' An empty dictionary adds no rows and returns without updating the enabled state,
            ' although the caller has already inserted its separator row.
            If meta.Count = 0 Then Return

            Dim key As Object
            Dim lvi As ListViewItem
            For Each key In meta.Keys

                ' The first column shows the key in hexadecimal, and the key itself is stored in
                ' Tag for later lookups.
                lvi = dstListView.Items.Add(String.Format("{0:X}", key))
                lvi.SubItems.Add(meta.GetKeyDescription(key))
                lvi.SubItems.Add(meta.GetItemString(key))

                lvi.Tag = key

            Next

            Me.UpdateControlsEnabledState()
        End If

    End Sub

    Private Sub metaListView_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles metaListView.BeforeLabelEdit
        ' The built-in label edit is always cancelled; a TextBox is placed over the value column
        ' instead, because only the first column of a ListView can be edited in place.
        e.CancelEdit = True

        Dim lvi As ListViewItem = metaListView.Items(e.Item)
        If lvi.Tag Is Nothing Then Return

        Dim txtValue As TextBox
        txtValue = New TextBox
        txtValue.BorderStyle = BorderStyle.FixedSingle
        ' The box starts after the tag and name columns and takes the row's top and height, so it
        ' covers exactly the value cell.
        txtValue.Left = metaTagColumnHeader.Width + metaNameColumnHeader.Width
        txtValue.Top = lvi.Bounds.Top
        txtValue.Width = metaValueColumnHeader.Width
        txtValue.Height = lvi.Bounds.Height
        txtValue.Parent = metaListView

        txtValue.Text = GetRealItemMetaDataValue(lvi)
        txtValue.Tag = txtValue.Text

        txtValue.Focus()
        ' From here on Tag holds the row being edited, which the LostFocus and KeyPress handlers
        ' read back.
        txtValue.Tag = lvi
        AddHandler txtValue.LostFocus, AddressOf Me.changeMetaDataValueTextBox_LostFocus
        AddHandler txtValue.KeyPress, AddressOf Me.changeMetaDataValueTextBox_KeyPress

    End Sub

    Private Sub changeMetaDataValueTextBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim txtValue As TextBox = CType(sender, TextBox)

        ' The handler is unhooked first, so disposing the box below cannot raise LostFocus a
        ' second time.
        RemoveHandler txtValue.LostFocus, AddressOf Me.changeMetaDataValueTextBox_LostFocus
        Dim lvi As ListViewItem = CType(txtValue.Tag, ListViewItem)

        Try
            ' The entry is written and the row refreshed only when the text differs from the
            ' current value, so unchanged text or a cancelled edit does nothing.
            If (txtValue.Text <> GetRealItemMetaDataValue(lvi)) Then
                ChangeMetaDataEntry(lvi.Tag, txtValue.Text)
                UpdateListView(lvi)
            End If
        Finally
            txtValue.Dispose()
        End Try

    End Sub

    Private Sub changeMetaDataValueTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim txtValue As TextBox = CType(sender, TextBox)
        Dim lvi As ListViewItem = CType(txtValue.Tag, ListViewItem)

        ' Enter and Escape both move focus back to the list, which raises LostFocus and so commits
        ' or drops the edit.
        If (e.KeyChar = Convert.ToChar(Keys.Enter)) Then
            lvi.Focused = True
            metaListView.Focus()
        ElseIf (e.KeyChar = Convert.ToChar(Keys.Escape)) Then
            ' Cancelling editing
            txtValue.Text = GetRealItemMetaDataValue(lvi)
            metaListView.Focus()
        End If

    End Sub

    Private Sub menuItemAddIptcTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' False asks the dialog for an IPTC tag and True for an EXIF tag; the dictionary is
        ' created on first use so an image without metadata can still get entries.
        Dim dlg As New AddNewTagDialog(False)
        If (dlg.ShowDialog = DialogResult.OK) Then
            If (iptcData Is Nothing) Then
                iptcData = New IptcDictionary
            End If

            ChangeMetaDataEntry(dlg.TagKey, dlg.TagValue)

            ' The whole list is rebuilt, so the new entry and, for a new dictionary, its separator
            ' row appear.
            UpdateListView()
            UpdateControlsEnabledState()
        End If
    End Sub

    Private Sub menuItemAddExifTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dlg As New AddNewTagDialog(True)
        If (dlg.ShowDialog = DialogResult.OK) Then
            If (exifData Is Nothing) Then
                exifData = New ExifDictionary
            End If

            ChangeMetaDataEntry(dlg.TagKey, dlg.TagValue)

            UpdateListView()
            UpdateControlsEnabledState()
        End If

    End Sub

    Private Sub metaListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles metaListView.SelectedIndexChanged
        Me.UpdateControlsEnabledState()
    End Sub

    Private Sub ChangeThumbnailButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles changeThumbnailButton.Click
        ' A failed load shows an error and leaves the existing thumbnail untouched.
        If openThumbnailFileDialog.ShowDialog <> DialogResult.OK Then Return

        Dim bmp As Dalrivex.GraphicsMill.Bitmap
        Try
            bmp = New Dalrivex.GraphicsMill.Bitmap(openThumbnailFileDialog.FileName)
        Catch ex As System.Exception
            MessageBox.Show("Specified file cannot be loaded.", "Opening file error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End Try
        ' A new dictionary needs Add, while an existing one is updated through the indexer, which
        ' works whether or not the key is already present.
        If exifData Is Nothing Then
            exifData = New ExifDictionary
            exifData.Add(ExifDictionary.Thumbnail, bmp)
        Else
            exifData(ExifDictionary.Thumbnail) = bmp
        End If
        ' The viewer and the EXIF dictionary share the new bitmap, so later resizing on save
        ' changes both.
        thumbnailBitmapViewer.Bitmap = bmp
        Me.UpdateControlsEnabledState()
        Me.UpdateListView()
    End Sub

    Private Sub menuItemDeleteTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Deleting is allowed only while the first tab, which holds the EXIF/IPTC list, is
        ' selected.
        If (tabControl.SelectedIndex = 0) Then
            DeleteSelectedMetaDataItems()
        End If
    End Sub

    Private Sub DeleteSelectedMetaDataItems()

        ' Removing selected items from the dictionary and the listbox
        Dim lvi As ListViewItem
        ' Each selected row with a key is removed from its dictionary; separator rows are skipped,
        ' and the list is rebuilt only after the loop, so the selection is not changed during it.
        For Each lvi In metaListView.SelectedItems
            If (Not lvi.Tag Is Nothing) Then
                DeleteMetaDataEntry(lvi.Tag)
            End If
        Next
        UpdateControlsEnabledState()
        UpdateListView()
    End Sub

    ''' <summary>
    ''' Refreshes only the edited row from the dictionary, so the displayed text shows the value as
    ''' stored, after type conversion, rather than as typed.
    ''' </summary>
    Private Sub UpdateListView(ByVal item As ListViewItem)
        Dim itemKey As Object = item.Tag

        item.SubItems(0).Text = String.Format("{0:X}", itemKey)
        If (IsExifKey(itemKey)) Then
            item.SubItems(1).Text = exifData.GetKeyDescription(itemKey)
            item.SubItems(2).Text = exifData.GetItemString(itemKey)
        Else
            item.SubItems(1).Text = iptcData.GetKeyDescription(itemKey)
            item.SubItems(2).Text = iptcData.GetItemString(itemKey)
        End If
    End Sub

    ''' <summary>
    ''' Removes one key from the parsed XMP data; the tree is not rebuilt here.
    ''' </summary>
    Private Sub DeleteXmpEntry(ByVal key As Object)
        xmpMetadata.Remove(key)
    End Sub

    'Fill treeview control using XMP data
    Private Sub LoadXmpIntoUI(ByVal xmp As XmpData, ByVal dstTreeView As TreeView)
        Dim tmpNode As TreeNode
        Dim xmpNode As TreeNode

        If IsNothing(xmp) Then
            Return
        End If

        'Getting namespace list and sorting it
        Dim index As Integer = 0
        ' Namespace prefixes are collected into an array and sorted, so the top-level nodes appear
        ' in alphabetical order.
        Dim strNamespaces As String() = New String(xmp.Namespaces.Length - 1) {}
        For Each xmpNs As XmpNamespace In xmp.Namespaces
            strNamespaces(index) = xmpNs.Prefix
            index += 1
        Next
        Array.Sort(strNamespaces)

        'Filling namespaces
        For Each strNs As String In strNamespaces
            ' The node shows the prefix up to its colon, and keys in that namespace are listed
            ' under it with the part after their colon.
            tmpNode = dstTreeView.Nodes.Add(strNs.Substring(0, strNs.IndexOf(":")))
            'Filing namespace properties
            For Each strKey As String In xmp.FindKeysByNamespace(XmpNamespace.GetNamespaceByPrefix(strNs))
                If (strKey.IndexOf(":") <> -1) Then
                    xmpNode = tmpNode.Nodes.Add(strKey.Substring(strKey.IndexOf(":") + 1))
                Else
                    xmpNode = tmpNode.Nodes.Add(strKey)
                End If
                ' The value is turned into child nodes or added to this node's text, depending on
                ' its XMP node type.
                Me.XmpValueToTreeNode(xmp(strKey), xmpNode)
            Next
        Next

        Me.UpdateControlsEnabledState()
    End Sub

    'Add XMP data to treeview
    Private Sub XmpValueToTreeNode(ByVal xmpValue As XmpNode, ByRef node As TreeNode)
        Dim nodeText As String

        If IsNothing(xmpValue) Then
            Throw New ArgumentNullException("xmpValue")
        End If

        nodeText = ""
        ' The value is sent to a helper by node type; the array and struct helpers call back into
        ' this method, so nested XMP values become deeper tree levels.
        Select Case xmpValue.NodeType
            'Simple property
            Case XmpNodeType.SimpleValue
                Me.XmpSimpleValueToTreeNode(xmpValue, node)
                'Array type
            Case XmpNodeType.OrderedArray
                Me.XmpArrayValueToTreeNode(xmpValue, node)
            Case XmpNodeType.UnorderedArray
                Me.XmpArrayValueToTreeNode(xmpValue, node)
            Case XmpNodeType.AlternativeArray
                Me.XmpArrayValueToTreeNode(xmpValue, node)
                'Struct type
            Case XmpNodeType.Struct
                Me.XmpStructureValueToTreeNode(xmpValue, node)
                'Lang Alt
            Case XmpNodeType.LocalizedText
                Me.XmpLocalizedTextValueToTreeNode(xmpValue, node)
        End Select

    End Sub

    'Add simple XMP value to treeview
    Private Sub XmpSimpleValueToTreeNode(ByVal xmpValue As XmpValueNode, ByRef node As TreeNode)
        'Check args
        If IsNothing(xmpValue) Then
            Throw New ArgumentNullException("xmpValue")
        End If

        'Simple property
        node.Text = node.Text & ": " & xmpValue.Value
    End Sub

    'Add array XMP value to treeview
    Private Sub XmpArrayValueToTreeNode(ByVal xmpValue As XmpArrayNode, ByRef node As TreeNode)
        Dim tmp As TreeNode
        'Check args
        If IsNothing(xmpValue) Then
            Throw New ArgumentNullException("xmpValue")
        End If

        'Array type
        For iItem As Integer = 0 To xmpValue.Count - 1
            tmp = node.Nodes.Add("[" + iItem.ToString + "]")
            XmpValueToTreeNode(xmpValue(iItem), tmp)
        Next
    End Sub

    'Add structure XMP value to treeview
    Private Sub XmpStructureValueToTreeNode(ByVal xmpValue As XmpStructNode, ByRef node As TreeNode)
        Dim tmp As TreeNode
        'Check args
        If IsNothing(xmpValue) Then
            Throw New ArgumentNullException("xmpValue")
        End If

        'Struct type
        For Each key As String In xmpValue.Keys
            tmp = node.Nodes.Add("[" + key + "]")
            XmpValueToTreeNode(xmpValue.Item(key), tmp)
        Next

    End Sub

    'Add localized text XMP value to treeview
    Private Sub XmpLocalizedTextValueToTreeNode(ByVal xmpValue As XmpLocalizedTextNode, ByRef node As TreeNode)
        'Check args
        If IsNothing(xmpValue) Then
            Throw New ArgumentNullException("xmpValue")
        End If

        'Lang Alt
        For Each key As String In xmpValue.Keys
            node.Nodes.Add("[" + key + "]: " + xmpValue.Item(key).ToString())
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds both metadata views from the fields each time; EXIF rows come before IPTC rows,
    ''' each group under its own light-blue separator row.
    ''' </summary>
    Private Sub UpdateListView()
        Me.metaListView.Items.Clear()
        Me.xmpTreeView.Nodes.Clear()

        If Not (Me.exifData Is Nothing) Then
            Me.InsertSeparatorIntoMetaListView("EXIF Information", System.Drawing.Color.LightBlue)
            Me.LoadMetaDataIntoUI(Me.exifData, Me.metaListView)
        End If

        If Not (Me.iptcData Is Nothing) Then
            Me.InsertSeparatorIntoMetaListView("IPTC Information", System.Drawing.Color.LightBlue)
            Me.LoadMetaDataIntoUI(Me.iptcData, Me.metaListView)
        End If

        If Not (Me.xmpString Is Nothing) Then
            Me.LoadXmpIntoUI(Me.xmpMetadata, Me.xmpTreeView)
        End If
    End Sub

    Private Sub menuItemOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Same steps as OpenToolStripMenuItem_Click: clear, create a reader, load, then dispose
        ' the reader.
        If (openFileDialog.ShowDialog <> DialogResult.OK) Then Return

        ' Reading a file
        EmptyContent()
        Try
            filename = openFileDialog.FileName
            formatReader = FormatManager.CreateFormatReader(filename)
        Catch ex As System.Exception
            ' A file the library cannot open leaves the form empty and both fields Nothing.
            MessageBox.Show("Cannot load specified file.", "Opening file error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            filename = Nothing
            formatReader = Nothing
            Return
        End Try

        ReloadContent()
        ' The reader is disposed and set to Nothing after loading; all later work uses only the
        ' copied fields and bitmaps.
        formatReader.Dispose()
        formatReader = Nothing

    End Sub

    Private Sub menuItemSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If (saveFileDialog.ShowDialog = DialogResult.OK) Then
            SaveContent(saveFileDialog.FileName)
        End If
    End Sub

    Private Sub SaveThumbnailButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles saveThumbnailButton.Click
        ' The placeholder is never saved as a thumbnail.
        If Me.thumbnailBitmapViewer.Bitmap Is Me.emptyBitmap Then
            Return
        End If

        If (saveFileDialog.ShowDialog = DialogResult.OK) Then
            Try
                ' Only library exceptions are caught here; the format comes from the chosen file
                ' name.
                thumbnailBitmapViewer.Bitmap.Save(saveFileDialog.FileName)
            Catch ex As Dalrivex.GraphicsMill.Exception
                MessageBox.Show(ex.Message, "Save operation has been failed.",
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If

    End Sub

    Private Sub menuItemSaveThumbnail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.SaveThumbnailButton_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemChangeThumbnail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.ChangeThumbnailButton_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' "Image loaded" means the main viewer is not showing the placeholder, and "thumbnail present"
    ''' means the same for the thumbnail viewer; every enabled flag derives from those two tests and
    ''' the list selection.
    ''' </summary>
    Private Sub UpdateControlsEnabledState()
        ' Updating thumbnail options
        Me.saveThumbnailButton.Enabled = (Me.thumbnailBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.menuItemSaveThumbnail.Enabled = (Me.thumbnailBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.changeThumbnailButton.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.menuItemChangeThumbnail.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)

        Me.menuItemSave.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)

        ' The delete menu item is updated only while the first tab is selected; on other tabs it
        ' keeps its last state.
        If Me.tabControl.SelectedIndex = 0 Then
            Me.menuItemDeleteTag.Enabled = (Me.metaListView.SelectedIndices.Count > 0)
        End If

        Me.menuItemAddExifTag.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.menuItemAddIptcTag.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.addExifTagToolBarButton.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.addIptcTagToolBarButton.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        ' Edit needs exactly one selected row, while remove accepts any number of selected rows.
        Me.editTagToolBarButton.Enabled = (Me.metaListView.SelectedIndices.Count = 1)
        Me.removeTagToolBarButton.Enabled = (Me.metaListView.SelectedIndices.Count > 0)

        Me.panToolBarButton.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.zoomInToolBarButton.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.zoomOutToolBarButton.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
        Me.zoomRectToolBarButton.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)

        Me.menuItemClose.Enabled = (Me.imageBitmapViewer.Bitmap IsNot Me.emptyBitmap)
    End Sub


    ''' <summary>
    ''' Clears the pushed state of all four navigation buttons, so they act as a group where only
    ''' one is pushed at a time.
    ''' </summary>
    Private Sub UnpushImageToolBarButtons()
        panToolBarButton.Pushed = False
        zoomInToolBarButton.Pushed = False
        zoomOutToolBarButton.Pushed = False
        zoomRectToolBarButton.Pushed = False
    End Sub

    ''' <summary>
    ''' The clicked button stays pushed and selects the matching navigator, which decides how mouse
    ''' actions on the image pan or zoom.
    ''' </summary>
    Private Sub imageToolBar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles imageToolBar.ButtonClick
        Me.UnpushImageToolBarButtons()
        e.Button.Pushed = True

        If e.Button.Equals(panToolBarButton) Then
            imageBitmapViewer.Navigator = imagePanNavigator
        ElseIf e.Button.Equals(zoomInToolBarButton) Then
            imageBitmapViewer.Navigator = imageZoomInNavigator
        ElseIf e.Button.Equals(zoomOutToolBarButton) Then
            imageBitmapViewer.Navigator = imageZoomOutNavigator
        ElseIf e.Button.Equals(zoomRectToolBarButton) Then
            imageBitmapViewer.Navigator = imageZoomRectangleNavigator
        End If
    End Sub

    Private Sub menuItemAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The About dialog is modal; Close runs after it returns.
        Dim dlg As New AboutForm
        dlg.ShowDialog()
        dlg.Close()
    End Sub

    Private Sub menuItemClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EmptyContent()
    End Sub

    Private Sub menuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        If (openFileDialog.ShowDialog <> DialogResult.OK) Then Return

        ' Reading a file
        EmptyContent()
        Try
            filename = openFileDialog.FileName
            formatReader = FormatManager.CreateFormatReader(filename)
        Catch ex As System.Exception
            MessageBox.Show("Cannot load specified file.", "Opening file error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            filename = Nothing
            formatReader = Nothing
            Return
        End Try

        ReloadContent()
        formatReader.Dispose()
        formatReader = Nothing
    End Sub
    ''' <summary>
    ''' Handles the Save menu item: asks for a target name and saves the image with its metadata.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemSave.Click
        If (saveFileDialog.ShowDialog = DialogResult.OK) Then
            SaveContent(saveFileDialog.FileName)
        End If
    End Sub
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemClose.Click
        EmptyContent()
    End Sub
    Private Sub ChangeThumbnailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemChangeThumbnail.Click
        Me.ChangeThumbnailButton_Click(Nothing, Nothing)
    End Sub

    Private Sub SaveThumbnailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemSaveThumbnail.Click
        Me.SaveThumbnailButton_Click(Nothing, Nothing)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same steps as menuItemAddExifTag_Click, reached through the menu item's Handles clause.
    ''' </summary>
    Private Sub AddEXIFTagToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemAddExifTag.Click
        Dim dlg As New AddNewTagDialog(True)
        If (dlg.ShowDialog = DialogResult.OK) Then
            If (exifData Is Nothing) Then
                exifData = New ExifDictionary
            End If

            ChangeMetaDataEntry(dlg.TagKey, dlg.TagValue)

            UpdateListView()
            UpdateControlsEnabledState()
        End If

    End Sub

    ''' <summary>
    ''' Same steps as menuItemAddIptcTag_Click for the IPTC dictionary.
    ''' </summary>
    Private Sub AddIPTCTagToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemAddIptcTag.Click

        Dim dlg As New AddNewTagDialog(False)
        If (dlg.ShowDialog = DialogResult.OK) Then
            If (iptcData Is Nothing) Then
                iptcData = New IptcDictionary
            End If

            ChangeMetaDataEntry(dlg.TagKey, dlg.TagValue)

            UpdateListView()
            UpdateControlsEnabledState()
        End If

    End Sub

    Private Sub DeleteSelectedTagsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuItemDeleteTag.Click
        If (tabControl.SelectedIndex = 0) Then
            DeleteSelectedMetaDataItems()
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim dlg As New AboutForm
        dlg.ShowDialog()
        dlg.Close()
    End Sub

    Private Sub mainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Shuts down the imaging library module while the form closes, after the user has finished
        ' with every bitmap and dictionary.
        GraphicsMillLibraryModule.ShutDown()
    End Sub
End Class
