Imports System.ComponentModel
Imports System.Drawing
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Drawing.Drawing2D
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Codecs
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.WebControls

Public Class PhotoCropping
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents BitmapViewer1 As Dalrivex.GraphicsMill.WebControls.BitmapViewer
    Protected WithEvents RectangleRubberband1 As Dalrivex.GraphicsMill.WebControls.RectangleRubberband

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            BitmapViewer1.Bitmap.Load(Server.MapPath("TestImages/Mountain.jpg"))

            ' This is the height-to-width ratio of the crop frame. It is also given to the
            ' rubberband.
            Dim ratio As Single = 2 / 3

            RectangleRubberband1.Ratio = ratio

            ' Builds the largest centred 2:3 frame. For 900x700, 700 >= 600, so the frame is
            ' 900x600 at top 50. For 900x500, width = round(500 / (2/3)) = 750 at left 75.
            If BitmapViewer1.Bitmap.Height >= BitmapViewer1.Bitmap.Width * ratio Then
                'Initial frame width = image width
                Dim frameHeight As Integer = CInt(Math.Round(BitmapViewer1.Bitmap.Width * ratio))

                RectangleRubberband1.Rectangle = New Rectangle(0, (BitmapViewer1.Bitmap.Height - frameHeight) \ 2, BitmapViewer1.Bitmap.Width, frameHeight)
            Else
                'Initial frame height = image height
                Dim frameWidth As Integer = CInt(Math.Round(BitmapViewer1.Bitmap.Height / ratio))

                RectangleRubberband1.Rectangle = New Rectangle((BitmapViewer1.Bitmap.Width - frameWidth) \ 2, 0, frameWidth, BitmapViewer1.Bitmap.Height)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Called from client script. Crops the bitmap held by the viewer.
    ''' </summary>
    <RemoteScriptingMethod()> Public Sub Crop(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
        BitmapViewer1.Bitmap.Transforms.Crop(left, top, width, height)
    End Sub

End Class
