' Shows a sample photo in a zoomable viewer with a square face rectangle preset, and offers
' remote-scripting methods that apply the red-eye transform to the viewer's bitmap. The
' semiautomatic method needs only a face region, while the manual method also takes an eye point.
' Page_Load sets up the bitmap, its undo history and the starting rectangle once. Later calls all
' edit that same bitmap, and Undo and Redo step through the history it records.
Imports System.Drawing

Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.WebControls

Public Class RedEyeRemoval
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
        If Not (Page.IsPostBack) Then
            BitmapViewer1.Bitmap.Load(Server.MapPath("TestImages/RedEye.jpg"))

            BitmapViewer1.Bitmap.UndoRedoEnabled = True
            BitmapViewer1.Bitmap.MaxUndoStepCount = 5

            ' BestFit is set before None so that the 1.5 factor below multiplies the fitted zoom.
            BitmapViewer1.ZoomMode = ZoomMode.BestFit
            BitmapViewer1.ZoomMode = ZoomMode.None

            BitmapViewer1.Zoom *= 1.5F

            ' The square's side is a fifth of the width, capped by the height and never below 1;
            ' for a 1000x600 image that is min(200, 600) = 200.
            Dim faceSize As Integer = CInt(Math.Max(1, Math.Min(BitmapViewer1.Bitmap.Width / 5, CDbl(BitmapViewer1.Bitmap.Height))))

            Dim rectangleLocation As Point = New Point(CInt(BitmapViewer1.Bitmap.Width / 2), CInt(BitmapViewer1.Bitmap.Height / 5))

            ' Centres the square horizontally: in the 1000x600 example the point (500, 120) moves
            ' to (400, 120), giving a 200x200 rectangle a fifth of the way down.
            rectangleLocation.X -= CInt(faceSize / 2)

            RectangleRubberband1.Rectangle = New Rectangle(rectangleLocation, New Size(faceSize, faceSize))
        End If
    End Sub

    <RemoteScriptingMethod()> Public Sub RemoveRedEyeSemiautomatically(ByVal faceLeft As Integer, ByVal faceTop As Integer, ByVal faceWidth As Integer, ByVal faceHeight As Integer)
        ' History is cleared before the semiautomatic pass, so Undo cannot go back past it; the
        ' manual method keeps history, so several manual fixes can be stepped back within the
        ' limit set in Page_Load.
        BitmapViewer1.Bitmap.ClearHistory()
        Dim redEyeTransform As New Dalrivex.GraphicsMill.Transforms.RedEyeRemoval()
        redEyeTransform.Mode = RedEyeRemovalMode.Semiautomatic
        redEyeTransform.FaceRegion = New RectangleF(faceLeft, faceTop, faceWidth, faceHeight)
        redEyeTransform.ApplyTransform(BitmapViewer1.Bitmap)
    End Sub

    <RemoteScriptingMethod()> Public Sub RemoveRedEyeManually(ByVal faceLeft As Integer, ByVal faceTop As Integer, ByVal faceWidth As Integer, ByVal faceHeight As Integer, ByVal eyeX As Integer, ByVal eyeY As Integer)
        Dim redEyeTransform As New Dalrivex.GraphicsMill.Transforms.RedEyeRemoval()
        redEyeTransform.Mode = RedEyeRemovalMode.Manual
        redEyeTransform.FaceRegion = New RectangleF(faceLeft, faceTop, faceWidth, faceHeight)
        redEyeTransform.EyePoint = New PointF(eyeX, eyeY)
        redEyeTransform.ApplyTransform(BitmapViewer1.Bitmap)
    End Sub

    <RemoteScriptingMethod()> Public Sub Undo()
        BitmapViewer1.Bitmap.Undo()
    End Sub

    <RemoteScriptingMethod()> Public Sub Redo()
        BitmapViewer1.Bitmap.Redo()
    End Sub

End Class
