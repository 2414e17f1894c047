' Windows Forms window that opens an AVI file, previews one of its frames with optional image,
' text and timer watermarks, and writes a watermarked copy. Every settings change calls
' UpdatePreview, which clones the stored clean frame and draws the enabled layers on the clone in
' the order image, text, timer. Applying builds an AviWriter: the picture and timer go into the
' writer's Watermark settings, and the text layer is drawn per frame in the DrawingWatermark
' handler, which also drives the progress bar. Audio streams are copied after all video frames.
' Whether _aviReader is Nothing decides which controls are enabled, and a small set of fields
' tracks the click-to-set-offset mode on the preview.
Imports System.Text
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.Drawing
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.WinControls
Imports System.ComponentModel

''' <summary>
''' Summary description for Form1.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Reader for the open source file. Being non-Nothing is the only flag IsAviOpened checks, and
    ''' ApplyWatermark enumerates its frames.
    ''' </summary>
    Private _aviReader As AviReader
    ''' <summary>
    ''' Picture set by LoadWatermarkBitmap. While it is Nothing the image layer is skipped in the
    ''' preview, and Apply refuses to run with the image watermark checked.
    ''' </summary>
    Private _imageWatermark As Bitmap
    ''' <summary>
    ''' Frame shown in the viewer with watermarks drawn on it. Each preview update rebuilds it from
    ''' a clone of _cleanFrameImage.
    ''' </summary>
    Private _previewImage As Bitmap
    ''' <summary>
    ''' Unmarked sample frame from the source, held as 24bpp RGB or 32bpp ARGB so text and pictures
    ''' can be drawn onto its clones.
    ''' </summary>
    Private _cleanFrameImage As Bitmap

    ' Text watermark properties
    Private _textFont As Dalrivex.GraphicsMill.Drawing.Font
    ''' <summary>
    ''' Paired with _textFont. The font dialog replaces both together, and every text draw uses them
    ''' as a pair.
    ''' </summary>
    Private _textBrush As SolidBrush

    ' Timer watermark properties
    Private _timerFont As Dalrivex.GraphicsMill.Drawing.Font
    ''' <summary>
    ''' Paired with _timerFont. Used for the preview and handed to the writer as the timer brush.
    ''' </summary>
    Private _timerBrush As SolidBrush

    ' For selection offset
    Private _waitingForOffset As Boolean
    ''' <summary>
    ''' Offset boxes that the next left click on the preview will fill, together with
    ''' _waitingForOffset, which marks that a pick is pending. PointOffset sets them.
    ''' </summary>
    Private _xTextBox, _yTextBox As TextBox
    ''' <summary>
    ''' Checkbox that started the pending pick. PointOffset unchecks it before another box takes
    ''' over, so only one pick can be pending at a time.
    ''' </summary>
    Private _pointCheckbox As CheckBox

    Public Sub New()
        'Necesserily should be the FIRST STATEMENT in your application's main form.
        If Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired = True Or Licensing.AviProcessorLicenseInformationProvider.AviReaderLicenseInformation.LicenseKeyIsExpired Then
            MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.dalrivex.com", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The process ends here, so InitializeComponent and the rest of the constructor never
            ' run when either license key has expired.
            Environment.Exit(1)
        End If

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        ' Must follow InitializeComponent, because it fills combo boxes and dialogs that the
        ' designer creates.
        InitializeSample()
    End Sub

#Region "Other Code"

    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

#Region "Sample gui"

    Private Sub InitializeSample()
        ' The watermark picture dialog offers every format the codec manager can load.
        imageWatermarkOpenFileDialog.Filter = Codecs.FormatManager.FilterStringForLoad

        ' Items are the enum's names in the order Enum.GetNames returns them. Index 1 then selects
        ' the second of these as the default combine mode.
        FillComboBoxWithEnumMembers(GetType(CombineMode), imageCombineModeComboBox)
        imageCombineModeComboBox.SelectedIndex = 1

        ' The timer style starts on the first name, as set by FillComboBoxWithEnumMembers.
        FillComboBoxWithEnumMembers(GetType(AviTimerStyle), timerStyleComboBox)

        ' Text and timer both start as size 23 Tahoma in black. The font dialogs replace these
        ' objects rather than change them.
        _textFont = New Dalrivex.GraphicsMill.Drawing.Font("Tahoma", 23)
        _textBrush = New SolidBrush(RgbColor.Black)

        _timerFont = New Dalrivex.GraphicsMill.Drawing.Font("Tahoma", 23)
        _timerBrush = New SolidBrush(RgbColor.Black)

        ' With no file open yet, this disables the viewer, the three watermark checkboxes and the
        ' Apply menu item.
        UpdateUIEnableState()
    End Sub

    ''' <summary>
    ''' Fills the list with the enum's names as plain strings and selects the first one.
    ''' GetEnumFromComboBox parses these strings back, so both must be given the same enum type.
    ''' Setting SelectedIndex can raise SelectedIndexChanged, which reaches UpdatePreview; with no
    ''' file open that only clears the viewer.
    ''' </summary>
    Private Sub FillComboBoxWithEnumMembers(ByVal enumType As Type, ByVal comboBox As ComboBox)
        comboBox.Items.Clear()

        Dim items() As String = System.Enum.GetNames(enumType)
        Dim item As String
        For Each item In items
            comboBox.Items.Add(item)
        Next

        comboBox.SelectedIndex = 0
    End Sub

    '''<summary>
    '''   Return True if source Avi file is opened, and False otherwise
    '''</summary>
    '''<returns> Boolean  </returns>
    Private Function IsAviOpened() As Boolean
        Return Not IsNothing(_aviReader)
    End Function

    Private Sub OpenSrcAvi()
        ' Closing before the dialog opens means that cancelling it leaves no file open.
        If IsAviOpened() Then CloseSrcAvi()

        If aviOpenFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        Try
            _aviReader = New AviReader(aviOpenFileDialog.FileName)
            ' The sample frame is index 25, or the last frame when the file is shorter. For
            ' example, with FrameCount 10, Math.Min(25, 9) gives index 9.
            Dim frame As Codecs.IFrame = _aviReader.LoadFrame(Math.Min(25, _aviReader.FrameCount - 1))
            _cleanFrameImage = New Bitmap
            frame.GetBitmap(_cleanFrameImage)

            ' For watermark drawing we need bitmap with RGB or ARGB pixel format, but AviReader.LoadFrame function can return bitmap with BGR or BGRA pixel format, so we should convert it to RGB format.
            If _cleanFrameImage.PixelFormat <> PixelFormat.Format24bppRgb And _cleanFrameImage.PixelFormat <> PixelFormat.Format32bppArgb Then
                ' Converts in place, so the stored clean frame keeps the converted format for the
                ' rest of the session.
                _cleanFrameImage.ColorManagement.Convert(PixelFormat.Format24bppRgb)
            End If
        Catch ex As System.Exception
            ' Only a message is shown. The enable-state and preview refresh below still run
            ' whatever the outcome.
            MessageBox.Show("Sample error. Cannot open specified AVI file.", "GraphicsMill", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        UpdateUIEnableState()
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Releases the reader, the clean frame and the preview, and sets them to Nothing so
    ''' IsAviOpened reports False. The refresh at the end then blanks the viewer.
    ''' </summary>
    Private Sub CloseSrcAvi()
        If Not IsAviOpened() Then Exit Sub

        _aviReader.Dispose()
        _aviReader = Nothing

        If Not IsNothing(_cleanFrameImage) Then
            _cleanFrameImage.Dispose()
            _cleanFrameImage = Nothing
        End If

        If Not IsNothing(_previewImage) Then
            _previewImage.Dispose()
            _previewImage = Nothing
        End If

        UpdateUIEnableState()
        UpdatePreview()
    End Sub

    '''<summary>
    '''   Set correct enable state for all UI controls.
    '''</summary>
    Private Sub UpdateUIEnableState()

        ' The viewer, the three master checkboxes and Apply follow whether a file is open. The
        ' detail controls below follow only their own group's checkbox.
        previewBitmapViewer.Enabled = IsAviOpened()

        drawImageWatermarkCheckBox.Enabled = IsAviOpened()
        drawTextWatermarkCheckBox.Enabled = IsAviOpened()
        drawTimerWatermarkCheckBox.Enabled = IsAviOpened()

        applyMenuItem.Enabled = IsAviOpened()

        ' Image watermark settings.
        imageFilenameTextBox.Enabled = drawImageWatermarkCheckBox.Checked
        imageXOffsetTextBox.Enabled = drawImageWatermarkCheckBox.Checked
        imageYOffsetTextBox.Enabled = drawImageWatermarkCheckBox.Checked
        browseImageButton.Enabled = drawImageWatermarkCheckBox.Checked
        imageCombineModeComboBox.Enabled = drawImageWatermarkCheckBox.Checked
        pointImageWatermarkCheckBox.Enabled = drawImageWatermarkCheckBox.Checked


        ' Text watermark settings.
        textWatermarkTextBox.Enabled = drawTextWatermarkCheckBox.Checked
        textXOffsetTextBox.Enabled = drawTextWatermarkCheckBox.Checked
        textYOffsetTextBox.Enabled = drawTextWatermarkCheckBox.Checked
        textFontButton.Enabled = drawTextWatermarkCheckBox.Checked
        pointTextWatermarkCheckBox.Enabled = drawTextWatermarkCheckBox.Checked

        ' Timer watermark settings.
        timerFormatTextBox.Enabled = drawTimerWatermarkCheckBox.Checked
        timerPrefixTextBox.Enabled = drawTimerWatermarkCheckBox.Checked
        timerSuffixTextBox.Enabled = drawTimerWatermarkCheckBox.Checked
        timerXOffsetTextBox.Enabled = drawTimerWatermarkCheckBox.Checked
        timerYOffsetTextBox.Enabled = drawTimerWatermarkCheckBox.Checked
        timerStyleComboBox.Enabled = drawTimerWatermarkCheckBox.Checked
        timerFontButton.Enabled = drawTimerWatermarkCheckBox.Checked
        pointTimerWatermarkCheckBox.Enabled = drawTimerWatermarkCheckBox.Checked
    End Sub

    '''<summary>
    '''   This function updates preview image with new watermark settings.
    '''</summary>
    Private Sub UpdatePreview()
        ' With no file open, any leftover preview is disposed and the viewer is blanked instead of
        ' being drawn.
        If Not IsAviOpened() Then
            If Not IsNothing(_previewImage) Then
                _previewImage.Dispose()
                _previewImage = Nothing
            End If

            previewBitmapViewer.Bitmap = Nothing
            Exit Sub
        End If

        ' Function is executed within try..catch block because there is possibility that error occured during 
        ' drawing to preview image. If error occurs, what means that settings are invalid - user warned about during Apply method.

        Try
            ' Each update starts from unmarked pixels, so old watermark positions never build up.
            ' Layers drawn later cover earlier ones where they overlap.
            _previewImage = _cleanFrameImage.Clone()

            UpdateImageWatermarkPreview()
            UpdateTextWatermarkPreview()
            UpdateTimerWatermarkPreview()

            previewBitmapViewer.Bitmap = _previewImage
        Catch ex As System.Exception
            ' The half-drawn preview is dropped. A bad custom timer format is one input that ends
            ' up here.
            If Not IsNothing(_previewImage) Then
                _previewImage.Dispose()
                _previewImage = Nothing
            End If
            MessageBox.Show("Error occurred during preview update.")
        End Try
    End Sub

    '''<summary>
    '''   This function updates preview image with current image watermark settings.
    '''</summary>
    Private Sub UpdateImageWatermarkPreview()
        ' All three layer methods share this guard, so UpdatePreview must create _previewImage
        ' before it calls them.
        If IsNothing(_previewImage) Then
            Throw New ApplicationException("Internal sample error. Preview bitmap should be initialized before method call.")
        End If

        ' The layer is skipped when its box is unchecked or no picture is loaded, so the preview
        ' shows no image until a file is chosen.
        If Not drawImageWatermarkCheckBox.Checked Or IsNothing(_imageWatermark) Then Exit Sub

        Dim combineMode As CombineMode = CType(GetEnumFromComboBox(GetType(CombineMode), imageCombineModeComboBox), CombineMode)
        ' ParseOffsetDef means an empty or non-numeric box previews at (0,0) instead of failing.
        ' Apply uses the stricter ParseOffset.
        Dim offset As Point = ParseOffsetDef(imageXOffsetTextBox, imageYOffsetTextBox)

        ' Convert watermark image to pixel format of cleanFrame.
        Dim convertedWatermark As Bitmap
        ' Extended, non-RGB or indexed pictures, such as a palette image, are converted to the
        ' frame's pixel format with colour management off. All other pictures are drawn as they
        ' are.
        If PixelFormatUtils.IsExtended(_imageWatermark.PixelFormat) Or Not PixelFormatUtils.IsRgb(_imageWatermark.PixelFormat) Or PixelFormatUtils.IsIndexed(_imageWatermark.PixelFormat) Then
            convertedWatermark = New Bitmap
            Dim converter As New PixelFormatConverter
            converter.DestinationPixelFormat = _cleanFrameImage.PixelFormat
            converter.ColorManagementEnabled = False
            converter.ApplyTransform(_imageWatermark, convertedWatermark)
        Else
            convertedWatermark = _imageWatermark
        End If

        ' Drawn at the source picture's own width and height, with its top-left corner at the
        ' offset, full opacity and the chosen combine mode.
        convertedWatermark.Draw(_previewImage, offset.X, offset.Y, _imageWatermark.Width, _imageWatermark.Height, combineMode, 1.0F, InterpolationMode.Low)
    End Sub

    '''<summary>
    '''   This function updates preview image with current text watermark settings.
    '''</summary>
    Private Sub UpdateTextWatermarkPreview()
        If IsNothing(_previewImage) Then
            Throw New ApplicationException("Internal sample error. Preview bitmap should be initialized before method call.")
        End If

        If Not drawTextWatermarkCheckBox.Checked Then Exit Sub

        Dim offset As Point = ParseOffsetDef(textXOffsetTextBox, textYOffsetTextBox)

        ' Uses the same font, brush and offset source that DrawTextCallback uses during Apply,
        ' except that offset errors fall back to (0,0) here.
        DrawTextOnBitmap(_previewImage, textWatermarkTextBox.Text, offset, _textFont, _textBrush)
    End Sub

    '''<summary>
    '''   This function updates preview image with current timer watermark settings.
    '''</summary>
    Private Sub UpdateTimerWatermarkPreview()
        If IsNothing(_previewImage) Then
            Throw New ApplicationException("Internal sample error. Preview bitmap should be initialized before method call.")
        End If

        ' The timer layer is built as prefix, then the time text, then suffix, and drawn with the
        ' timer font and brush.
        If Not drawTimerWatermarkCheckBox.Checked Then Exit Sub

        Dim offset As Point = ParseOffsetDef(timerXOffsetTextBox, timerYOffsetTextBox)
        Dim timerStyle As AviTimerStyle = CType(GetEnumFromComboBox(GetType(AviTimerStyle), timerStyleComboBox), AviTimerStyle)
        Dim builder As New StringBuilder

        builder.Append(timerPrefixTextBox.Text)
        ' The preview always shows the current clock time, not a time taken from the frame.
        builder.Append(GetTimerString(timerStyle))
        builder.Append(timerSuffixTextBox.Text)

        DrawTextOnBitmap(_previewImage, builder.ToString(), offset, _timerFont, _timerBrush)
    End Sub

    ''' <summary>
    ''' Gets GDI graphics for the bitmap and draws the text with its top-left corner at the offset.
    ''' The Finally block releases the graphics even when drawing throws. Both the preview and the
    ''' per-frame callback draw text through this method.
    ''' </summary>
    Private Sub DrawTextOnBitmap(ByVal bitmap As Bitmap, ByVal text As String, ByVal offset As Point, ByVal font As Dalrivex.GraphicsMill.Drawing.Font, ByVal brush As SolidBrush)
        Dim graphics As GdiGraphics = bitmap.GetGdiGraphics()
        Try
            graphics.DrawString(text, font, brush, offset.X, offset.Y)
        Finally
            graphics.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' CustomFormat uses the format box as a DateTime format string. Other styles use the culture's
    ''' long time pattern "T", and FancyTime adds ".21" to it. For example, 14:05:09 becomes
    ''' "14:05:09.21" in a culture whose pattern is HH:mm:ss. A format string that is not valid
    ''' throws, and UpdatePreview's handler catches it.
    ''' </summary>
    Private Function GetTimerString(ByVal style As AviTimerStyle) As String
        Dim result As String

        If style = AviTimerStyle.CustomFormat Then
            result = DateTime.Now.ToString(timerFormatTextBox.Text)
        Else
            result = DateTime.Now.ToString("T")
            If style = AviTimerStyle.FancyTime Then
                result += ".21"
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Order of work: pick the output file, validate, open the writer, set the watermarks, copy
    ''' every frame, copy the audio, then close.
    ''' </summary>
    Private Sub ApplyWatermark()
        If Not IsAviOpened() Then Throw New ApplicationException("Internal sample error. Source AVI should be opened before applying watermark.")

        ' Cancelling the save dialog ends the method before any check or output runs.
        If aviSaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' This check runs before the writer is created, so this case shows a message instead of
        ' reaching the general error handler.
        If drawImageWatermarkCheckBox.Checked And IsNothing(_imageWatermark) Then
            MessageBox.Show("Please select image for ImageWatermark")
            imageFilenameTextBox.Focus()

            Exit Sub
        End If

        Try
            ' The maximum is the last frame index, so each e.FrameIndex set in DrawTextCallback
            ' fits. With 100 frames the range is 0 to 99.
            progressBar.Maximum = _aviReader.FrameCount - 1
            progressBar.Value = 0
            progressBar.Visible = True

            Dim writer As New AviWriter
            ' The source's compressor is kept only if it can encode. Otherwise VerifyCompressor
            ' supplies its fallback handler.
            writer.CompressorHandler = VerifyCompressor(_aviReader.CompressorHandler)
            ' Keeping the source frame rate keeps the playback timing of the copy the same as the
            ' original.
            writer.FramesPerSecond = _aviReader.FramesPerSecond
            writer.Open(aviSaveFileDialog.FileName)

            ' Runs after Open and before any frame is added. It throws when no watermark is
            ' checked or an offset box is empty or not an integer, which sends control to the
            ' Catch below.
            InitializeWatermarkSettings(writer)

            Dim frame As AviFrame
            ' The handler attached in InitializeWatermarkSettings receives each frame's bitmap and
            ' index, which is where the text layer and the progress update happen.
            For Each frame In _aviReader
                writer.AddFrame(frame)
            Next

            ' Audio is added only after every video frame has been written.
            CopyAudio(writer, _aviReader)

            writer.Close()
            writer.Dispose()
        Catch ex As System.Exception
            ' Any failure, including the validation messages thrown as ApplicationException, ends
            ' here with the exception text appended.
            MessageBox.Show("Error. Cannot apply watermark." + ex.Message)
            Exit Sub
        Finally
            ' The progress bar is hidden in every outcome, including success, failure and early
            ' exit.
            progressBar.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a compressor for the handler. It returns the handler unchanged only when a
    ''' compressor is found and supports encoding. A missing compressor, a decode-only compressor or
    ''' a lookup that throws all give DefaultHandler.
    ''' </summary>
    Private Function VerifyCompressor(ByVal compressorHandler As Integer) As Integer
        Const DefaultHandler As Integer = &H4356534D

        Dim compressor As AviCompressor
        Try
            compressor = AviCompressor.GetVideoCompressor(compressorHandler)
            If IsNothing(compressor) OrElse Not compressor.SupportsEncoding Then
                Return DefaultHandler
            Else
                Return compressorHandler
            End If

        Catch ex As Exception
            Return DefaultHandler
        End Try
    End Function

    '''<summary>
    '''   Initialize writer watermark settings.
    '''</summary>
    Private Sub InitializeWatermarkSettings(ByVal writer As AviWriter)
        ' At least one watermark kind must be checked, or there is nothing to apply.
        If Not drawImageWatermarkCheckBox.Checked AndAlso Not drawTextWatermarkCheckBox.Checked AndAlso Not drawTimerWatermarkCheckBox.Checked Then
            Throw New ApplicationException(" Please select at least one watermark.")
        End If

        If drawImageWatermarkCheckBox.Checked Then
            writer.Watermark.BitmapVisible = True
            writer.Watermark.Bitmap = _imageWatermark
            ' Unlike the preview, ParseOffset throws on an empty or non-numeric offset, so bad
            ' input stops the Apply.
            writer.Watermark.BitmapOffset = ParseOffset(imageXOffsetTextBox, imageYOffsetTextBox)
            writer.Watermark.BitmapCombineMode = CType(GetEnumFromComboBox(GetType(CombineMode), imageCombineModeComboBox), CombineMode)
        Else
            writer.Watermark.BitmapVisible = False
        End If

        ' Attached whatever boxes are checked, because the handler also drives the progress bar.
        ' It draws text only when the text box is checked, since text is not one of the writer's
        ' watermark properties.
        AddHandler writer.Watermark.DrawingWatermark, AddressOf DrawTextCallback

        ' Check and set timer watermark settings.
        If drawTimerWatermarkCheckBox.Checked Then
            writer.Watermark.TimerVisible = True
            ' The format text is passed on even when the style is not CustomFormat.
            writer.Watermark.TimerFormat = timerFormatTextBox.Text
            writer.Watermark.TimerSuffix = timerSuffixTextBox.Text
            writer.Watermark.TimerPrefix = timerPrefixTextBox.Text
            writer.Watermark.TimerFont = _timerFont
            writer.Watermark.TimerBrush = _timerBrush
            writer.Watermark.TimerOffset = ParseOffset(timerXOffsetTextBox, timerYOffsetTextBox)
            writer.Watermark.TimerStyle = CType(GetEnumFromComboBox(GetType(AviTimerStyle), timerStyleComboBox), AviTimerStyle)
        Else
            ' Without this, an unchecked timer box would still need the writer's timer to be
            ' turned off explicitly, so it is set False here.
            writer.Watermark.TimerVisible = False
        End If

    End Sub

    ''' <summary>
    ''' Turns the selected name back into an enum value. This relies on the items being the enum's
    ''' own names, as FillComboBoxWithEnumMembers adds them.
    ''' </summary>
    Private Function GetEnumFromComboBox(ByVal enumType As Type, ByVal comboBox As ComboBox) As Object
        Return System.Enum.Parse(enumType, comboBox.SelectedItem.ToString())
    End Function

    ''' <summary>
    ''' Runs for each frame during Apply. It moves the progress bar to the frame's index, then pumps
    ''' messages so the form can repaint during the frame loop. The text and offset are read from
    ''' the controls on every call, then the text is drawn onto e.Bitmap.
    ''' </summary>
    Private Sub DrawTextCallback(ByVal sender As Object, ByVal e As AviDrawWatermarkEventArgs)
        progressBar.Value = e.FrameIndex

        ' Need to call DoEvents  because we processing calculations. But this is not recommended by 'The best practices' guideline.
        Application.DoEvents()

        If drawTextWatermarkCheckBox.Checked Then
            Dim offset As Point = ParseOffset(textXOffsetTextBox, textYOffsetTextBox)
            DrawTextOnBitmap(e.Bitmap, textWatermarkTextBox.Text, offset, _textFont, _textBrush)
        End If
    End Sub

    Private Function ParseOffset(ByVal xTextBox As TextBox, ByVal yTextBox As TextBox) As Point
        ' Empty boxes get their own message before any parsing.
        If xTextBox.Text = "" Or yTextBox.Text = "" Then Throw New ApplicationException("Error. Offset TextBox cannot be empty.")

        Dim result As New Point(0, 0)
        Try
            ' Integer.Parse accepts text such as "12" or "-5". Text such as "1.5" or "abc" fails
            ' and is reported again as an ApplicationException.
            result.X = Integer.Parse(xTextBox.Text)
            result.Y = Integer.Parse(yTextBox.Text)
        Catch ex As System.Exception
            Throw New ApplicationException("Cannot parse entered offset value.")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Any failure gives (0,0). For example, x "40" with y "" gives (0,0), not (40,0), because
    ''' ParseOffset throws before either value is assigned.
    ''' </summary>
    Private Function ParseOffsetDef(ByVal xTextBox As TextBox, ByVal yTextBox As TextBox) As Point
        Dim result As Point
        Try
            result = ParseOffset(xTextBox, yTextBox)
        Catch
            result = New Point(0, 0)
        End Try

        Return result
    End Function

    '''<summary>
    ''' Copy all audio streams from reader to writer.
    '''</summary>
    Private Sub CopyAudio(ByVal writer As Codecs.AviWriter, ByVal reader As Codecs.AviReader)
        Dim audioStreamNum As Integer
        ' One AddAudioStream call is made for each source audio stream. A file with no audio gives
        ' a count of 0, so the loop body never runs.
        For audioStreamNum = 0 To reader.AudioManager.AudioStreamCount - 1
            writer.AudioManager.AddAudioStream(reader.AudioManager, audioStreamNum, 0, 0, False)
        Next
    End Sub

    '''<summary>
    '''   Show dialog to select text watermark font.
    '''</summary>
    Private Sub SelectTextWatermarkFont()
        ' The dialog is seeded with the current font and colour, converted to their System.Drawing
        ' forms.
        textWatermarkFontDialog.Font = CType(_textFont, System.Drawing.Font)
        textWatermarkFontDialog.Color = _textBrush.Color.ToGdiplusColor()

        Dim brush As SolidBrush
        Dim font As Dalrivex.GraphicsMill.Drawing.Font

        ' Cancelling leaves the current font and brush unchanged.
        If Not SelectFont(textWatermarkFontDialog, font, brush) Then Exit Sub

        ' A conversion failure inside SelectFont returns True with both outputs Nothing, and that
        ' case is reported here.
        If IsNothing(font) Or IsNothing(brush) Then
            MessageBox.Show("An error occurred during choosing text watermark font")
            Exit Sub
        End If

        ' Both are replaced before the preview is redrawn, so the new font is used at once.
        _textFont = font
        _textBrush = brush

        UpdatePreview()
    End Sub

    '''<summary>
    '''   Show dialog to select timer watermark font.
    '''</summary>
    Private Sub SelectTimerWatermarkFont()
        ' Same steps as the text version, but applied to the timer font and brush fields.
        timerWatermarkFontDialog.Font = CType(_timerFont, System.Drawing.Font)
        timerWatermarkFontDialog.Color = _timerBrush.Color.ToGdiplusColor()

        Dim brush As SolidBrush
        Dim font As Dalrivex.GraphicsMill.Drawing.Font

        If Not SelectFont(timerWatermarkFontDialog, font, brush) Then Exit Sub

        If IsNothing(font) Or IsNothing(brush) Then
            MessageBox.Show("An error occurred during choosing timer watermark font")
            Exit Sub
        End If

        _timerFont = font
        _timerBrush = brush

        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Returns False only when the dialog is cancelled. Both outputs are reset first, so the caller
    ''' never gets stale values, and they stay Nothing if the conversion throws.
    ''' </summary>
    Private Function SelectFont(ByVal fontDialog As FontDialog, ByRef font As Dalrivex.GraphicsMill.Drawing.Font, ByRef brush As SolidBrush) As Boolean
        font = Nothing
        brush = Nothing

        If fontDialog.ShowDialog() <> DialogResult.OK Then Return False

        Try
            font = New Dalrivex.GraphicsMill.Drawing.Font(fontDialog.Font)
            brush = New SolidBrush(CType(fontDialog.Color, RgbColor))
        Catch ex As Exception
            font = Nothing
            brush = Nothing
            Return True
        End Try

        Return True
    End Function

    Private Sub LoadWatermarkBitmap()
        If imageWatermarkOpenFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' The old picture is disposed before loading, so a failed load leaves no image watermark
        ' and a blank filename box.
        If Not IsNothing(_imageWatermark) Then
            _imageWatermark.Dispose()
            _imageWatermark = Nothing
        End If

        Try
            _imageWatermark = New Bitmap(imageWatermarkOpenFileDialog.FileName)
            imageFilenameTextBox.Text = imageWatermarkOpenFileDialog.FileName
        Catch
            MessageBox.Show("Cannot load specified image for watermark.")
            imageFilenameTextBox.Text = ""
            _imageWatermark = Nothing
        End Try

        ' The preview is redrawn after any load attempt, so it shows the new picture or no picture
        ' at all.
        UpdatePreview()
    End Sub

#Region "Functions for selection points."

    ''' <summary>
    ''' Cancels any pending pick, then starts a new pick if the given box is checked. Setting a
    ''' stored box's Checked to False raises its CheckedChanged, which calls this method again. That
    ''' nested call finds the same box still stored, clears the state, and exits because the box is
    ''' unchecked.
    ''' </summary>
    Private Sub PointOffset(ByVal xTextBox As TextBox, ByVal yTextBox As TextBox, ByVal pointCheckbox As CheckBox)
        ' Unckeck previously selected checkbox, if its exist
        If Not IsNothing(_pointCheckbox) Then
            _pointCheckbox.Checked = False
            _pointCheckbox = Nothing
            _waitingForOffset = False
            previewBitmapViewer.Cursor = Cursors.Arrow
        End If

        ' When this call comes from a box being unchecked, clearing the state above is all that is
        ' needed.
        If Not pointCheckbox.Checked Then Exit Sub

        _xTextBox = xTextBox
        _yTextBox = yTextBox
        _pointCheckbox = pointCheckbox
        _waitingForOffset = True
        ' The cross cursor shows that the next left click on the preview will set an offset.
        previewBitmapViewer.Cursor = Cursors.Cross
    End Sub

    Private Sub OnPreviewBitmapMouseDown(ByVal x As Integer, ByVal y As Integer)
        ' Outside pick mode a click only resets the cursor.
        If Not _waitingForOffset Then
            previewBitmapViewer.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' Converts the click from control coordinates to pixel coordinates of the displayed
        ' bitmap, so the offset matches where the watermark will be drawn.
        Dim offset As PointF = previewBitmapViewer.ControlToWorkspace( _
                                                        New Point(x, y), _
                                                        Unit.Pixel)

        ' Each assignment raises TextChanged and so calls UpdatePreview. The preview therefore
        ' redraws once with the new X and the old Y, then again with both new values.
        _xTextBox.Text = offset.X.ToString()
        _yTextBox.Text = offset.Y.ToString()

        ' Unchecking raises CheckedChanged, which reaches PointOffset and clears the stored pick
        ' state.
        _pointCheckbox.Checked = False

        _waitingForOffset = False
    End Sub

#End Region

#End Region

#Region "Sample gui events implementation"

    Private Sub browseImageButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles browseImageButton.Click
        LoadWatermarkBitmap()
    End Sub

    Private Sub textFontButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles textFontButton.Click
        SelectTextWatermarkFont()
    End Sub

    Private Sub timerFontButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles timerFontButton.Click
        SelectTimerWatermarkFont()
    End Sub

    ''' <summary>
    ''' Checking or unchecking a watermark kind enables or disables its detail controls and redraws
    ''' the preview.
    ''' </summary>
    Private Sub drawImageWatermarkCheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drawImageWatermarkCheckBox.CheckStateChanged
        UpdateUIEnableState()
        UpdatePreview()
    End Sub

    Private Sub drawTextWatermarkCheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drawTextWatermarkCheckBox.CheckStateChanged
        UpdateUIEnableState()
        UpdatePreview()
    End Sub

    Private Sub drawTimerWatermarkCheckBox_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles drawTimerWatermarkCheckBox.CheckStateChanged
        UpdateUIEnableState()
        UpdatePreview()
    End Sub

    Private Sub imageCombineModeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles imageCombineModeComboBox.SelectedIndexChanged
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Every keystroke in an offset box rebuilds the whole preview from the clean frame.
    ''' </summary>
    Private Sub imageXOffsetTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles imageXOffsetTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub imageYOffsetTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles imageYOffsetTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub textWatermarkTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textWatermarkTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub textXOffsetTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textXOffsetTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub textYOffsetTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textYOffsetTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub timerFormatTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles timerFormatTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub timerPrefixTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles timerPrefixTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub timerSuffixTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles timerSuffixTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub timerXOffsetTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles timerXOffsetTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub timerYOffsetTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles timerYOffsetTextBox.TextChanged
        UpdatePreview()
    End Sub

    Private Sub previewBitmapViewer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles previewBitmapViewer.MouseDown
        ' Only left clicks take part in offset picking.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then OnPreviewBitmapMouseDown(e.X, e.Y)
    End Sub

    Private Sub timerStyleComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles timerStyleComboBox.SelectedIndexChanged
        UpdatePreview()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        OpenSrcAvi()
    End Sub

    Private Sub ApplyWatermarkSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles applyMenuItem.Click
        ApplyWatermark()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim af As New AboutForm
        ' Show opens the About window without blocking the main form.
        af.Show()
    End Sub

#End Region

    ''' <summary>
    ''' All three point checkboxes share PointOffset, each passing its own pair of offset boxes.
    ''' </summary>
    Private Sub pointImageWatermarkCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pointImageWatermarkCheckBox.CheckedChanged
        PointOffset(imageXOffsetTextBox, imageYOffsetTextBox, pointImageWatermarkCheckBox)
    End Sub

    Private Sub pointTextWatermarkCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pointTextWatermarkCheckBox.CheckedChanged
        PointOffset(textXOffsetTextBox, textYOffsetTextBox, pointTextWatermarkCheckBox)
    End Sub

    Private Sub pointTimerWatermarkCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pointTimerWatermarkCheckBox.CheckedChanged
        PointOffset(timerXOffsetTextBox, timerYOffsetTextBox, pointTimerWatermarkCheckBox)
    End Sub

#End Region
End Class
