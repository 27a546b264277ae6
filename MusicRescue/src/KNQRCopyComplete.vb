''' <summary>
''' The last Quick Recover page: how the recovery ended.
''' </summary>
Public Class KNQRCopyComplete
    Implements QuickRecoverView

    ''' <summary>
    ''' The outcome chooses both the result text and the page title.
    ''' </summary>
    Public Enum CopyStatus
        kCopySuccessful
        kCopyFailed
        kCopyCancelled
    End Enum

    Private _status As CopyStatus

    Public Sub New(ByVal _status As CopyStatus)
        InitializeComponent()
        Me._status = _status
        Select Case _status
            Case CopyStatus.kCopySuccessful
                lblResult.Text = "Your media has been recovered."
            Case CopyStatus.kCopyFailed
                lblResult.Text = "The recovery could not be completed."
            Case CopyStatus.kCopyCancelled
                lblResult.Text = "The recovery was cancelled. Files copied before it stopped have been kept."
        End Select
        ' The copy log pointer and the Done prompt are appended whatever the outcome.
        lblResult.Text &= vbCrLf & vbCrLf & "The copy log (Advanced > Show Copy Logs) lists every file." & vbCrLf & vbCrLf & "Click Done to finish."
    End Sub

    ReadOnly Property Title() As String Implements QuickRecoverView.Title
        Get
            ' Only failed and cancelled get their own titles; successful falls through to the
            ' default below.
            Select Case _status
                Case CopyStatus.kCopyFailed
                    Return "Recovery Failed"
                Case CopyStatus.kCopyCancelled
                    Return "Recovery Cancelled"
            End Select
            Return "Recovery Complete"
        End Get
    End Property

    ReadOnly Property Pict() As System.Drawing.Image Implements QuickRecoverView.Pict
        Get
            ' The same picture is shown for every outcome.
            Return My.Resources.Music_Rescue_64
        End Get
    End Property

End Class
