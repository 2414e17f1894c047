Imports Dalrivex.GraphicsMill

''' <summary>
''' Opens an image, applies the effects of the Effects menu through their property pages, and
''' saves the result, as a Flash movie through the SWF page or in another format.
''' </summary>
Public Class MainForm

    Private Sub MenuItemOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemOpen.Click
        OpenFileDialog1.Filter = Codecs.FormatManager.FilterStringForLoad
        If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            OpenImage(OpenFileDialog1.FileName)
        End If
    End Sub

    Private Sub OpenImage(ByVal fileName As String)
        Dim image As New Bitmap
        Try
            image.Load(fileName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Open Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        BitmapViewer1.Bitmap = image
        MenuItemEffects.Enabled = True
        MenuItemSaveAs.Enabled = True
    End Sub

    Private Sub MenuItemSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemSaveAs.Click
        SaveFileDialog1.Filter = Codecs.FormatManager.FilterStringForSave
        If SaveFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            SaveAs(SaveFileDialog1.FileName)
        End If
    End Sub

    ' SWF has a page of settings; the other formats are written as they are.
    Private Sub SaveAs(ByVal fileName As String)
        If Not fileName.ToLower().EndsWith(".swf") Then
            Try
                BitmapViewer1.Bitmap.Save(fileName)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            Return
        End If
        Dim page As New SwfPropertyPage
        page.Bitmap = BitmapViewer1.Bitmap
        page.EncoderOptions = New Codecs.SwfEncoderOptions
        If ShowPage(page, page.Title) Then
            BitmapViewer1.Bitmap.Save(fileName, page.EncoderOptions)
        End If
    End Sub

    Private Sub MenuItemExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemExit.Click
        Close()
    End Sub

    Private Sub MenuItemGlow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemGlow.Click
        ApplyEffect(New GlowPropertyPage)
    End Sub

    Private Sub MenuItemWaddle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemWaddle.Click
        ApplyEffect(New WaddlePropertyPage)
    End Sub

    Private Sub MenuItemButtonize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemButtonize.Click
        ApplyEffect(New ButtonizePropertyPage)
    End Sub

    Private Sub MenuItemWaterDrop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemWaterDrop.Click
        ApplyEffect(New WaterDropPropertyPage)
    End Sub

    Private Sub MenuItemSwirl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemSwirl.Click
        ApplyEffect(New SwirlPropertyPage)
    End Sub

    Private Sub MenuItemWave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemWave.Click
        ApplyEffect(New WavePropertyPage)
    End Sub

    Private Sub MenuItemPageCurl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemPageCurl.Click
        ApplyEffect(New PageCurlPropertyPage)
    End Sub

    ' OK applies the transform that the page builds to the image shown; Cancel leaves it.
    Private Sub ApplyEffect(ByVal page As ITransformPropertyPage)
        Dim image As Bitmap = BitmapViewer1.Bitmap
        page.Bitmap = image
        If TypeOf page Is IBorderTrackBarContainer Then
            ' A border takes at most half of the shorter side.
            CType(page, IBorderTrackBarContainer).InitializeTransformBorderTrackBar(Math.Min(image.Width, image.Height) \ 2)
        End If
        If ShowPage(CType(page, Control), page.Title) Then
            Cursor = Cursors.WaitCursor
            page.Transform.ApplyTransform(image)
            BitmapViewer1.Bitmap = image
            Cursor = Cursors.Default
        End If
    End Sub

    ' The page is taken out of the dialog before the dialog is disposed, so that the caller can
    ' still read what it shows.
    Private Function ShowPage(ByVal page As Control, ByVal title As String) As Boolean
        Using dialog As New PropertyPageForm(page, title)
            ShowPage = dialog.ShowDialog(Me) = DialogResult.OK
            dialog.Controls.Remove(page)
        End Using
    End Function

End Class
