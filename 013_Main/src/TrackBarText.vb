''' <summary>
''' A slider under a caption that shows its text, value and unit, such as "Spread: 10 pixels".
''' </summary>
Public Class TrackBarText
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' WithEvents lets _trackBar_ValueChanged handle the slider's ValueChanged.
    ''' </summary>
    Private WithEvents _trackBar As New TrackBar
    Private _label As New Label
    Private _unit As String = ""

    Public Event ValueChanged As EventHandler

    Public Sub New()
        MyBase.New()
        _label.Dock = DockStyle.Top
        _label.Height = 16
        _trackBar.Dock = DockStyle.Fill
        ' The Fill control is added before the Top-docked label. WinForms docks controls in
        ' reverse order of the collection, so the label takes its 16 pixels first and the slider
        ' fills the rest. In the other order the label would overlap the slider.
        Controls.Add(_trackBar)
        Controls.Add(_label)
        Size = New Size(260, 64)
        ' Fills the label before Text or Unit is ever set.
        UpdateCaption()
    End Sub

    Public Property Minimum() As Integer
        Get
            Return _trackBar.Minimum
        End Get
        Set(ByVal Value As Integer)
            _trackBar.Minimum = Value
        End Set
    End Property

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
            ' The caption is not refreshed here. It follows through the slider's ValueChanged,
            ' which fires only when the value actually changes.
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
            ' Unit and Text both rebuild the caption at once, so it never shows the old unit or
            ' text.
            _unit = Value
            UpdateCaption()
        End Set
    End Property

    ''' <summary>
    ''' The caption, before the value.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            MyBase.Text = Value
            UpdateCaption()
        End Set
    End Property

    ''' <summary>
    ''' True while the user is on the slider.
    ''' </summary>
    Public Shadows ReadOnly Property Focused() As Boolean
        Get
            Return ContainsFocus
        End Get
    End Property

    Private Sub _trackBar_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _trackBar.ValueChanged
        UpdateCaption()
        ' Re-raised with this control as the sender, after the caption is updated, so handlers
        ' reading the label see the new value.
        RaiseEvent ValueChanged(Me, e)
    End Sub

    Private Sub UpdateCaption()
        ' With Text "Spread:", Value 10 and Unit "pixels" this gives "Spread: 10 pixels". Trim
        ' removes the space left at either end when Text or Unit has no characters.
        _label.Text = (Text & " " & Value & " " & _unit).Trim()
    End Sub

End Class
