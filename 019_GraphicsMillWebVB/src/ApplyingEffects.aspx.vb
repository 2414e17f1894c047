' An ASP.NET page that shows a sample image in a BitmapViewer and lets the user change the source
' file, zoom, navigation tool, rubberband and color space, and apply effects, all through
' drop-down lists. Each list's SelectedIndexChanged handler works directly on the viewer's bitmap
' in place. Because the image is loaded only on the first request, the code relies on the viewer
' keeping its bitmap across postbacks, so effects accumulate. PopulateTransformList rebuilds the
' effect list from the bitmap's current pixel format, so it must run after every step that can
' change that format: first load, source change and color space conversion.
Imports Dalrivex.GraphicsMill.Drawing
Imports Dalrivex.GraphicsMill.Transforms
Imports System.Drawing.Drawing2D
Imports Dalrivex.GraphicsMill
Imports System.Web.UI.WebControls

Public Class ApplyingEffects
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' The navigator and rubberband controls are never called directly; the viewer is pointed at
    ''' them by their ID strings in the list handlers below.
    ''' </summary>
    Protected WithEvents ZoomRectangleNavigator1 As Dalrivex.GraphicsMill.WebControls.ZoomRectangleNavigator
    Protected WithEvents ZoomOutNavigator1 As Dalrivex.GraphicsMill.WebControls.ZoomOutNavigator
    Protected WithEvents ZoomInNavigator1 As Dalrivex.GraphicsMill.WebControls.ZoomInNavigator
    Protected WithEvents PanNavigator1 As Dalrivex.GraphicsMill.WebControls.PanNavigator
    Protected WithEvents RectangleRubberband1 As Dalrivex.GraphicsMill.WebControls.RectangleRubberband
    Protected WithEvents DropDownListSource As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropDownListZoom As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropDownListTransform As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropDownListNavigator As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropDownListRubberband As System.Web.UI.WebControls.DropDownList
    Protected WithEvents BitmapViewer1 As Dalrivex.GraphicsMill.WebControls.BitmapViewer
    Protected WithEvents DropDownListColorSpace As System.Web.UI.WebControls.DropDownList

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Only the first request loads the default image and builds the effect list. On postbacks the
    ''' existing bitmap is reused, so the earlier effects are kept.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then

            BitmapViewer1.Bitmap.Load(Server.MapPath("TestImages/building.jpg"))

            PopulateTransformList()
        End If
    End Sub

    ''' <summary>
    ''' The selected value is a file name relative to the TestImages folder. Loading it replaces the
    ''' whole bitmap and any effects applied so far.
    ''' </summary>
    Private Sub DropDownListSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListSource.SelectedIndexChanged

        BitmapViewer1.Bitmap.Load(Server.MapPath("TestImages/" + Me.DropDownListSource.SelectedValue))
        ' SelectedIndexChanged only fires when the selection changes, so going back to the first
        ' item lets the same file be picked again to reload a fresh copy.
        Me.DropDownListSource.SelectedIndex = 0

        ' The new image has its own pixel format, so the color space list returns to its first
        ' item instead of showing the previous image's conversion.
        Me.DropDownListColorSpace.SelectedIndex = 0

        ' Rebuilt for the new image's pixel format.
        PopulateTransformList()

    End Sub

    Private Sub DropDownListZoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListZoom.SelectedIndexChanged

        ' A fixed culture makes the parse independent of the server's culture: under a culture
        ' that uses a comma as the decimal mark, "0.5" could be read as 5 or rejected.
        Dim cultureInfo As New System.Globalization.CultureInfo("en-us")

        BitmapViewer1.Zoom = [Single].Parse(Me.DropDownListZoom.SelectedValue, cultureInfo)
        ' Reset so the same zoom value can be chosen again later, for example after the navigators
        ' have changed the zoom.
        Me.DropDownListZoom.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' The viewer takes the ID of a navigator control, not the control itself. Any value that is
    ''' not listed, including a placeholder, gives an empty string, which leaves the viewer with no
    ''' navigator.
    ''' </summary>
    Private Sub DropDownListNavigator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListNavigator.SelectedIndexChanged
        Select Case Me.DropDownListNavigator.SelectedValue
            Case "Pan"
                BitmapViewer1.Navigator = Me.PanNavigator1.ID
            Case "ZoomIn"
                BitmapViewer1.Navigator = Me.ZoomInNavigator1.ID
            Case "ZoomOut"
                BitmapViewer1.Navigator = Me.ZoomOutNavigator1.ID
            Case "ZoomRectangle"
                BitmapViewer1.Navigator = Me.ZoomRectangleNavigator1.ID
            Case Else
                BitmapViewer1.Navigator = ""
        End Select

    End Sub

    ''' <summary>
    ''' Same ID-string scheme as the navigator list: only "Rectangle" attaches a rubberband, and any
    ''' other value detaches it.
    ''' </summary>
    Private Sub DropDownListRubberband_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListRubberband.SelectedIndexChanged
        Select Case Me.DropDownListRubberband.SelectedValue
            Case "Rectangle"
                BitmapViewer1.Rubberband = Me.RectangleRubberband1.ID
            Case Else
                BitmapViewer1.Rubberband = ""
        End Select
    End Sub

    ''' <summary>
    ''' Conversions change the bitmap in place. This list is not reset, so it keeps showing the last
    ''' chosen space. A value that matches no case leaves the bitmap unchanged, but the effect list
    ''' is still rebuilt.
    ''' </summary>
    Private Sub DropDownListColorSpace_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListColorSpace.SelectedIndexChanged

        Select Case Me.DropDownListColorSpace.SelectedValue
            Case "RGB"
                BitmapViewer1.Bitmap.ColorManagement.ConvertToContinuous(ColorSpace.Rgb)

            Case "Indexed"
                ' The dithering type, palette size and intensity are set before ConvertToIndexed
                ' so that the conversion uses them.
                BitmapViewer1.Bitmap.ColorManagement.Dithering = DitheringType.Advanced
                BitmapViewer1.Bitmap.ColorManagement.PaletteEntryCount = 64
                BitmapViewer1.Bitmap.ColorManagement.DitheringIntensity = 1.0F
                BitmapViewer1.Bitmap.ColorManagement.ConvertToIndexed(8, ColorPaletteType.MedianCut)

            Case "GrayScale"
                BitmapViewer1.Bitmap.ColorManagement.ConvertToContinuous(ColorSpace.GrayScale)
        End Select

        ' The pixel format may now differ (for example, after indexed conversion), which changes
        ' which effects are supported.
        PopulateTransformList()

    End Sub

    ''' <summary>
    ''' Each case modifies the current bitmap, so repeated choices stack on the earlier results. The
    ''' placeholder's empty value matches no case and does nothing.
    ''' </summary>
    Private Sub DropDownListTransform_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListTransform.SelectedIndexChanged

        Select Case Me.DropDownListTransform.SelectedValue
            Case "Blur"
                BitmapViewer1.Bitmap.Transforms.Blur(4.0F)

            Case "DrawingString"
                ' The text is drawn onto the bitmap's pixels, not onto the viewer, so it stays in
                ' the image like any other effect.
                Dim gr As GdiGraphics = BitmapViewer1.Bitmap.GetGdiGraphics
                Dim font As New Dalrivex.GraphicsMill.Drawing.Font("Arial", 20)
                font.Italic = True
                font.Underline = True
                font.Bold = True
                font.HorizontalAlignment = Dalrivex.GraphicsMill.Drawing.HorizontalAlignment.Right
                Dim brush As New Dalrivex.GraphicsMill.Drawing.SolidBrush(RgbColor.Red)
                gr.DrawString("Dalrivex Graphics Mill", font, brush, 150, 0)
                font.Dispose()
                gr.Dispose()

            Case "DrawingShapes"
                ' Only 24-bit RGB bitmaps are drawn through System.Drawing, which allows
                ' anti-aliasing and semi-transparent colors. Every other format goes through the
                ' library's own GdiGraphics with opaque colors.
                If (BitmapViewer1.Bitmap.PixelFormat = Dalrivex.GraphicsMill.PixelFormat.Format24bppRgb) Then
                    Dim gdiGraph As System.Drawing.Graphics = BitmapViewer1.Bitmap.GetGdiplusGraphics()
                    gdiGraph.SmoothingMode = SmoothingMode.AntiAlias
                    Dim gdiPen As New System.Drawing.Pen(System.Drawing.Color.Red, 3)
                    Dim gdiBrush As New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(221, 221, 255))
                    gdiGraph.FillRectangle(gdiBrush, 10, 10, 100, 60)
                    gdiGraph.DrawRectangle(gdiPen, 10, 10, 100, 60)
                    ' An alpha of 200 out of 255 gives a slightly see-through yellow, so the
                    ' ellipse partly shows the rectangle it overlaps (the rectangle spans 10..110
                    ' by 10..70, and the ellipse starts at 60,40).
                    gdiBrush.Color = System.Drawing.Color.FromArgb(200, System.Drawing.Color.Yellow)
                    gdiGraph.FillEllipse(gdiBrush, 60, 40, 100, 80)
                    ' An alpha of 100 gives a clearly translucent green, dotted outline for the
                    ' polygon.
                    gdiPen.Color = System.Drawing.Color.FromArgb(100, System.Drawing.Color.Green)
                    gdiPen.DashStyle = DashStyle.Dot
                    gdiPen.Width = 2
                    ' The four vertices are joined in order and closed back to the first point by
                    ' DrawPolygon.
                    Dim points() As System.Drawing.Point = {New System.Drawing.Point(20, 30), New System.Drawing.Point(50, 2), New System.Drawing.Point(180, 30), New System.Drawing.Point(80, 140)}
                    gdiGraph.DrawPolygon(gdiPen, points)

                    gdiPen.Dispose()
                    gdiBrush.Dispose()
                    gdiGraph.Dispose()
                Else
                    ' Fallback for non-24bpp formats: the same shapes and coordinates as above,
                    ' but with fully opaque colors and a thinner, 1-pixel dotted outline.
                    Dim g As GdiGraphics = BitmapViewer1.Bitmap.GetGdiGraphics()
                    Dim pen As New Dalrivex.GraphicsMill.Drawing.Pen(RgbColor.Red, 3.0F)
                    Dim brush As New Dalrivex.GraphicsMill.Drawing.SolidBrush(Dalrivex.GraphicsMill.Color.FromRgb(221, 221, 255))
                    g.FillRectangle(brush, 10, 10, 100, 60)

                    g.DrawRectangle(pen, 10, 10, 100, 60)
                    brush.Color = RgbColor.Yellow
                    g.FillEllipse(brush, 60, 40, 100, 80)

                    pen.Color = RgbColor.Green
                    pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                    pen.Width = 1.0F
                    Dim points() As System.Drawing.Point = {New System.Drawing.Point(20, 30), New System.Drawing.Point(50, 2), New System.Drawing.Point(180, 30), New System.Drawing.Point(80, 140)}
                    g.DrawPolygon(pen, points)

                    g.Dispose()
                End If
            Case "EdgeDetect"
                BitmapViewer1.Bitmap.Transforms.EdgeDetect(EdgeDetectMode.Robinson)

            Case "Emboss"
                BitmapViewer1.Bitmap.Transforms.Emboss()

            Case "MaximumFilter"
                BitmapViewer1.Bitmap.Transforms.MaximumFilter(5)

            Case "MedianFilter"
                BitmapViewer1.Bitmap.Transforms.MedianFilter(5)

            Case "MinimumFilter"
                BitmapViewer1.Bitmap.Transforms.MinimumFilter(5)

            Case "Mosaic"
                BitmapViewer1.Bitmap.Transforms.Mosaic(10, 10)

            Case "Noise"
                BitmapViewer1.Bitmap.Transforms.AddNoise(0.2F)

            Case "Shadow"
                ' The shadow needs an alpha channel, so a fully opaque one (1.0) is added first.
                ' The shadow is offset 10 pixels right and down in light gray. The alpha is then
                ' removed again, with white given as the background color, so the bitmap leaves
                ' this step without an alpha channel.
                BitmapViewer1.Bitmap.Channels.AddAlpha(1.0F)
                BitmapViewer1.Bitmap.Transforms.Shadow(RgbColor.LightGray, 10, 10)
                BitmapViewer1.Bitmap.Channels.DiscardAlpha(RgbColor.White)

            Case "Sharpen"
                BitmapViewer1.Bitmap.Transforms.Sharpen(40)

            Case "Solarize"
                ' Applied through ColorAdjustment, while the list entry for it is gated by the
                ' Transforms.Solarize support check.
                BitmapViewer1.Bitmap.ColorAdjustment.Solarize()

            Case "Spray"
                BitmapViewer1.Bitmap.Transforms.Spray(20)

            Case "Waddle"
                BitmapViewer1.Bitmap.Transforms.Waddle(10.0F)

        End Select
        ' Returning to the placeholder lets the same effect be applied again on the next
        ' selection.
        Me.DropDownListTransform.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' For each effect, a throwaway transform object is created only to call IsPixelFormatSupported
    ''' with the current format, then disposed. Only effects that pass the check are offered. Item
    ''' values must match the Case strings in DropDownListTransform_SelectedIndexChanged exactly.
    ''' </summary>
    Private Sub PopulateTransformList()
        Dim pf As Dalrivex.GraphicsMill.PixelFormat = BitmapViewer1.Bitmap.PixelFormat
        Me.DropDownListTransform.Items.Clear()
        ' An empty value is used so this entry matches no case in the transform handler.
        Me.DropDownListTransform.Items.Add(New ListItem("[Select to apply]", ""))
        Dim blur As Dalrivex.GraphicsMill.Transforms.Blur = New Dalrivex.GraphicsMill.Transforms.Blur()
        If blur.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Blur", "Blur"))
        End If
        blur.Dispose()

        ' Both drawing entries are added without a format check; the shapes case chooses its
        ' drawing path by pixel format.
        Me.DropDownListTransform.Items.Add(New ListItem("Drawing string", "DrawingString"))
        Me.DropDownListTransform.Items.Add(New ListItem("Drawing shapes", "DrawingShapes"))
        Dim edgeDetect As Dalrivex.GraphicsMill.Transforms.EdgeDetect = New Dalrivex.GraphicsMill.Transforms.EdgeDetect()
        If edgeDetect.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Edge detect", "EdgeDetect"))
        End If
        edgeDetect.Dispose()

        Dim emboss As Dalrivex.GraphicsMill.Transforms.Emboss = New Dalrivex.GraphicsMill.Transforms.Emboss()
        If emboss.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Emboss", "Emboss"))
        End If
        emboss.Dispose()

        Dim maximumFilter As Dalrivex.GraphicsMill.Transforms.MaximumFilter = _
            New Dalrivex.GraphicsMill.Transforms.MaximumFilter()
        If maximumFilter.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Maximum filter", "MaximumFilter"))
        End If
        maximumFilter.Dispose()

        Dim medianFilter As Dalrivex.GraphicsMill.Transforms.MedianFilter = _
            New Dalrivex.GraphicsMill.Transforms.MedianFilter()
        If medianFilter.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Median filter", "MedianFilter"))
        End If
        medianFilter.Dispose()

        Dim minimumFilter As Dalrivex.GraphicsMill.Transforms.MinimumFilter = _
            New Dalrivex.GraphicsMill.Transforms.MinimumFilter()
        If minimumFilter.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Minimum filter", "MinimumFilter"))
        End If
        minimumFilter.Dispose()

        Dim mosaic As Dalrivex.GraphicsMill.Transforms.Mosaic = _
            New Dalrivex.GraphicsMill.Transforms.Mosaic()
        If mosaic.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Mosaic", "Mosaic"))
        End If
        mosaic.Dispose()

        ' The item value is "Noise", although the transform class is AddNoise; the handler's Case
        ' uses "Noise".
        Dim noise As Dalrivex.GraphicsMill.Transforms.AddNoise = _
            New Dalrivex.GraphicsMill.Transforms.AddNoise()
        If noise.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Noise", "Noise"))
        End If
        noise.Dispose()

        Dim shadow As Dalrivex.GraphicsMill.Transforms.Shadow = _
            New Dalrivex.GraphicsMill.Transforms.Shadow()
        If shadow.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Shadow", "Shadow"))
        End If
        shadow.Dispose()

        Dim sharpen As Dalrivex.GraphicsMill.Transforms.Sharpen = _
            New Dalrivex.GraphicsMill.Transforms.Sharpen()
        If sharpen.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Sharpen", "Sharpen"))
        End If
        sharpen.Dispose()

        Dim solarize As Dalrivex.GraphicsMill.Transforms.Solarize = _
            New Dalrivex.GraphicsMill.Transforms.Solarize()
        If solarize.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Solarize", "Solarize"))
        End If
        solarize.Dispose()

        Dim spray As Dalrivex.GraphicsMill.Transforms.Spray = _
            New Dalrivex.GraphicsMill.Transforms.Spray()
        If spray.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Spray", "Spray"))
        End If
        spray.Dispose()

        Dim waddle As Dalrivex.GraphicsMill.Transforms.Waddle = New Dalrivex.GraphicsMill.Transforms.Waddle()
        If waddle.IsPixelFormatSupported(pf) Then
            Me.DropDownListTransform.Items.Add(New ListItem("Waddle", "Waddle"))
        End If
        waddle.Dispose()
    End Sub

End Class
