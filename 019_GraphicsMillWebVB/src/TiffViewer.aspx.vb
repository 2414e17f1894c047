' Shows a multi-page TIFF in a viewer. On the first request every frame becomes a JPEG thumbnail
' in the public file cache, listed in a repeater and in a frame selector, and frame 0 is decoded
' into the viewer. Later frame changes arrive through LoadFrame. Because no reader is kept between
' requests, LoadFrame reopens the file using the path that the Init handler sets on every request.
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.WebControls
Imports Dalrivex.GraphicsMill.Codecs

Public Class TiffViewer
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents ThumbnailRepeater As System.Web.UI.WebControls.Repeater
    Protected WithEvents BitmapViewer1 As Dalrivex.GraphicsMill.WebControls.BitmapViewer
    Protected WithEvents RectangleRubberband1 As Dalrivex.GraphicsMill.WebControls.RectangleRubberband
    Protected WithEvents PanNavigator1 As Dalrivex.GraphicsMill.WebControls.PanNavigator
    Protected WithEvents ZoomInNavigator1 As Dalrivex.GraphicsMill.WebControls.ZoomInNavigator
    Protected WithEvents ZoomOutNavigator1 As Dalrivex.GraphicsMill.WebControls.ZoomOutNavigator
    Protected WithEvents ZoomRectangleNavigator1 As Dalrivex.GraphicsMill.WebControls.ZoomRectangleNavigator
    Protected WithEvents SelectFrame As System.Web.UI.HtmlControls.HtmlSelect

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Const thumbnailSize As Integer = 150
    ''' <summary>
    ''' Set only while building the first response; on postbacks and remote calls it stays 0.
    ''' </summary>
    Protected frameCount As Integer

    Private filePath As String

    Private Sub TiffViewer_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        filePath = Server.MapPath("TestImages/Fax.tif")
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            Dim thumbnailData As New DataTable()
            thumbnailData.Columns.Add("ID", System.Type.GetType("System.String"))
            thumbnailData.Columns.Add("Path", System.Type.GetType("System.String"))
            thumbnailData.Columns.Add("Width", System.Type.GetType("System.Int32"))
            thumbnailData.Columns.Add("Height", System.Type.GetType("System.Int32"))
            thumbnailData.Columns.Add("CssClass", System.Type.GetType("System.String"))

            Dim cache As FileCache = FileCache.GetInstance()
            Dim reader As TiffReader = New TiffReader(filePath)
            Dim i As Integer = 0
            frameCount = reader.FrameCount
            For Each tiffFrame As TiffFrame In reader
                Dim thumbnail As New Bitmap()
                ' The thumbnail fits within thumbnailSize on each side, and its actual Width and
                ' Height go into the row.
                tiffFrame.GetThumbnail(thumbnail, thumbnailSize, thumbnailSize)
                Dim cssClass As String
                ' Only the first thumbnail is marked selected, matching SelectFrame index 0 and
                ' the frame loaded at the end of Page_Load.
                If i = 0 Then
                    cssClass = "ThumbnailSelected"
                Else
                    cssClass = "Thumbnail"
                End If
                ' The cache hands out a relative temp name; the file is written at its absolute
                ' path, while the row keeps the public relative path for the browser.
                Dim relativePath As String = cache.GetPublicTempFileName(".jpg")
                thumbnail.Save(cache.GetAbsolutePublicCachePath(relativePath), New JpegEncoderOptions(70, False))

                thumbnailData.Rows.Add(New Object() {i, cache.GetRelativePublicCachePath(relativePath), thumbnail.Width, thumbnail.Height, cssClass})
                ' Option text is the 1-based page number and the value is the 0-based index that
                ' LoadFrame takes; a 3-page file gives 1/0, 2/1, 3/2.
                SelectFrame.Items.Add(New ListItem((i + 1).ToString(), i.ToString()))
                i = i + 1

                ' Each frame and thumbnail is disposed before the next frame is read, so only one
                ' pair is held at a time.
                tiffFrame.Dispose()
                thumbnail.Dispose()
            Next
            reader.Dispose()
            ' Guard for a file without frames, where there is no item to select.
            If frameCount > 0 Then
                SelectFrame.SelectedIndex = 0
            End If
            ThumbnailRepeater.DataSource = thumbnailData
            ThumbnailRepeater.DataBind()

            Call LoadFrame(0)
        End If
    End Sub

    <RemoteScriptingMethod()> Public Sub LoadFrame(ByVal index As Integer)
        ' Opens a fresh reader on each call and decodes the requested frame straight into the
        ' viewer's bitmap, then disposes the frame and the reader.
        Dim reader As New TiffReader(filePath)
        Dim loadedFrame As IFrame = reader.LoadFrame(index)
        loadedFrame.GetBitmap(BitmapViewer1.Bitmap)
        loadedFrame.Dispose()
        reader.Dispose()
    End Sub

End Class
