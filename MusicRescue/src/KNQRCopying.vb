''' <summary>
''' The Quick Recover page shown while copying: the running task's title, picture and progress
''' view, and a Cancel button, as CopyProgressWindow shows them.
''' </summary>
Public Class KNQRCopying
    Implements QuickRecoverView

    Public Event CancelClicked()

    Public Property ProgressView() As Control
        Get
            If pnlProgress.Controls.Count = 0 Then Return Nothing
            Return pnlProgress.Controls(0)
        End Get
        Set(ByVal value As Control)
            pnlProgress.Controls.Clear()
            If value Is Nothing Then Exit Property
            value.Dock = DockStyle.Fill
            pnlProgress.Controls.Add(value)
        End Set
    End Property

    Public Property CopyTaskTitle() As String
        Get
            Return lblTask.Text
        End Get
        Set(ByVal value As String)
            lblTask.Text = value
        End Set
    End Property

    Public Property CopyTaskPict() As Image
        Get
            Return pbTask.Image
        End Get
        Set(ByVal value As Image)
            pbTask.Image = value
        End Set
    End Property

    ''' <summary>
    ''' Each task sets this as it starts, which also brings back the button's text after a cancel.
    ''' </summary>
    Public Property CancelButtonEnabled() As Boolean
        Get
            Return btnCancel.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnCancel.Text = "Cancel"
            btnCancel.Enabled = value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        btnCancel.Text = "Cancelling..."
        btnCancel.Enabled = False
        RaiseEvent CancelClicked()
    End Sub

    ReadOnly Property Title() As String Implements QuickRecoverView.Title
        Get
            Return "Recovering"
        End Get
    End Property

    ReadOnly Property Pict() As System.Drawing.Image Implements QuickRecoverView.Pict
        Get
            Return My.Resources.Music_Rescue_64
        End Get
    End Property

End Class
