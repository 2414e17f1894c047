' Implements a Windows Forms viewer and editor for animated GIFs built on a GifManager that owns
' the open file and its current frame. OpenGif loads a file, then fills three views: thumbnails in
' the list view, file and per-frame properties in the tree view, and the selected frame in the
' bitmap viewer. SwitchLayer keeps the list and the tree pointing at the same frame, and its flag
' says which side started the change. Resize and Optimize write to a fresh temp file, which
' becomes the working copy until Save copies it over the original or Save As copies it to a new
' path.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Licensing
Imports Dalrivex.GraphicsMill.Codecs
Imports System.IO


''' <summary>
''' The form keeps two file names. The original path is what Save overwrites, and the temp path
''' holds the latest resized or optimized result.
''' </summary>
Public Class Form1

    Private _originalFileName As String
    ''' <summary>
    ''' Set only for a file opened as temporary. While it is non-Nothing, unsaved edits exist, and
    ''' DeleteTempFile removes the file and clears the field.
    ''' </summary>
    Private _tempFileName As String
    ''' <summary>
    ''' One dialog is reused for every resize, and OpenGif refreshes its width and height to the
    ''' current image size.
    ''' </summary>
    Private _transformDialog As New ResizeOptionsFrame
    Private _gifManager As GifManager
    ''' <summary>
    ''' Holds -1 when no frame has been shown, and takes the frame index after SwitchLayer succeeds.
    ''' </summary>
    Private _currentLayer As Integer
    ''' <summary>
    ''' The "Frames" node, whose children carry their frame index in Tag. It is Nothing after close
    ''' or when the GIF has no frames.
    ''' </summary>
    Private _layersRootNode As System.Windows.Forms.TreeNode

    Public Sub New()
        ' The license check runs before InitializeComponent, so an expired key ends the process
        ' before any UI exists.
        If GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired Then
            MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.vendor.example", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Environment.Exit(1)
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitializeSample()

        ' A filter is a description|pattern pair, so the open dialog lists only GIF files.
        _openFileDialog.Filter = FormatManager.GetFormatDescription(MediaFormat.Gif) & "|" & FormatManager.GetFilterString(MediaFormat.Gif)

        ' _gifManager already exists from InitializeSample, so this call only resets the title,
        ' views and menus to the closed state.
        CloseGif()

    End Sub

#Region " Private Methods "

    ''' <summary>
    ''' Entering the list re-shows the selected frame even though the selection did not change,
    ''' which would not raise SelectedIndexChanged.
    ''' </summary>
    Private Sub _thumbnailsListView_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailsListView.Enter
        If Me._thumbnailsListView.SelectedItems.Count > 0 Then
            Me._currentLayer = -1
            Me.SwitchLayer(_thumbnailsListView.SelectedIndices(0), True)
        End If
    End Sub

    ''' <summary>
    ''' Clicking the already selected item raises no SelectedIndexChanged, so the click re-shows
    ''' that frame explicitly.
    ''' </summary>
    Private Sub _thumbnailsListView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailsListView.Click
        If Me._thumbnailsListView.SelectedIndices.Count > 0 Then
            Me._currentLayer = -1
            Me.SwitchLayer(_thumbnailsListView.SelectedIndices(0), True)
        End If
    End Sub

    ''' <summary>
    ''' Passes True so the tree follows the list.
    ''' </summary>
    Private Sub _thumbnailsListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _thumbnailsListView.SelectedIndexChanged
        If Me._thumbnailsListView.SelectedIndices.Count > 0 Then
            Me.SwitchLayer(_thumbnailsListView.SelectedIndices(0), True)
        End If
    End Sub

    ''' <summary>
    ''' Only frame nodes and the Frames root carry an Integer Tag, so property leaves are ignored.
    ''' False makes the list follow the tree.
    ''' </summary>
    Private Sub _infoTreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles _infoTreeView.AfterSelect
        If TypeOf Me._infoTreeView.SelectedNode.Tag Is Integer AndAlso _
            ((Not IsNothing(Me._layersRootNode)) And Me._layersRootNode.IsExpanded) Then
            Me.SwitchLayer(CType(Me._infoTreeView.SelectedNode.Tag, Integer), False)
        End If
    End Sub

    ''' <summary>
    ''' The GifManager gets the image list's size, so the thumbnails it produces fit the 90x90
    ''' slots.
    ''' </summary>
    Private Sub InitializeSample()
        Me._thumbnailsImageList.ColorDepth = ColorDepth.Depth24Bit
        Me._thumbnailsImageList.ImageSize = New Size(90, 90)
        Me._gifManager = New GifManager(Me._thumbnailsImageList.ImageSize)
        Me._currentLayer = -1
        Me._closeMenuItem.Enabled = False
        Me._saveFrameAsMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' With reloadInformation False, the thumbnails, tree and shown frame are kept, as after a save
    ''' or when a cancelled resize reopens the same content. isTempFile decides which of the two
    ''' names the path replaces.
    ''' </summary>
    Private Sub OpenGif(ByVal fileName As String, ByVal isTempFile As Boolean, ByVal reloadInformation As Boolean)
        Try
            If reloadInformation Then
                Call Me.CloseGif()
            End If

            ' A failed Open leaves the name fields, views and menus as they were.
            If Not Me._gifManager.Open(fileName) Then
                MessageBox.Show("Cannot open the file specified.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Opening a real file drops any temp copy. Opening a temp file first deletes the
            ' previous temp, so at most one temp file exists.
            If Not isTempFile Then
                Me._originalFileName = fileName
                Me.DeleteTempFile()
            Else
                Me.DeleteTempFile()
                Me._tempFileName = fileName
            End If

            If reloadInformation Then
                ' Thumbnails come before UpdateFileInfo. That method leaves the manager on the
                ' last frame, and SwitchLayer(0) then moves it back to the first.
                Call Me.CreateThumbnails()
                Me.UpdateFileInfo()
                Me.SwitchLayer(0, True)
            End If

            ' The resize dialog starts from the current GIF size, for example 320 by 240.
            Me._transformDialog.SizeWidth = Convert.ToInt32(Me._gifManager.GetFileInfo("Width"))
            Me._transformDialog.SizeHeight = Convert.ToInt32(Me._gifManager.GetFileInfo("Height"))

            ' The title shows the original name even while a temp copy is open.
            Me.Text = String.Format("AnimatedGif Sample - {0}", Me._originalFileName)

            Me._closeMenuItem.Enabled = True
            Me._saveFrameAsMenuItem.Enabled = True
            ' Save starts disabled, and the resize and optimize handlers enable it after they
            ' produce a temp file.
            Me._saveMenuItem.Enabled = False
            Me._saveAsMenuItem.Enabled = True
            Me._transformMenuItem.Enabled = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Open Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the manager first so its file is released, then deletes any temp file.
    ''' </summary>
    Private Sub CloseGif()
        Try

            If Not IsNothing(Me._gifManager) Then
                Me._gifManager.Close()
            End If

            Me.DeleteTempFile()
            If Not IsNothing(Me._bitmapViewer) Then
                Me._bitmapViewer.Bitmap = Nothing
            Else
                ' Without a viewer there is nothing to reset, so the title, views and menus are
                ' left alone.
                Exit Sub
            End If

            Me.Text = "AnimatedGif Sample"
            Me.ClearPreviewList()
            ' The manager is closed at this point, so UpdateFileInfo only empties the tree.
            Me.UpdateFileInfo()
            Me._layersRootNode = Nothing

            Me._closeMenuItem.Enabled = False
            Me._saveFrameAsMenuItem.Enabled = False
            Me._saveMenuItem.Enabled = False
            Me._saveAsMenuItem.Enabled = False
            Me._transformMenuItem.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Close Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the manager so the original file is not held open while it is overwritten.
    ''' </summary>
    Private Sub SaveGif()
        Try
            If IsNothing(Me._originalFileName) AndAlso IsNothing(Me._tempFileName) Then
                Exit Sub
            End If

            Me._gifManager.Close()

            ' Clearing attributes such as read-only lets the Copy below overwrite the original.
            IO.File.SetAttributes(Me._originalFileName, FileAttributes.Normal)
            IO.File.Copy(Me._tempFileName, Me._originalFileName, True)
            ' Reopening the original as a non-temp file deletes the temp copy, and the views are
            ' kept.
            Me.OpenGif(Me._originalFileName, False, False)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The attribute reset sits in its own Try because the target may not exist yet.
    ''' </summary>
    Private Sub SaveGifAs(ByVal fileName As String)
        Try
            If IsNothing(Me._originalFileName) AndAlso IsNothing(Me._tempFileName) Then
                Exit Sub
            End If

            Try
                IO.File.SetAttributes(fileName, FileAttributes.Normal)
            Catch ex As System.Exception
            End Try

            If Not IsNothing(Me._tempFileName) Then
                IO.File.Copy(Me._tempFileName, fileName, True)
            ElseIf IO.Path.GetFullPath(Me._originalFileName) <> IO.Path.GetFullPath(fileName) Then
                ' Copied onto itself, the open file would be emptied (Mono's File.Copy truncates the
                ' target before it fails); it already holds the document.
                IO.File.Copy(Me._originalFileName, fileName, True)
            End If
            ' The new path becomes the original for later saves, and any temp copy is deleted.
            Me.OpenGif(fileName, False, False)

        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing for empty text, so the caller gets no node back. A Nothing parent adds the
    ''' node at the root of the tree.
    ''' </summary>
    Private Function InsertTreeNode(ByVal parentNode As TreeNode, ByVal text As String) As TreeNode
        If IsNothing(text) OrElse text.Length = 0 Then
            Return Nothing
        End If

        Dim newNode As New TreeNode
        newNode.Text = text
        If IsNothing(parentNode) Then
            Me._infoTreeView.Nodes.Add(newNode)
        Else
            parentNode.Nodes.Add(newNode)
        End If

        Return newNode

    End Function

    ''' <summary>
    ''' Image i in the image list pairs with list item i through its image index.
    ''' </summary>
    Private Sub CreateThumbnails()
        Dim frameNames As String()
        Dim bitmaps() As Bitmap
        Try
            Me.ClearPreviewList()

            Me._gifManager.GetFramesThumbnails(bitmaps, frameNames)

            Dim i As Integer
            For i = 0 To bitmaps.Length - 1

                ' Each library bitmap is converted to a GDI+ image and disposed once it has been
                ' added.
                Dim gdiBitmap As System.Drawing.Image = bitmaps(i).ToGdiplusBitmap
                Me._thumbnailsImageList.Images.Add(gdiBitmap)
                bitmaps(i).Dispose()
                ' Once the list's handle exists, Add keeps its own copy of the image.
                If Me._thumbnailsImageList.HandleCreated Then
                    gdiBitmap.Dispose()
                End If
                ' Item text is "index: name", for example "2: " followed by the frame name.
                Me._thumbnailsListView.Items.Add(New ListViewItem(String.Format("{0}: {1}", i, frameNames(i)), i))

            Next

            If Me._thumbnailsListView.Items.Count > 0 Then
                ' Selecting the first item raises SelectedIndexChanged, which shows frame 0.
                Me._thumbnailsListView.Items(0).Selected = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Tree child nodes were added in frame order, so layerIndex also indexes Nodes under the
    ''' Frames root.
    ''' </summary>
    Private Sub SwitchLayer(ByVal layerIndex As Integer, ByVal switchFromThumbnailsList As Boolean)
        Try
            'Switch the layer
            Me._gifManager.SwitchFrame(layerIndex)
            'Display the layer in the viewer
            Me._bitmapViewer.Bitmap = Me._gifManager.GetRaster()
            Me._currentLayer = layerIndex

            If switchFromThumbnailsList Then
                If Not IsNothing(Me._layersRootNode) Then
                    Me._layersRootNode.Expand()
                    ' The root is expanded first so the selected child is visible in the tree.
                    Me._infoTreeView.SelectedNode = Me._layersRootNode.Nodes(layerIndex)
                End If
            Else
                ' Setting Selected raises SelectedIndexChanged, which calls back here with True.
                Me._thumbnailsListView.Items(layerIndex).Selected = True
                ' Make the selected item fully 
                ' viewable in the control. 
                Me._thumbnailsListView.EnsureVisible(layerIndex)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves exactly what the viewer shows, and does nothing when no frame is displayed.
    ''' </summary>
    Private Sub SaveCurrentLayerAsRaster(ByVal fileName As String)
        If IsNothing(Me._bitmapViewer.Bitmap) Then
            Exit Sub
        End If
        Try
            Me._bitmapViewer.Bitmap.Save(fileName)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ClearPreviewList()
        Me._thumbnailsListView.Items.Clear()
        Me._thumbnailsImageList.Images.Clear()
    End Sub

    ''' <summary>
    ''' Afterwards the field is Nothing, which SaveGifAs and the resize handler read as "no unsaved
    ''' edits".
    ''' </summary>
    Private Sub DeleteTempFile()
        If Not IsNothing(Me._tempFileName) Then
            IO.File.Delete(Me._tempFileName)
            Me._tempFileName = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch. When no file is open it returns with an empty tree.
    ''' </summary>
    Private Sub UpdateFileInfo()
        Try
            Me._infoTreeView.Nodes.Clear()
            If Not Me._gifManager.IsOpened Then
                Exit Sub
            End If

            Dim treeNode As TreeNode, subNode As TreeNode
            Dim i As Integer, j As Integer
            Dim buf As New System.Text.StringBuilder(1024)

            treeNode = Me.InsertTreeNode(Nothing, "Image Properties")

            Dim fileInfoProperties() As String = {"Width", "Height", "FrameCount", "BackgroundEntryIndex", "PlaybacksCount"}
            Dim frameInfoProperties() As String = {"Width", "Height", "Top", "Left", "Interlaced", "LocalPaletteEnabled", _
                                                    "ColorKeyIndex", "Delay", "BitsPerPixel", "DisposalMethod"}

            For i = 0 To fileInfoProperties.Length - 1
                ' The name is joined with the placeholder before formatting, giving text like
                ' "Width: 320".
                Me.InsertTreeNode(treeNode, String.Format(fileInfoProperties(i) & ": {0}", Me._gifManager.GetFileInfo(fileInfoProperties(i))))
            Next

            If Me._gifManager.FrameCount > 0 Then
                Me._layersRootNode = Me.InsertTreeNode(treeNode, "Frames")
                ' Tag 0 makes selecting "Frames" show the first frame.
                Me._layersRootNode.Tag = 0

                For i = 0 To Me._gifManager.FrameCount - 1

                    ' Per-frame properties are read from the current frame, so each frame is
                    ' switched to in turn.
                    Me._gifManager.SwitchFrame(i)
                    subNode = Me.InsertTreeNode(Me._layersRootNode, i.ToString)
                    subNode.Tag = i

                    For j = 0 To frameInfoProperties.Length - 1
                        Me.InsertTreeNode(subNode, String.Format(frameInfoProperties(j) & ": {0}", Me._gifManager.GetFrameInfo(frameInfoProperties(j))))
                    Next
                Next
            End If

            If Not IsNothing(Me._infoTreeView) Then
                ' Index 0 is the "Image Properties" node added above.
                Me._infoTreeView.Nodes(0).Expand()
            End If

            If Not IsNothing(Me._layersRootNode) Then
                Me._layersRootNode.Expand()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False on Cancel, and nothing is written to fileName in that case. The boolean
    ''' argument is True only for HighQuality.
    ''' </summary>
    Private Function ResizeGif(ByVal fileName As String) As Boolean
        If Me._transformDialog.ShowDialog() = DialogResult.OK Then

            Me._gifManager.Resize(fileName, _
                                Me._transformDialog.SizeWidth, _
                                Me._transformDialog.SizeHeight, _
                                Me._transformDialog.Optimization, _
                                Me._transformDialog.Quality = ResizeOptionsFrame.QualityTypes.HighQuality)

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The optimized GIF is written to fileName.
    ''' </summary>
    Private Sub OptimizeGif(ByVal fileName As String)
        Me._gifManager.Optimize(fileName)
    End Sub

#End Region

#Region " MainMenu Actions Handlers "

    Private Sub _saveMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _saveMenuItem.Click
        ' After a save the original matches the working copy, so Save is disabled again.
        Me.SaveGif()
        Me._saveMenuItem.Enabled = False
    End Sub

    Private Sub _openMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _openMenuItem.Click
        If Me._openFileDialog.ShowDialog() = DialogResult.OK Then
            Me.OpenGif(Me._openFileDialog.FileName, False, True)
        End If
    End Sub

    Private Sub _saveAsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _saveAsMenuItem.Click
        ' The filter is set each time because Save Frame As replaces it with raster save formats.
        Me._saveFileDialog.Filter = FormatManager.GetFormatDescription(MediaFormat.Gif) & "|" & FormatManager.GetFilterString(MediaFormat.Gif)
        If Me._saveFileDialog.ShowDialog() = DialogResult.OK Then
            Me.SaveGifAs(Me._saveFileDialog.FileName)
            Me._saveMenuItem.Enabled = False
        End If
    End Sub

    Private Sub _closeMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _closeMenuItem.Click
        Me.CloseGif()
    End Sub

    Private Sub _saveFrameAsMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _saveFrameAsMenuItem.Click
        ' A single frame can be saved in any format the library can write.
        Me._saveFileDialog.Filter = FormatManager.FilterStringForSave
        If Me._saveFileDialog.ShowDialog() = DialogResult.OK Then
            Me.SaveCurrentLayerAsRaster(Me._saveFileDialog.FileName)
        End If
    End Sub

    Private Sub _exitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _exitMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ResizeGifToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResizeGifToolStripMenuItem.Click
        Try
            ' GetTempFileName creates an empty file with a unique name.
            Dim tempFilename As String = IO.Path.GetTempFileName()

            If Me.ResizeGif(tempFilename) Then
                ' Opened as temporary with a full reload, because frame sizes have changed.
                Me.OpenGif(tempFilename, True, True)
                Me._saveMenuItem.Enabled = True
            Else
                If Not IsNothing(Me._tempFileName) Then
                    ' On cancel, an existing temp copy is copied to the new name. OpenGif then
                    ' deletes the old temp and keeps the copy, so unsaved edits survive.
                    IO.File.Copy(Me._tempFileName, tempFilename, True)
                    Me.OpenGif(tempFilename, True, False)
                    Me._saveMenuItem.Enabled = True
                Else
                    ' Without prior edits, the unused temp file is removed and the original is
                    ' reopened without rebuilding the views.
                    IO.File.Delete(tempFilename)
                    Me.OpenGif(Me._originalFileName, False, False)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Resize Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub OptimizeGifToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptimizeGifToolStripMenuItem.Click
        Try
            Dim tempFilename As String = IO.Path.GetTempFileName()
            ' Optimizing always yields a new temp file, so Save is enabled unconditionally.
            Me.OptimizeGif(tempFilename)
            Me.OpenGif(tempFilename, True, True)
            Me._saveMenuItem.Enabled = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Resize Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub _aboutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _aboutMenuItem.Click
        ' Shown modelessly, so the main form stays usable.
        Dim dlg As New AboutForm()
        dlg.Show()
    End Sub

#End Region

End Class
