' Exposes a mosaic width and height read from two text boxes on a Windows Forms form. Each getter
' parses its box, falls back to 10 with an error dialog when parsing fails or the value is below
' 1, and caches the result in a field. Setters write the field and the box, so the next read
' parses the value just set.
Imports System.Windows.Forms
Public Class Properties
    Dim _Width As Integer, _Height As Integer

    Public Property mosaicW() As Integer
        Get
            Try
                ' Convert.ToInt32 throws on text such as "abc" or too large a number, so the Catch
                ' returns 10.
                mosaicW = Convert.ToInt32(Me._widthTextBox.Text)
            Catch ex As Exception
                mosaicW = 10
                MessageBox.Show("This is not a number", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' A parsed "0" or "-3" is also replaced by 10.
            If mosaicW < 1 Then
                mosaicW = 10
                MessageBox.Show("Value should be positive", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' Every read overwrites the cached width, even when the fallback was used.
            _Width = mosaicW
            Return _Width

        End Get
        Set(ByVal Value As Integer)
            _Width = Value
            _widthTextBox.Text = Value.ToString()
        End Set
    End Property
    Public Property mosaicH() As Integer
        Get
            Try
                mosaicH = Convert.ToInt32(Me._heightTextBox.Text)
            Catch ex As Exception
                mosaicH = 10 'return the def. value
                MessageBox.Show("This is not a number", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            If mosaicH < 1 Then
                mosaicH = 10 'return the def. value
                MessageBox.Show("Value should be positive", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            _Height = mosaicH
            Return _Height
        End Get
        Set(ByVal Value As Integer)
            _Height = Value
            ' The next mosaicH read re-parses this text, so it returns the value just set if that
            ' value is positive.
            _heightTextBox.Text = Value.ToString
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
