''' <summary>
''' Turns each entry of a thumbnail list into a print placeholder holding the image loaded from the
''' entry's file path, sized to a fixed value and optionally footed with the entry's text. MoveNext
''' and Reset simply pass through to the wrapped list enumerator. Current does the conversion and
''' skips entries whose file cannot be loaded.
''' </summary>
Public Class PrintImageEnumerator
    Implements System.Collections.IEnumerator

    Public Sub New(ByVal filenamesListItems As Dalrivex.GraphicsMill.WinControls.ListItemCollection, ByVal printFilenameAsFooter As Boolean, ByVal placeholderSize As  _
        Size)
        _useFilenameAsFooter = printFilenameAsFooter
        _placeholderSize = placeholderSize
        ' DirectCast throws unless the collection derives from CollectionBase.
        _itemsEnumerator = DirectCast(filenamesListItems, System.Collections.CollectionBase).GetEnumerator()
        Reset()
    End Sub

    Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
        _itemsEnumerator.Reset()
    End Sub

    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        Return _itemsEnumerator.MoveNext()
    End Function

    Public Overridable ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
        Get
            Dim item As Dalrivex.GraphicsMill.WinControls.ThumbnailListItem
            Dim img As Dalrivex.GraphicsMill.Bitmap

            ' Every read of Current loads a new Bitmap, and any load failure advances the wrapped
            ' enumerator, so reading Current can move the position past unreadable files.
            Do
                Try
                    item = DirectCast(_itemsEnumerator.Current, Dalrivex.GraphicsMill.WinControls.ThumbnailListItem)
                    Dim filename As String = item.Pidl.Path
                    img = New Dalrivex.GraphicsMill.Bitmap(filename)
                Catch
                    img = Nothing
                    ' Nothing is returned once no loadable entry remains.
                    If Not _itemsEnumerator.MoveNext Then
                        Return Nothing
                    End If
                End Try
            Loop While IsNothing(img)

            Dim placeholder As New Dalrivex.GraphicsMill.WinControls.PrintPlaceholder()
            placeholder.Size = _placeholderSize
            placeholder.Image = img

            If _useFilenameAsFooter And Not IsNothing(item) Then
                ' The footer is the item's text at index 0.
                placeholder.Footer = item.GetText(0)
            End If

            Return placeholder
        End Get
    End Property

    Private _itemsEnumerator As System.Collections.IEnumerator
    Private _useFilenameAsFooter As Boolean
    Private _placeholderSize As Size
End Class
