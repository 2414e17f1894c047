' Progress dialog whose cancel button sets a flag that the next UpdateProgress call returns and
' clears, so a caller's loop can poll for abort while advancing the bar.
Partial Public Class IndexingDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private _aborted As Boolean = False

    Public Function UpdateProgress(ByVal cur As Integer, ByVal max As Integer) As Boolean
        Dim ret As Boolean = _aborted
        _progressBar.Minimum = 0
        _progressBar.Maximum = max
        ' cur must lie between 0 and max, or the ProgressBar throws ArgumentOutOfRangeException.
        _progressBar.Value = cur
        ' The abort is reported only once, so the caller must stop on the first True.
        _aborted = False

        Return ret
    End Function

    Private Sub _cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cancelButton.Click
        _aborted = True
    End Sub
End Class
