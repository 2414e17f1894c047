''' <summary>
''' A dialog for editing the width, height, optimization flag and quality used for resizing. The
''' caller sets the four properties before showing the form; on Load they are copied into the
''' controls, and the width-to-height ratio is fixed from those starting values. Each text box
''' handler accepts only a positive integer, restoring the last good value otherwise. When keeping
''' proportions is checked, it recomputes the other dimension from the fixed ratio. The NoEvents
''' helpers write a box with its own handler detached, so updates made in code never re-enter the
''' handlers, and the caller reads the results back through the properties.
''' </summary>
Public Class ResizeOptionsFrame
    Inherits System.Windows.Forms.Form

    Public Enum QualityTypes
        LowQuality = 1
        HighQuality = 2
    End Enum

    'attributes
    Private _width As Integer = 1
    Private _height As Integer = 1
    Private _optimization As Boolean = True
    Private _quality As QualityTypes = QualityTypes.LowQuality
    ' for correction of sizes
    Private _proportion As Single


    'ctor
    Public Sub New()
        InitializeComponent()

        ' Item order matters: index 0 must be "High Quality", because the selection handler maps
        ' index 0 to HighQuality and any other index to LowQuality.
        _qualityComboBox.Items.Clear()
        _qualityComboBox.Items.Add("High Quality")
        _qualityComboBox.Items.Add("Low Quality")

    End Sub

    Private Sub ResizeOptionsFrame_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetSizeWidth_NoEvents(_width)
        SetSizeHeight_NoEvents(_height)
        _optimizationFlag.Checked = _optimization
        If _quality = QualityTypes.HighQuality Then
            _qualityComboBox.SelectedItem = "High Quality"
        Else
            _qualityComboBox.SelectedItem = "Low Quality"
        End If
        Try
            ' The ratio is taken once, from the values present at Load, and later edits don't
            ' change it; for example, 200 by 100 gives 2.0.
            _proportion = CSng(_width) / CSng(_height)
        Catch ex As Exception
            _proportion = 1
        End Try
    End Sub

    ' event handlers
    Private Sub _widthTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _widthTextBox.TextChanged
        ' Text that fails to parse, or parses to zero or less, is replaced by the last accepted
        ' width, so the box keeps showing a valid value.
        Dim newSizeWidth As Integer = _width
        Try
            newSizeWidth = Convert.ToInt32(_widthTextBox.Text)
        Catch ex As Exception
            SetSizeWidth_NoEvents(_width)
            Exit Sub
        End Try
        If newSizeWidth > 0 Then
            SetSizeWidth_NoEvents(newSizeWidth)
        Else
            SetSizeWidth_NoEvents(_width)
            Exit Sub
        End If
        If _proportionsCheckBox.Checked Then
            Dim h As Integer = _height
            Try
                ' With a ratio of 2.0, a width of 300 gives a height of 150; Math.Max keeps the
                ' result at least 1, and Convert.ToInt32 rounds half to even.
                h = Math.Max(1, Convert.ToInt32(_width / _proportion))
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            SetSizeHeight_NoEvents(h)
        End If
    End Sub

    Private Sub _heightTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _heightTextBox.TextChanged
        Dim newSizeHeight As Integer = _height
        Try
            newSizeHeight = Convert.ToInt32(_heightTextBox.Text)
        Catch ex As Exception
            SetSizeHeight_NoEvents(_height)
            Exit Sub
        End Try
        If newSizeHeight > 0 Then
            SetSizeHeight_NoEvents(newSizeHeight)
        Else
            SetSizeHeight_NoEvents(_height)
            Exit Sub
        End If
        If _proportionsCheckBox.Checked Then
            Dim w As Integer = _width
            Try
                ' This mirrors the width handler: a height of 150 times a ratio of 2.0 gives a
                ' width of 300.
                w = Math.Max(1, Convert.ToInt32(_height * _proportion))
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            SetSizeWidth_NoEvents(w)
        End If
    End Sub

    Private Sub _optimizationFlag_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _optimizationFlag.CheckedChanged
        _optimization = _optimizationFlag.Checked
    End Sub

    Private Sub _qualityComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _qualityComboBox.SelectedIndexChanged
        _quality = CType(IIf(_qualityComboBox.SelectedIndex = 0, QualityTypes.HighQuality, QualityTypes.LowQuality), QualityTypes)
    End Sub

    ' sevices
    Private Sub SetSizeWidth_NoEvents(ByVal width As Integer)
        _width = width
        ' The handler is detached while Text is set, so the write doesn't re-enter it and bounce
        ' between the width and height handlers.
        RemoveHandler _widthTextBox.TextChanged, AddressOf Me._widthTextBox_TextChanged
        _widthTextBox.Text = width.ToString()
        AddHandler _widthTextBox.TextChanged, AddressOf Me._widthTextBox_TextChanged
    End Sub

    Private Sub SetSizeHeight_NoEvents(ByVal heigth As Integer)
        _height = heigth
        RemoveHandler _heightTextBox.TextChanged, AddressOf Me._heightTextBox_TextChanged
        _heightTextBox.Text = heigth.ToString()
        AddHandler _heightTextBox.TextChanged, AddressOf Me._heightTextBox_TextChanged
    End Sub

    ' properties
    Public Property SizeWidth() As Integer
        Get
            Return _width
        End Get
        Set(ByVal Value As Integer)
            _width = Value
        End Set
    End Property

    Public Property SizeHeight() As Integer
        Get
            Return _height
        End Get
        Set(ByVal Value As Integer)
            _height = Value
        End Set
    End Property

    Public Property Optimization() As Boolean
        Get
            Return _optimization
        End Get
        Set(ByVal Value As Boolean)
            _optimization = Value
        End Set
    End Property

    Public Property Quality() As QualityTypes
        Get
            Return _quality
        End Get
        Set(ByVal Value As QualityTypes)
            _quality = Value
        End Set
    End Property

End Class
