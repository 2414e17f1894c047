Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The 019 site through the host that hosting/start.sh runs (.ci/run starts it; the port is
''' GRAPHICSMILL_PORT, 8024 by default): pages as a browser gets them, remote calls as the
''' BitmapViewer's script posts them, images as the browser loads them.
''' </summary>
Public Class GraphicsMillWebVBTests

    Private Shared ReadOnly Site As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("GRAPHICSMILL_PORT"), "8024") & "/GraphicsMillWebVB/"

    Private Shared Function [Get](ByVal page As String) As String
        Using client As New WebClient()
            Return client.DownloadString(Site & page)
        End Using
    End Function

    ''' <summary>
    ''' Posts the page's form back, with its hidden fields and the given values.
    ''' </summary>
    Private Shared Function Post(ByVal page As String, ByVal html As String, ByVal values As NameValueCollection) As String
        Dim form As New NameValueCollection()
        For Each m As Match In Regex.Matches(html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For Each name As String In values
            form(name) = values(name)
        Next
        Using client As New WebClient()
            Return Encoding.UTF8.GetString(client.UploadValues(Site & page, form))
        End Using
    End Function

    ''' <summary>
    ''' Calls a RemoteScriptingMethod of the page through BitmapViewer1; returns the viewer's new image.
    ''' </summary>
    Private Shared Function [Call](ByVal page As String, ByVal html As String, ByVal method As String, ByVal ParamArray args As Integer()) As Bitmap
        Dim data As String = method
        For Each arg As Integer In args
            data &= vbLf & arg
        Next
        Dim answer As String = Post(page, html, New NameValueCollection From {{"__BitmapViewer1_Callback", data}})
        ' gmCallbackDone(viewer, return value, error, state): no error.
        Assert.Equal("", Regex.Match(answer, "gmCallbackDone\(""BitmapViewer1"", ""[^""]*"", ""([^""]*)""").Groups(1).Value)
        Return ImageOf(answer)
    End Function

    Private Shared Function ImageOf(ByVal html As String) As Bitmap
        Dim url As String = Regex.Match(html, "url:""([^""]+)""").Groups(1).Value
        Using client As New WebClient()
            Return New Bitmap(New IO.MemoryStream(client.DownloadData("http://127.0.0.1:" & New Uri(Site).Port & url)))
        End Using
    End Function

    Private Shared Function Redness(ByVal image As Bitmap, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim c As Color = image.GetPixel(x, y)
        Return c.R - (CInt(c.G) + c.B) \ 2
    End Function

    <Fact>
    Public Sub DefaultPageTransfersToTheExpiredPageWithoutALicence()
        Assert.Contains("Evaluation time period has expired", [Get]("_default.aspx"))
    End Sub

    <Fact>
    Public Sub SimplePointsTheProcessedImageAtTheChosenEffect()
        Dim answer As String = Post("Simple.aspx", [Get]("Simple.aspx"), New NameValueCollection From {{"__EVENTTARGET", "DropDownListTransform"}, {"DropDownListTransform", "Waddle"}})
        Assert.Contains("id=""ImageProcessed"" src=""SimpleImage.aspx?transform=Waddle""", answer)
    End Sub

    <Fact>
    Public Sub SimpleImageServesTheBuildingWithEachEffect()
        Using client As New WebClient(), original As New Bitmap(New IO.MemoryStream(client.DownloadData(Site & "SimpleImage.aspx")))
            For Each effect As String In {"Blur", "DrawingString", "DrawingShapes", "EdgeDetect", "Emboss", "MaximumFilter", "MedianFilter", "MinimumFilter", "Mosaic", "Noise", "ReduceColors", "Shadow", "Sharpen", "Solarize", "Spray", "Waddle"}
                Using image As New Bitmap(New IO.MemoryStream(client.DownloadData(Site & "SimpleImage.aspx?transform=" & effect)))
                    Assert.Equal(If(effect = "ReduceColors", "image/gif", "image/jpeg"), client.ResponseHeaders("Content-Type"))
                    If effect = "Shadow" Then
                        ' The light grey shadow lies 10 pixels right and down, beyond the picture.
                        Assert.Equal(New Size(original.Width + 10, original.Height + 10), image.Size)
                        Assert.InRange(CInt(image.GetPixel(image.Width - 5, image.Height - 5).R), 200, 220)
                        Continue For
                    End If
                    Assert.Equal(original.Size, image.Size)
                    Dim difference As Integer = 0
                    For y As Integer = 0 To original.Height - 1 Step 4
                        For x As Integer = 0 To original.Width - 1 Step 4
                            difference += If(Math.Abs(image.GetPixel(x, y).ToArgb() - original.GetPixel(x, y).ToArgb()) > &H30, 1, 0)
                        Next
                    Next
                    Assert.True(difference > 20, effect & " changed " & difference & " sampled pixels")
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A list's auto postback, with what the zoom rectangle navigator's script puts in its fields.
    ''' </summary>
    Private Shared Function ListChoice(ByVal list As String, ByVal value As String) As NameValueCollection
        Return New NameValueCollection From {{"__EVENTTARGET", list}, {list, value}, {"__ZoomRectangleNavigator1_OutlineColor", "Black"}, {"__ZoomRectangleNavigator1_OutlineStyle", "Dashed"}, {"__ZoomRectangleNavigator1_OutlineWidth", "1"}}
    End Function

    Private Shared Function TransformList(ByVal html As String) As String
        Return Regex.Match(html, "<select name=""DropDownListTransform"".*?</select>", RegexOptions.Singleline).Value
    End Function

    <Fact>
    Public Sub ApplyingEffectsAppliesTheChosenEffectAndOffersWhatTheFormatAllows()
        Dim html As String = [Get]("ApplyingEffects.aspx")
        ' The placeholder, the two drawings and the 13 effects that take 24-bit RGB.
        Assert.Equal(16, Regex.Matches(TransformList(html), "<option").Count)
        Dim sky As Color
        Using image As Bitmap = ImageOf(html)
            sky = image.GetPixel(10, 10)
        End Using
        html = Post("ApplyingEffects.aspx", html, ListChoice("DropDownListTransform", "Solarize"))
        Using image As Bitmap = ImageOf(html)
            Assert.InRange(CInt(image.GetPixel(10, 10).B), 255 - sky.B - 3, 255 - sky.B + 3)
        End Using
        ' Indexed, the filters no longer apply; only the drawing is offered.
        html = Post("ApplyingEffects.aspx", html, ListChoice("DropDownListColorSpace", "Indexed"))
        Assert.Equal(3, Regex.Matches(TransformList(html), "<option").Count)
        Assert.Contains("<option value=""DrawingShapes"">", TransformList(html))
    End Sub

    ''' <summary>
    ''' The dark (text) pixels in the rectangle of the card.
    ''' </summary>
    Private Shared Function Ink(ByVal card As Bitmap, ByVal rectangle As Rectangle) As Integer
        Dim count As Integer = 0
        For y As Integer = rectangle.Top To rectangle.Bottom - 1
            For x As Integer = rectangle.Left To rectangle.Right - 1
                count += If(card.GetPixel(x, y).R < 150, 1, 0)
            Next
        Next
        Return count
    End Function

    <Fact>
    Public Sub BusinessCardEditorDrawsTheTypedTextInTheTemplatesTextLayers()
        Dim fullName As New Rectangle(30, 28, 260, 28), positionEnd As New Rectangle(140, 62, 150, 18)
        Dim html As String = [Get]("BusinessCardEditor.aspx")
        Using card As Bitmap = ImageOf(html)
            Assert.Equal(New Size(300, 170), card.Size)
            ' The template's navy stripe layer, 10 pixels wide at the left edge.
            Assert.Equal(Color.FromArgb(30, 50, 110), card.GetPixel(5, 85))
            Assert.True(Ink(card, fullName) > 50)
            Assert.Equal(0, Ink(card, positionEnd))
        End Using
        Dim answer As String = Post("BusinessCardEditor.aspx", html, New NameValueCollection From {{"__BitmapViewer1_Callback", "Refresh"}, {"TextFullName", ""},
            {"TextPosition", "Senior Vice President of Sales"}, {"TextPhoneFax", "1"}, {"TextMobile", "2"}, {"TextEmail", "3"}, {"TextWebsite", "4"}})
        Using card As Bitmap = ImageOf(answer)
            Assert.Equal(0, Ink(card, fullName))
            Assert.True(Ink(card, positionEnd) > 20)
        End Using
    End Sub

    <Fact>
    Public Sub PhotoCroppingCropsTheViewersBitmapToTheRectangle()
        Dim html As String = [Get]("PhotoCropping.aspx")
        ' Mountain.jpg is 360x200: the largest centred 3:2 frame.
        Assert.Contains("name=""__RectangleRubberband1_Rectangle"" id=""__RectangleRubberband1_Rectangle"" value=""30,0,300,200""", html)
        ' A click without a drag sends a rectangle of no size: the page's error alert, and the picture stays.
        Dim answer As String = Post("PhotoCropping.aspx", html, New NameValueCollection From {{"__BitmapViewer1_Callback", "Crop" & vbLf & "100" & vbLf & "150" & vbLf & "0" & vbLf & "0"}})
        Assert.Contains("""The rectangle does not lie inside the bitmap.""", answer)
        Using image As Bitmap = ImageOf(answer)
            Assert.Equal(New Size(360, 200), image.Size)
        End Using
        Using image As Bitmap = [Call]("PhotoCropping.aspx", html, "Crop", 100, 150, 60, 40)
            Assert.Equal(New Size(60, 40), image.Size)
            ' The meadow (green) fills the lower part of the rectangle; the mountain (grey) its top.
            Dim meadow As Color = image.GetPixel(5, 30), mountain As Color = image.GetPixel(5, 5)
            Assert.True(meadow.G - (CInt(meadow.R) + meadow.B) \ 2 > 50)
            Assert.True(Math.Abs(CInt(mountain.R) - mountain.G) < 20 AndAlso mountain.G < 180)
        End Using
    End Sub

    <Fact>
    Public Sub RedEyeRemovalFixesTheEyesAndUndoesAndRedoes()
        Dim html As String = [Get]("RedEyeRemoval.aspx")
        ' RedEye.jpg is 240x200: a square of a fifth of the width, centred, a fifth of the way down.
        Assert.Contains("value=""96,40,48,48""", html)
        Dim before As Integer
        Using image As Bitmap = ImageOf(html)
            before = Redness(image, 92, 95)
        End Using
        Assert.True(before > 150)
        Using image As Bitmap = [Call]("RedEyeRemoval.aspx", html, "RemoveRedEyeSemiautomatically", 40, 20, 160, 160)
            Assert.True(Redness(image, 92, 95) < before \ 2 AndAlso Redness(image, 148, 95) < before \ 2)
        End Using
        Using image As Bitmap = [Call]("RedEyeRemoval.aspx", html, "Undo")
            Assert.True(Redness(image, 92, 95) > 150)
        End Using
        Using image As Bitmap = [Call]("RedEyeRemoval.aspx", html, "Redo")
            Assert.True(Redness(image, 92, 95) < before \ 2)
        End Using

        ' The eye point is relative to the face rectangle.
        html = [Get]("RedEyeRemoval.aspx")
        Using image As Bitmap = [Call]("RedEyeRemoval.aspx", html, "RemoveRedEyeManually", 40, 20, 160, 160, 108, 75)
            Assert.True(Redness(image, 148, 95) < before \ 2 AndAlso Redness(image, 92, 95) > 150)
        End Using
    End Sub

    <Fact>
    Public Sub TiffViewerShowsEachPage()
        Dim html As String = [Get]("TiffViewer.aspx")
        Assert.Equal(3, Regex.Matches(html, "<img name=""thumb"" src=""/GraphicsMillWebVB/Cache/[0-9a-f]+\.jpg""").Count)
        Assert.Contains("<option value=""2"">3</option>", html)
        Dim page1, page2 As Color
        Using image As Bitmap = ImageOf(html)
            page1 = image.GetPixel(100, 170)
        End Using
        ' What the navigator's script puts in its fields.
        For Each field As String In {"OutlineColor"" id="""" value=""Black", "OutlineStyle"" id="""" value=""Dashed", "OutlineWidth"" id="""" value=""1"}
            html &= "<input type=""hidden"" name=""__ZoomRectangleNavigator1_" & field & """"
        Next
        Using image As Bitmap = [Call]("TiffViewer.aspx", html, "LoadFrame", 1)
            page2 = image.GetPixel(100, 170)
        End Using
        ' Page 2 holds a circle where page 1 is blank.
        Assert.NotEqual(page1.ToArgb(), page2.ToArgb())
    End Sub

End Class
