' Modal dialog that waits for a disconnected iPod to return. ShowDialog starts the core's check
' for new iPods, then blocks until the user closes the dialog or iPodConnected sets the result to
' OK when the same iPod is detected again. Checking is ended exactly once on either path.
Imports PUCore
Imports iTunesLib

Public Class DisconnectedWindow
    Private WithEvents _core As PUCore.PUCore = PUCore.PUCore.Core
    Private _iPod As PUCore.iPod

    Public Overloads Function ShowDialog(ByVal _iPod As PUCore.iPod, ByVal owner As Form) As System.Windows.Forms.DialogResult
        ' Reassigned on each call because the end of this method sets the field to Nothing, which
        ' unhooks the event handler.
        _core = PUCore.PUCore.Core
        _core.BeginCheckingForNewiPods()
        Me._iPod = _iPod

        pbiPod.Image = iPodUtils.ImageForiPod(Me.GetType(), CInt(ProfilesController.SharedInstance().ProfileForSerialNumber(_iPod.SerialNumber).iPodType), iPodUtils.ImageSize.Large128px)
        lbliPodDisconnected.Text = "iPod """ & _iPod.Name & """ Disconnected"
        lblInstructions.Text = "To continue working with Music Rescue, reconnect your iPod or click 'Close'." & vbCrLf & vbCrLf & "If your iPod is still connected, make sure ""Enable Disc Use"" is checked in iTunes. "

        Dim result As System.Windows.Forms.DialogResult = MyBase.ShowDialog(owner)
        ' On OK, iPodConnected has already ended checking.
        If result <> System.Windows.Forms.DialogResult.OK Then
            _core.EndCheckingForNewiPods()
        End If
        ' Clearing the WithEvents field detaches iPodConnected, so later detections no longer
        ' reach this form.
        _core = Nothing
        Return result
    End Function

    Private Sub iPodConnected(ByRef iPodRef As iPodReference) Handles _core.newiPodDetected
        ' Other iPods are ignored, so checking continues.
        If iPodRef.SerialNumber = _iPod.SerialNumber Then
            _core.EndCheckingForNewiPods()
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub pbiPod_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbiPod.Paint
        ' Alpha 50 makes the 5-pixel diagonal cross faint over the image.
        Using _pen_ As New Pen(Color.FromArgb(50, 255, 50, 75), 5)
            e.Graphics.DrawLine(_pen_, 0, 0, pbiPod.Width, pbiPod.Height)
            e.Graphics.DrawLine(_pen_, pbiPod.Width, 0, 0, pbiPod.Height)
        End Using
    End Sub

    Private Sub DisconnectedWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
