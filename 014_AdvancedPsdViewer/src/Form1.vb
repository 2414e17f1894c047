' Lets the user open a layered PSD file, browse its layers and save the raster on display, keeping
' three views in step: a thumbnail list, a property tree and a bitmap viewer. LoadPsd opens the
' file through the AdvancedPsdViewer, builds the thumbnails and the property tree, then shows
' layer 0, while ClosePsd empties all three views. Selecting a layer in the list or in the tree
' goes through SwitchLayer, which also selects the matching item in the other view. Index 0 is the
' whole-document preview, and indexes 1 onwards are the layers, whose numbers the tree keeps in
' node Tags.
Imports System.Text

Public Class Form1

    Private _psdViewer As AdvancedPsdViewer
    ''' <summary>
    ''' Starts at -1 so that no real layer index matches it. SwitchLayer compares against it to skip
    ''' a repeated switch.
    ''' </summary>
    Private _currentLayer As Integer
    ''' <summary>
    ''' Holds the "Layers" node, whose child at position i - 1 belongs to layer i. It is Nothing
    ''' while no file is open or when the file has only one layer entry.
    ''' </summary>
    Private _layersRootNode As TreeNode
    ''' <summary>
    ''' Set while a click on a property node drives a layer switch, so that the thumbnail selection
    ''' change it causes does not start a second switch.
    ''' </summary>
    Private _layerProrertySelecting As Boolean

    Public Sub New()
        MyBase.New()

        ' If either licence key has expired, a warning is shown and the process exits with code 1
        ' before any controls are created.
        If (Dalrivex.GraphicsMill.Licensing.GraphicsMillLicenseInformationProvider.BitmapLicenseInformation.LicenseKeyIsExpired Or Dalrivex.GraphicsMill.Licensing.AdvancedPsdLicenseInformationProvider.AdvancedPsdReaderLicenseInformation.LicenseKeyIsExpired) Then
            MessageBox.Show("Evaluation time period has expired. Please, purchase full version of the product at http://www.vendor.example", "Dalrivex Graphics Mill for .NET", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            System.Environment.Exit(1)
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        InitializeSample()

    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for its dialogs and controls.
    ''' </summary>
    <System.STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

#Region "Initialization"

    ''' <summary>
    ''' Loads the PSD add-on into the codec manager before any file is opened. It also sizes the
    ''' thumbnail image list and gives the viewer the same size, so its thumbnails fit the list.
    ''' </summary>
    Private Sub InitializeSample()
        'Add AdvancedPsdReader Addon
        Dalrivex.GraphicsMill.Codecs.FormatManager.LoadAddon(Dalrivex.GraphicsMill.AdvancedPsdAddon.Instance)

        Dim thumbnailWidth, thumbnailHeight As Integer
        thumbnailWidth = 90
        thumbnailHeight = 90

        ' 24-bit colour, so the thumbnails carry no alpha channel.
        thumbnailsImageList.ColorDepth = ColorDepth.Depth24Bit
        thumbnailsImageList.ImageSize = New Size(thumbnailWidth, thumbnailHeight)

        _psdViewer = New AdvancedPsdViewer(thumbnailsImageList.ImageSize)
        _currentLayer = -1
        ' Save and Close stay disabled until a file has loaded without error.
        SaveFrameToolStripMenuItem.Enabled = False
        CloseToolStripMenuItem.Enabled = False
    End Sub

#End Region

#Region "Loading new file"

    ''' <summary>
    ''' Closes the current file first, so cancelling the dialog still leaves the form empty. A
    ''' failed open, or thumbnails that throw, ends the load with an error box, and the menu items
    ''' stay disabled.
    ''' </summary>
    Private Sub LoadPsd()
        ClosePsd()
        If openFileDialog.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If

        'Loading new file
        If Not _psdViewer.Open(openFileDialog.FileName) Then
            MessageBox.Show("Error. Cannot open specified file.", "GraphicsMill", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            CreateThumbnails()
        Catch e As Exception
            ' The viewer has already opened the file at this point, so it must be closed again to
            ' avoid leaving a half-loaded document.
            _psdViewer.Close()
            MessageBox.Show("Error. Cannot open specified file.", "GraphicsMill", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Runs after CreateThumbnails, which selects list item 0. SwitchLayer(0, True) then shows
        ' the whole-document raster and selects the Layers tree node if one exists.
        UpdateFileInfo()
        SwitchLayer(0, True)

        Dim strBuilder As New StringBuilder
        strBuilder.Length = 0
        strBuilder.AppendFormat("AdvancedPsdViewer - {0}", openFileDialog.FileName)
        Me.Text = strBuilder.ToString()

        SaveFrameToolStripMenuItem.Enabled = True
        CloseToolStripMenuItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Resets every view to the empty state. UpdateFileInfo sees that the viewer is closed, so it
    ''' only clears the tree.
    ''' </summary>
    Private Sub ClosePsd()
        _psdViewer.Close()
        bitmapViewer.Bitmap = Nothing
        Me.Text = "AdvancedPsdViewer"
        ClearPreviewList()
        UpdateFileInfo()
        SaveFrameToolStripMenuItem.Enabled = False
        CloseToolStripMenuItem.Enabled = False
    End Sub

    Private Sub ClearPreviewList()
        thumbnailsListView.Items.Clear()
        ' The list items refer to images by position, so both collections are cleared together to
        ' keep those positions aligned.
        thumbnailsImageList.Images.Clear()
    End Sub

#End Region

#Region "Render document info to treeView1, Look MSDN for more info about treeview"

    ''' <summary>
    ''' Rebuilds the property tree from scratch. The layer loop calls _psdViewer.SwitchLayer(indx)
    ''' before each block of GetLayerInfo queries, so the viewer is left on the last layer, not on
    ''' the one displayed.
    ''' </summary>
    Private Sub UpdateFileInfo()
        _infoTreeView.Nodes.Clear()
        _layersRootNode = Nothing
        If Not _psdViewer.IsOpened Then
            Exit Sub
        End If

        Dim vStringBuilder As StringBuilder = New StringBuilder(1024)
        Dim MainNode As TreeNode
        Dim LayerNode As TreeNode
        Dim indx As Integer

        MainNode = InsertTreeNode(Nothing, "Document Properties")
        vStringBuilder.Length = 0
        vStringBuilder.AppendFormat("Document width: {0}", _psdViewer.GetFileInfo("width"))
        InsertTreeNode(MainNode, vStringBuilder.ToString)

        vStringBuilder.Length = 0
        vStringBuilder.AppendFormat("Document height: {0}", _psdViewer.GetFileInfo("height"))
        InsertTreeNode(MainNode, vStringBuilder.ToString)

        vStringBuilder.Length = 0
        vStringBuilder.AppendFormat("Pixel format: {0}", _psdViewer.GetFileInfo("pixelFormat"))
        InsertTreeNode(MainNode, vStringBuilder.ToString)

        vStringBuilder.Length = 0
        vStringBuilder.AppendFormat("Color profile: {0}", _psdViewer.GetFileInfo("colorProfile"))
        InsertTreeNode(MainNode, vStringBuilder.ToString)

        vStringBuilder.Length = 0
        vStringBuilder.AppendFormat("Horizontal resolution: {0} DPI", _psdViewer.GetFileInfo("hResolution"))
        InsertTreeNode(MainNode, vStringBuilder.ToString)

        vStringBuilder.Length = 0
        vStringBuilder.AppendFormat("Vertical resolution: {0} DPI", _psdViewer.GetFileInfo("vResolution"))
        InsertTreeNode(MainNode, vStringBuilder.ToString)

        ' The Layers branch appears only with more than one entry, because index 0 is the
        ' whole-document preview. For example, a LayerCount of 4 gives child nodes for layers 1, 2
        ' and 3.
        If _psdViewer.LayerCount > 1 Then
            _layersRootNode = InsertTreeNode(MainNode, "Layers")
            ' Tag 0 lets a click on the Layers node show the whole-document preview through the
            ' same integer-Tag path as a layer node.
            _layersRootNode.Tag = 0

            For indx = 1 To _psdViewer.LayerCount - 1
                _psdViewer.SwitchLayer(indx)

                vStringBuilder.Length = 0
                vStringBuilder.AppendFormat("{0}: {1}", indx, _psdViewer.GetLayerInfo("name"))
                LayerNode = InsertTreeNode(_layersRootNode, vStringBuilder.ToString)
                LayerNode.Tag = indx

                vStringBuilder.Length = 0
                vStringBuilder.AppendFormat("Layer left-top coordinates: {0}", _psdViewer.GetLayerInfo("layerLTCoords"))
                InsertTreeNode(LayerNode, vStringBuilder.ToString)

                vStringBuilder.Length = 0
                vStringBuilder.AppendFormat("Layer width: {0}", _psdViewer.GetLayerInfo("width"))
                InsertTreeNode(LayerNode, vStringBuilder.ToString)

                vStringBuilder.Length = 0
                vStringBuilder.AppendFormat("Layer height: {0}", _psdViewer.GetLayerInfo("height"))
                InsertTreeNode(LayerNode, vStringBuilder.ToString)

                InsertTreeNode(LayerNode, String.Format("Layer visible: {0}", _psdViewer.GetLayerInfo("frameVisible")))

                vStringBuilder.Length = 0
                vStringBuilder.AppendFormat("Layer type: {0}", _psdViewer.GetLayerInfo("type"))
                InsertTreeNode(LayerNode, vStringBuilder.ToString)

                ' Text-only properties are added just for text layers. Other layers end at the
                ' type line.
                If _psdViewer.IsCurrentLayerTextual Then

                    vStringBuilder.Length = 0
                    vStringBuilder.AppendFormat("Text: ""{0}""", _psdViewer.GetLayerInfo("text"))
                    InsertTreeNode(LayerNode, vStringBuilder.ToString)

                    vStringBuilder.Length = 0
                    vStringBuilder.AppendFormat("Font name: {0}", _psdViewer.GetLayerInfo("font"))
                    InsertTreeNode(LayerNode, vStringBuilder.ToString)

                    InsertTreeNode(LayerNode, String.Format("Font color: {0}", _psdViewer.GetLayerInfo("fontColor")))

                    vStringBuilder.Length = 0
                    vStringBuilder.AppendFormat("Justification: {0}", _psdViewer.GetLayerInfo("justification"))
                    InsertTreeNode(LayerNode, vStringBuilder.ToString)

                    vStringBuilder.Length = 0
                    vStringBuilder.AppendFormat("First line indent: {0}", _psdViewer.GetLayerInfo("firstLineIndent"))
                    InsertTreeNode(LayerNode, vStringBuilder.ToString)

                    vStringBuilder.Length = 0
                    vStringBuilder.AppendFormat("Left indent: {0}", _psdViewer.GetLayerInfo("leftIndent"))
                    InsertTreeNode(LayerNode, vStringBuilder.ToString)

                    vStringBuilder.Length = 0
                    vStringBuilder.AppendFormat("Right indent: {0}", _psdViewer.GetLayerInfo("rightIndent"))
                    InsertTreeNode(LayerNode, vStringBuilder.ToString)

                    vStringBuilder.Length = 0
                    vStringBuilder.AppendFormat("Space before paragraph: {0}", _psdViewer.GetLayerInfo("spaceBeforePara"))
                    InsertTreeNode(LayerNode, vStringBuilder.ToString)

                    vStringBuilder.Length = 0
                    vStringBuilder.AppendFormat("Space after paragraph: {0}", _psdViewer.GetLayerInfo("spaceAfterPara"))
                    InsertTreeNode(LayerNode, vStringBuilder.ToString)

                    InsertTreeNode(LayerNode, String.Format("Text bounding box: {0}", _psdViewer.GetLayerInfo("textBox")))

                End If

            Next
        End If

        If Not IsNothing(_layersRootNode) Then
            _layersRootNode.Expand()
        End If

        ' Nodes(0) always exists here, because the early exit above leaves only the case where
        ' "Document Properties" was inserted.
        _infoTreeView.Nodes(0).Expand()
    End Sub

    ''' <summary>
    ''' Adds a node under parentNode, or at the top level when parentNode is Nothing. It returns
    ''' Nothing and adds nothing for null or empty text, so callers that use the result must pass
    ''' non-empty text.
    ''' </summary>
    Private Function InsertTreeNode _
        (ByVal parentNode As TreeNode, _
        ByVal text As String) As TreeNode

        If IsNothing(text) OrElse text.Length = 0 Then
            Return Nothing
        End If

        Dim newNode As New TreeNode

        newNode.Text = text
        If IsNothing(parentNode) Then
            _infoTreeView.Nodes.Add(newNode)
        Else
            parentNode.Nodes.Add(newNode)
        End If

        Return newNode
    End Function

#End Region

#Region "Create thumbnail for preview"

    ''' <summary>
    ''' Fills the two arrays through GetLayersThumbnails, which pairs images(i) with names(i).
    ''' Exceptions from here propagate to LoadPsd, which closes the file.
    ''' </summary>
    Private Sub CreateThumbnails()
        Dim names As String()
        Dim images As Dalrivex.GraphicsMill.Bitmap()

        ClearPreviewList()
        _psdViewer.GetLayersThumbnails(images, names)

        Dim i As Integer

        'Add images to image list
        For i = 0 To images.Length - 1
            ' Images are added in order after the clear, so image index i matches the list item
            ' built on the next line.
            thumbnailsImageList.Images.Add(images(i).ToGdiplusBitmap())
            Dim item As New ListViewItem(String.Format("{0}: {1}", i, names(i)), i)
            If i = 0 Then
                item.Text = "Whole PSD preview"
            End If
            thumbnailsListView.Items.Add(item)
        Next

        'Select first item
        If thumbnailsListView.Items.Count > 0 Then
            ' Selecting item 0 raises SelectedIndexChanged, which can switch the viewer to layer 0
            ' before the tree exists.
            thumbnailsListView.Items(0).Selected = True
        End If
    End Sub

#End Region

#Region "Select layer, update preview, selected node or list views"

    ''' <summary>
    ''' switchFromThumbnailsList tells which view started the change, and only the other view is
    ''' updated. That way each view is synced once, and selecting an item that is already selected
    ''' raises no further event.
    ''' </summary>
    Private Sub SwitchLayer(ByVal layerIndex As Integer, ByVal switchFromThumbnailsList As Boolean)
        If _currentLayer = layerIndex Then Exit Sub
        _psdViewer.SwitchLayer(layerIndex)
        bitmapViewer.Bitmap = _psdViewer.GetRaster()

        If switchFromThumbnailsList Then
            If Not IsNothing(_layersRootNode) Then

                If layerIndex = 0 Then
                    _infoTreeView.SelectedNode = _layersRootNode
                Else
                    If _layersRootNode.IsExpanded Then
                        ' Layer i lives at child i - 1 of the Layers node, so layer 3 maps to
                        ' Nodes(2). The tree is synced only while that branch is expanded.
                        _infoTreeView.SelectedNode = _layersRootNode.Nodes(layerIndex - 1)
                    End If
                End If
            End If
        Else
            ' The thumbnail list and the layer indexes share numbering, so layerIndex is used
            ' directly as the item position.
            thumbnailsListView.Items(layerIndex).Selected = True
            thumbnailsListView.EnsureVisible(layerIndex)
        End If
    End Sub

#End Region

#Region "Save current frame to graphic file"

    ''' <summary>
    ''' Writes the bitmap now in the viewer, which is the raster of the last layer switched to, to
    ''' the path chosen in the dialog.
    ''' </summary>
    Private Sub SaveLayerRaster()
        If IsNothing(bitmapViewer.Bitmap) Or saveFileDialog.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        bitmapViewer.Bitmap.Save(saveFileDialog.FileName)
    End Sub

#End Region

#Region "Top menu(File menu) events"

    Private Sub OpenMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        LoadPsd()
    End Sub

    Private Sub ExitMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ClosePsd()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFrameToolStripMenuItem.Click
        SaveLayerRaster()
    End Sub

    Private Sub AboutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim aboutDialog As New AboutForm
        ' Shown modeless, so the main form stays usable while it is open.
        aboutDialog.Show()
    End Sub

#End Region

#Region "InfoTreeView events"

    Private Sub _infoTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles _infoTreeView.AfterSelect
        ' An integer Tag marks the Layers node (0) or a layer node (1 and up). Document property
        ' nodes have no Tag and change nothing.
        If TypeOf _infoTreeView.SelectedNode.Tag Is Integer Then
            Dim layerNumber As Integer = CInt(_infoTreeView.SelectedNode.Tag)
            SwitchLayer(layerNumber, False)
        Else
            ' A property line under a layer node switches to its parent's layer. The flag stops
            ' the thumbnail selection made inside SwitchLayer from switching a second time.
            If Not (IsNothing(_infoTreeView.SelectedNode.Parent)) AndAlso TypeOf _infoTreeView.SelectedNode.Parent.Tag Is Integer Then

                Dim layerNumber As Integer = CInt(_infoTreeView.SelectedNode.Parent.Tag)
                _layerProrertySelecting = True
                SwitchLayer(layerNumber, False)
                _layerProrertySelecting = False
                ' Fetches the raster again after the switch, so it is shown even when SwitchLayer
                ' returned early.
                bitmapViewer.Bitmap = _psdViewer.GetRaster()

            End If
        End If
    End Sub

#End Region

#Region "thumbnailsListView event"

    Private Sub thumbnailsListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles thumbnailsListView.SelectedIndexChanged
        ' Clearing the selection raises this event with no selected index, and that case is
        ' ignored.
        If thumbnailsListView.SelectedIndices.Count > 0 And Not _layerProrertySelecting Then
            SwitchLayer(thumbnailsListView.SelectedIndices(0), True)
        End If
    End Sub

#End Region

End Class
