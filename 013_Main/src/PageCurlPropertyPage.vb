' Builds a page curl transform for a host that works through ITransformPropertyPage, using the
' radio buttons and trackbars on this control. The host gives the page a bitmap through Bitmap,
' then reads Transform. Transform sizes the curl from that bitmap, so Bitmap has to be set before
' Transform is read. Title supplies the label the host shows for the page.
Imports Dalrivex.GraphicsMill
Imports Dalrivex.GraphicsMill.Transforms

Public Class PageCurlPropertyPage
    Inherits System.Windows.Forms.UserControl
    Implements ITransformPropertyPage

    ''' <summary>
    ''' Holds the bitmap the host assigns. Transform reads only its Width and Height.
    ''' </summary>
    Private WithEvents _bitmap As Dalrivex.GraphicsMill.Bitmap

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Keeps the host's bitmap reference exactly as given, with no checks or copying.
    ''' </summary>
    Public Property Bitmap() As Dalrivex.GraphicsMill.Bitmap Implements ITransformPropertyPage.Bitmap
        Get
            Return _bitmap
        End Get
        Set(ByVal Value As Dalrivex.GraphicsMill.Bitmap)
            _bitmap = Value
        End Set
    End Property


    ''' <summary>
    ''' Each read builds a new PageCurl from the controls' current state. Changing the controls
    ''' afterwards does not change a transform that was already returned.
    ''' </summary>
    Public ReadOnly Property Transform() As Dalrivex.GraphicsMill.Transforms.BitmapTransform Implements ITransformPropertyPage.Transform
        Get
            Dim curlOrientation As Dalrivex.GraphicsMill.Transforms.Orientation
            Dim curlDirection As Dalrivex.GraphicsMill.Transforms.Direction

            ' The radio buttons are tested in a fixed order, and the first checked one sets both
            ' orientation and direction. If none of the first seven is checked, the final Else is
            ' used.
            If RadioButtonUpRightVertical.Checked Then
                curlOrientation = Dalrivex.GraphicsMill.Transforms.Orientation.Vertical
                curlDirection = Dalrivex.GraphicsMill.Transforms.Direction.UpRight
            Else
                If RadioButtonUpLeftVertical.Checked Then
                    curlOrientation = Dalrivex.GraphicsMill.Transforms.Orientation.Vertical
                    curlDirection = Dalrivex.GraphicsMill.Transforms.Direction.UpLeft
                Else
                    If RadioButtonDownRightVertical.Checked Then
                        curlOrientation = Dalrivex.GraphicsMill.Transforms.Orientation.Vertical
                        curlDirection = Dalrivex.GraphicsMill.Transforms.Direction.DownRight
                    Else
                        If RadioButtonDownLeftVertical.Checked Then
                            curlOrientation = Dalrivex.GraphicsMill.Transforms.Orientation.Vertical
                            curlDirection = Dalrivex.GraphicsMill.Transforms.Direction.DownLeft
                        Else
                            If RadioButtonUpRightHorizontal.Checked Then
                                curlOrientation = Dalrivex.GraphicsMill.Transforms.Orientation.Horizontal
                                curlDirection = Dalrivex.GraphicsMill.Transforms.Direction.UpRight
                            Else
                                If RadioButtonUpLeftHorizontal.Checked Then
                                    curlOrientation = Dalrivex.GraphicsMill.Transforms.Orientation.Horizontal
                                    curlDirection = Dalrivex.GraphicsMill.Transforms.Direction.UpLeft
                                Else
                                    If RadioButtonDownRightHorizontal.Checked Then
                                        curlOrientation = Dalrivex.GraphicsMill.Transforms.Orientation.Horizontal
                                        curlDirection = Dalrivex.GraphicsMill.Transforms.Direction.DownRight
                                    Else
                                        ' Fallback case. It is reached both when the horizontal
                                        ' down-left button is checked and when no earlier button
                                        ' is checked.
                                        curlOrientation = Dalrivex.GraphicsMill.Transforms.Orientation.Horizontal
                                        curlDirection = Dalrivex.GraphicsMill.Transforms.Direction.DownLeft
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Each trackbar value is a percentage of the matching bitmap side. For a width of 800
            ' and a value of 25, the width is 800 * 25 / 100 = 200. Convert.ToInt32 rounds halves
            ' to even, so 333 * 50 / 100 = 166.5 gives 166.
            Dim curlSize As System.Drawing.Size = New System.Drawing.Size(Convert.ToInt32(_bitmap.Width * TrackBarTextWidth.Value / 100.0F), Convert.ToInt32(_bitmap.Height * TrackBarTextHeight.Value / 100.0F))
            ' The back and fore colours are both fixed to white, so the page offers no colour
            ' choice.
            Dim curlBackColor As Dalrivex.GraphicsMill.RgbColor = RgbColor.White
            Dim curlForeColor As Dalrivex.GraphicsMill.RgbColor = RgbColor.White

            Return New PageCurl(curlSize, curlDirection, curlOrientation, curlBackColor, curlForeColor)
        End Get
    End Property


    Public ReadOnly Property Title() As String Implements ITransformPropertyPage.Title
        Get
            ' Label the host shows for this page.
            Return "Page Curl"
        End Get
    End Property
End Class
