''' <summary>
''' The Quick Recover page shown before copying: each task's name and status line.
''' </summary>
Public Class KNQRSummary
    Implements QuickRecoverView

    Public Sub New(ByVal _copyTasks As CopyTask())
        InitializeComponent()
        Dim _text As New System.Text.StringBuilder("Click Continue to start the recovery." & vbCrLf & vbCrLf)
        For Each _task As CopyTask In _copyTasks
            _text.AppendLine(_task.Name() & ": " & _task.Status())
        Next
        lblSummary.Text = _text.ToString()
    End Sub

    ReadOnly Property Title() As String Implements QuickRecoverView.Title
        Get
            Return "Summary"
        End Get
    End Property

    ReadOnly Property Pict() As System.Drawing.Image Implements QuickRecoverView.Pict
        Get
            Return My.Resources.Music_Rescue_64
        End Get
    End Property

End Class
