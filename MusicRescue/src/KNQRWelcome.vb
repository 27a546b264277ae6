''' <summary>
''' The first Quick Recover page: what the wizard does.
''' </summary>
Public Class KNQRWelcome
    Implements QuickRecoverView

    ReadOnly Property Title() As String Implements QuickRecoverView.Title
        Get
            Return "Welcome to Quick Recover"
        End Get
    End Property

    ReadOnly Property Pict() As System.Drawing.Image Implements QuickRecoverView.Pict
        Get
            Return My.Resources.Music_Rescue_64
        End Get
    End Property

End Class
