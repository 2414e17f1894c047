' Defines a vector object that fills whatever area is being rendered with one solid colour, acting
' as a layer background. It reports huge fixed bounds, fails every hit test, ignores assigned
' transforms and drops the generic control points. Its colour is its only editable state, and the
' colour survives serialization under the "SolidBrush" key.
Imports System.Runtime.Serialization
Imports Dalrivex.GraphicsMill.WinControls

<Serializable()> _
Public Class SolidBackgroundVObject
    Inherits VObject

    Private _brush As SolidBrush

    Private _editDesigner As IDesigner

    Private _matrix As New Drawing2D.Matrix

    Public Sub New()
        _brush = New SolidBrush(Color.White)
        ' The generic control points provider is removed from the joint provider so those points
        ' are not offered for this object; the deserializing constructor repeats this step.
        JointControlPointsProvider.RemoveProvider(GenericControlPointsProvider)
        Name = "background"
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
        _brush = New SolidBrush(CType(info.GetValue("SolidBrush", GetType(Color)), Color))
        JointControlPointsProvider.RemoveProvider(GenericControlPointsProvider)
    End Sub

    Public Overloads Overrides Sub Draw(ByVal renderingRect As Rectangle, ByVal g As Graphics, ByVal coordinateMapper As ICoordinateMapper)
        If (IsNothing(g)) Then
            Throw New ArgumentNullException("g")
        End If
        If (Not IsNothing(_brush)) Then
            ' The coordinate mapper is not used: the whole requested rectangle is filled, so the
            ' background covers the rendered area at any zoom or scroll.
            g.FillRectangle(_brush, renderingRect)
        End If
    End Sub

    Public Overrides ReadOnly Property Designer() As IDesigner
        Get
            ' Created on first access and cached, so later calls return the same designer for this
            ' object.
            If (IsNothing(_editDesigner)) Then
                _editDesigner = New GenericVObjectEditDesigner(Me)
            End If
            Return _editDesigner
        End Get
    End Property


    Public Overrides Function GetTransformedVObjectBounds() As System.Drawing.RectangleF
        ' A fixed 10000 by 10000 square centred on the origin, spanning -5000 to 5000 on both
        ' axes, whatever the colour or view.
        Return New RectangleF(-5000, -5000, 10000, 10000)
    End Function

    Public Overrides Function GetVObjectBounds() As System.Drawing.RectangleF
        Return New RectangleF(-5000, -5000, 10000, 10000)
    End Function

    Public Overrides Function HitTest(ByVal point As System.Drawing.PointF, ByVal precisionDelta As Single) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Assigned matrices are discarded, so the getter always returns the identity matrix instance
    ''' created with the object.
    ''' </summary>
    Public Overrides Property Transform() As System.Drawing.Drawing2D.Matrix
        Set(ByVal Value As System.Drawing.Drawing2D.Matrix)
        End Set
        Get
            Return _matrix
        End Get
    End Property

    Public Property Color() As Color
        Set(ByVal Value As Color)
            _brush.Color = Value
            OnChanged(EventArgs.Empty)
        End Set
        Get
            Return _brush.Color
        End Get
    End Property

    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter:=True)> _
    Public Overrides Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        If (IsNothing(info)) Then
            Throw New ArgumentNullException("info")
        End If
        MyBase.GetObjectData(info, context)
        ' This key must match the one read by the deserializing constructor; only the colour is
        ' stored, and the brush is rebuilt from it on load.
        info.AddValue("SolidBrush", _brush.Color)
    End Sub
End Class
