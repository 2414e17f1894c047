''' <summary>
''' A slider under a caption that shows the control's Text, the value and its unit, for example
''' "Sensitivity: 12".
''' </summary>
Public Class TrackBarText
    Inherits System.Windows.Forms.UserControl

    Private WithEvents _trackBar As New System.Windows.Forms.TrackBar
    Private _label As New System.Windows.Forms.Label
    Private _unit As String = ""

    Public Event ValueChanged As EventHandler

    Public Sub New()
        _label.Dock = System.Windows.Forms.DockStyle.Top
        _label.Height = 16
        _trackBar.Dock = System.Windows.Forms.DockStyle.Fill
        Controls.Add(_trackBar)
        Controls.Add(_label)
        Size = New System.Drawing.Size(170, 56)
        UpdateCaption()
    End Sub

    <System.ComponentModel.Browsable(True)> _
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
            UpdateCaption()
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return _trackBar.Minimum
        End Get
        Set(ByVal Value As Integer)
            _trackBar.Minimum = Value
        End Set
    End Property

    ''' <summary>
    ''' A maximum below the value brings the value down to it.
    ''' </summary>
    Public Property Maximum() As Integer
        Get
            Return _trackBar.Maximum
        End Get
        Set(ByVal Value As Integer)
            _trackBar.Maximum = Value
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return _trackBar.Value
        End Get
        Set(ByVal Value As Integer)
            _trackBar.Value = Value
        End Set
    End Property

    Public Property TickFrequency() As Integer
        Get
            Return _trackBar.TickFrequency
        End Get
        Set(ByVal Value As Integer)
            _trackBar.TickFrequency = Value
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return _unit
        End Get
        Set(ByVal Value As String)
            _unit = Value
            UpdateCaption()
        End Set
    End Property

    ''' <summary>
    ''' True while the slider inside has the focus.
    ''' </summary>
    Public Shadows ReadOnly Property Focused() As Boolean
        Get
            Return ContainsFocus
        End Get
    End Property

    Private Sub UpdateCaption()
        _label.Text = (Text & " " & _trackBar.Value & " " & _unit).Trim()
    End Sub

    Private Sub _trackBar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _trackBar.ValueChanged
        UpdateCaption()
        RaiseEvent ValueChanged(Me, e)
    End Sub

End Class
