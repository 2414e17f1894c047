' Builds a business card preview by reading a layered PSD file and redrawing its text layers with
' the values the user entered. On the first request, the page takes those values from its text
' fields. Afterwards, the remote-scripting method Refresh takes them from the posted form. Both
' paths build a table keyed by layer name and pass it, with the PSD path, to RasterizePsd, then
' show the returned bitmap in the viewer.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.WebControls
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.Transforms


Public Class BusinessCardEditor
    Inherits System.Web.UI.Page

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            'The first page request
            Dim updatedLayers As Hashtable = New Hashtable()
            ' Keys must match PSD layer names exactly; a layer whose name has no entry, or whose
            ' value is Nothing, is drawn from the file unchanged.
            updatedLayers.Add("FullName", TextFullName.Value)
            updatedLayers.Add("Position", TextPosition.Value)
            updatedLayers.Add("PhoneFax", TextPhoneFax.Value)
            updatedLayers.Add("Mobile", TextMobile.Value)
            updatedLayers.Add("Email", TextEmail.Value)
            updatedLayers.Add("Website", TextWebsite.Value)

            Me.BitmapViewer1.Bitmap = RasterizePsd(Server.MapPath("TestImages/BusinessCard.psd"), updatedLayers)
        End If
    End Sub

    <RemoteScriptingMethodAttribute()> Public Sub Refresh()
        Dim updatedLayers As Hashtable = New Hashtable()
        ' Request.Form yields Nothing for a field missing from the post, so that layer keeps its
        ' original content.
        updatedLayers.Add("FullName", Request.Form("TextFullName"))
        updatedLayers.Add("Position", Request.Form("TextPosition"))
        updatedLayers.Add("PhoneFax", Request.Form("TextPhoneFax"))
        updatedLayers.Add("Mobile", Request.Form("TextMobile"))
        updatedLayers.Add("Email", Request.Form("TextEmail"))
        updatedLayers.Add("Website", Request.Form("TextWebsite"))

        Me.BitmapViewer1.Bitmap = RasterizePsd(Server.MapPath("TestImages/BusinessCard.psd"), updatedLayers)
    End Sub

    Function RasterizePsd(ByVal inputFilename As String, ByVal updatedLayers As Hashtable) As Bitmap
        Dim reader As AdvancedPsdReader = New AdvancedPsdReader(inputFilename)
        Dim resultBitmap As Bitmap = New Bitmap()

        'Skip background layer
        Dim frame As AdvancedPsdFrame = CType(reader.LoadFrame(1), AdvancedPsdFrame)
        frame.GetBitmap(resultBitmap)
        frame.Dispose()
        ' Transparent pixels of the base frame become white, giving later layers an opaque canvas
        ' to blend onto.
        resultBitmap.Channels.DiscardAlpha(RgbColor.White)

        'Process others
        Dim layerBitmap As Bitmap = New Bitmap()
        ' Frames are composited in index order, so each later layer paints over the earlier ones.
        For i As Integer = 2 To reader.FrameCount - 1
            frame = CType(reader.LoadFrame(i), AdvancedPsdFrame)

            'Skip unknown layers
            If (frame.Type <> PsdFrameType.Unknown) Then
                Dim isLayerUpdated As Boolean = (updatedLayers.Item(frame.Name) IsNot Nothing)

                If (isLayerUpdated AndAlso frame.Type = PsdFrameType.Text) Then
                    'Text layers
                    Dim currentTextFrame As AdvancedPsdTextFrame = CType(frame, AdvancedPsdTextFrame)

                    'Calculating text top coordinate
                    Dim textTop As Single = currentTextFrame.Top

                    ' The frame's Top marks where the ink of its original text begins, so
                    ' subtracting the black box top moves the drawing origin up; for example, Top
                    ' 40 and blackBox.Top 8 draw at 32.
                    Dim blackBox As System.Drawing.RectangleF = currentTextFrame.Font.GetBlackBox(currentTextFrame.Text.Trim())
                    textTop = textTop - blackBox.Top

                    Dim g As Dalrivex.GraphicsMill.Drawing.GdiGraphics = resultBitmap.GetGdiGraphics()
                    g.DrawString(CType(updatedLayers(frame.Name), String), currentTextFrame.Font, currentTextFrame.TextBrush, currentTextFrame.Left, textTop)
                    g.Dispose()
                ElseIf isLayerUpdated Then
                    'Bitmap layers
                    CType(updatedLayers(frame.Name), Bitmap).Draw(resultBitmap, frame.Left, frame.Top, frame.Width, 0, CombineMode.Copy)
                Else
                    ' layerBitmap is reused across iterations and disposed once after the loop.
                    frame.GetBitmap(layerBitmap)
                    layerBitmap.Draw(resultBitmap, frame.Left, frame.Top, 0, 0, CombineMode.Alpha)
                End If
            End If

            ' Every loaded frame is disposed, including skipped unknown ones.
            frame.Dispose()
        Next
        layerBitmap.Dispose()

        reader.Close()

        ' The reader is already closed; the caller owns the returned bitmap.
        Return resultBitmap
    End Function
End Class
