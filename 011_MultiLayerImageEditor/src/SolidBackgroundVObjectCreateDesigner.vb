' Implements a one-shot tool that adds a solid background object to the host's current layer on
' the first mouse press and then hands control back to the host's default designer. The host
' arrives through NotifyConnect and is cleared by NotifyDisconnect; mouse presses depend on it
' being set. Every other event returns True with no effect, Draw paints nothing, and the object
' list it reports stays empty.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Drawing
Imports Dalrivex.GraphicsMill.Transforms
Imports Dalrivex.GraphicsMill.AdvancedDrawing
Imports Dalrivex.GraphicsMill.WinControls

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D


Public Class SolidBackgroundVObjectCreateDesigner
    Implements IDesigner

    ''' <summary>
    ''' Stays a zero-length array; the created background goes into the layer, not into this list.
    ''' </summary>
    Public _objects() As SolidBackgroundVObject
    Private _vObjectHost As IVObjectHost
    Public Sub New()
        _vObjectHost = Nothing
        ReDim _objects(-1)
    End Sub

    Public Sub Draw(ByVal g As System.Drawing.Graphics) Implements IDesigner.Draw

    End Sub

    Public ReadOnly Property Connected() As Boolean Implements IDesigner.Connected
        Get
            Return Not IsNothing(_vObjectHost)
        End Get
    End Property

    Public ReadOnly Property VObjects() As IVObject() Implements IDesigner.VObjects
        Get
            Return _objects
        End Get
    End Property

    Public Sub NotifyConnect(ByVal vObjectHost As IVObjectHost) Implements IDesigner.NotifyConnect
        _vObjectHost = vObjectHost
    End Sub

    Public Sub NotifyDisconnect() Implements IDesigner.NotifyDisconnect
        _vObjectHost = Nothing
    End Sub

    Public Function NotifyKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean Implements IDesigner.NotifyKeyDown
        Return True
    End Function

    Public Function NotifyKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean Implements IDesigner.NotifyKeyUp
        Return True
    End Function

    Public Function NotifyMouseDoubleClick(ByVal e As System.EventArgs) As Boolean Implements IDesigner.NotifyMouseDoubleClick
        Return True
    End Function

    Public Function NotifyMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean Implements IDesigner.NotifyMouseDown
        ' Inserting at index 0 places the background ahead of all existing objects in the layer's
        ' collection. Switching to the default designer right after means each activation of this
        ' designer adds exactly one background.
        Dim background As New SolidBackgroundVObject()
        _vObjectHost.CurrentLayer.VObjects.Insert(0, background)
        _vObjectHost.CurrentDesigner = _vObjectHost.DefaultDesigner
        Return True
    End Function

    Public Function NotifyMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean Implements IDesigner.NotifyMouseMove
        Return True
    End Function

    Public Function NotifyMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs) As Boolean Implements IDesigner.NotifyMouseUp
        Return True
    End Function

    Public Sub UpdateSettings() Implements IDesigner.UpdateSettings

    End Sub
End Class
