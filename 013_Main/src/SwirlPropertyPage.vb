' Builds a swirl transform from the page's controls. Setting Bitmap fills the center text boxes
' with the image midpoint. The TextChanged handlers parse those boxes into centerX and centerY,
' and Transform reads them. Edits count only after Bitmap is set, because both handlers ignore
' input while no bitmap is assigned.
Imports System.ComponentModel
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Transforms

Partial Public Class SwirlPropertyPage
    Implements ITransformPropertyPage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private WithEvents _bitmap As Dalrivex.GraphicsMill.Bitmap
    Public Property Bitmap() As Dalrivex.GraphicsMill.Bitmap Implements ITransformPropertyPage.Bitmap
        Get
            Return _bitmap
        End Get
        Set(ByVal Value As Dalrivex.GraphicsMill.Bitmap)
            ' Assigned before the text boxes are written so the TextChanged handlers they raise
            ' see a bitmap and store the center; for a width of 641, 641 \ 2 gives 320.
            _bitmap = Value
            ' A new NumberFormatInfo is culture-independent, so centers are written and parsed the
            ' same way on every locale.
            Dim nfi As New System.Globalization.NumberFormatInfo
            TextBoxCenterX.Text = Convert.ToString(_bitmap.Width \ 2, nfi)
            TextBoxCenterY.Text = Convert.ToString(_bitmap.Height \ 2, nfi)
        End Set
    End Property

    Public ReadOnly Property Transform() As Dalrivex.GraphicsMill.Transforms.BitmapTransform Implements ITransformPropertyPage.Transform
        Get
            Dim interpolation As Dalrivex.GraphicsMill.Transforms.InterpolationMode
            ' Low selects nearest neighbor and High selects bicubic; any other state, including no
            ' selection, falls back to bilinear.
            If RadioButtonLow.Checked Then
                interpolation = Transforms.InterpolationMode.NearestNeighbor
            ElseIf RadioButtonHigh.Checked Then
                interpolation = Transforms.InterpolationMode.Bicubic
            Else
                interpolation = Transforms.InterpolationMode.Bilinear
            End If

            ' Takes the center from the parsed fields, not the text boxes, with the track bar
            ' value converted to Single.
            Return New Dalrivex.GraphicsMill.Transforms.Swirl(centerX, centerY, CSng(Me.TrackBarTextScale.Value), Dalrivex.GraphicsMill.RgbColor.White, interpolation)
        End Get
    End Property

    Public ReadOnly Property Title() As String Implements ITransformPropertyPage.Title
        Get
            Return "Swirl"
        End Get
    End Property

    ''' <summary>
    ''' Both stay 0 until a bitmap is assigned.
    ''' </summary>
    Private centerX, centerY As Integer
    Private Sub textBoxCenterX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCenterX.TextChanged
        If Not (_bitmap Is Nothing) Then
            Dim nfi As New System.Globalization.NumberFormatInfo
            Dim previousValue As Integer = centerX
            Try
                centerX = Integer.Parse(TextBoxCenterX.Text, nfi)
            Catch fe As FormatException
                ' Putting back the last valid value raises TextChanged again, which parses it
                ' cleanly and leaves centerX unchanged.
                Me.TextBoxCenterX.Text = previousValue.ToString(nfi)
            Catch oe As OverflowException
                Me.TextBoxCenterX.Text = previousValue.ToString(nfi)
            End Try
        End If
    End Sub

    Private Sub textBoxCenterY_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCenterY.TextChanged
        If Not (_bitmap Is Nothing) Then
            Dim nfi As New System.Globalization.NumberFormatInfo
            Dim previousValue As Integer = centerY
            Try
                centerY = Integer.Parse(TextBoxCenterY.Text, nfi)
            Catch fe As FormatException
                Me.TextBoxCenterY.Text = previousValue.ToString(nfi)
            Catch oe As OverflowException
                Me.TextBoxCenterY.Text = previousValue.ToString(nfi)
            End Try
        End If
    End Sub
End Class
