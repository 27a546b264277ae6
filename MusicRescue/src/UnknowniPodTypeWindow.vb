''' <summary>
''' A dialog for a device profile whose model is unknown: it shows the device image and last known
''' name, and lets the user pick a model. Each pick is written to the profile's OverriddenType and
''' refreshes the image. The user can also choose to send the serial number and the chosen model's
''' friendly name through the main window controller. The send only happens if
''' SetMainWindowController was called before OK is clicked. The caller can read the checkbox state
''' afterwards through SubmitSerial.
''' </summary>
Public Class UnknowniPodTypeWindow
    Private _profile As Profile
    Private _mainWindowController As MainWindowController = Nothing

    Public Sub New(ByRef _iPodProfile As Profile)
        InitializeComponent()
        _profile = _iPodProfile
        KnChoseiPod1.Automatic()
        ' The first image comes from the profile's iPodType before any override is set.
        pbiPod.Image = iPodUtils.ImageForiPod(Me.GetType, _iPodProfile.iPodType, iPodUtils.ImageSize.Large128px)
        lblTitle.Text = lblTitle.Text & " " & Chr(34) & _iPodProfile.LastKnownName & Chr(34) & "."
    End Sub

    Private Sub KnChoseiPod1_SelectediPodChanged(ByVal TheiPodSelected As PUCore.PUCoreConstants.iPodType) Handles KnChoseiPod1.SelectediPodChanged
        _profile.OverriddenType = TheiPodSelected
        ' The image re-reads _profile.iPodType after OverriddenType has been set.
        pbiPod.Image = iPodUtils.ImageForiPod(Me.GetType, _profile.iPodType, iPodUtils.ImageSize.Large128px)
        ' The unknown choice forces the submit box off and disables it, so no unknown model can be
        ' sent.
        If KnChoseiPod1.SelectediPod = PUCore.PUCoreConstants.iPodType.kiPodTypeUnknown Then
            chBoxSubmit.Checked = False
            chBoxSubmit.Enabled = False
        Else
            ' When the serial is missing or empty, the checkbox keeps whatever enabled state it
            ' already had.
            If _profile.SerialNumber Is Nothing OrElse _profile.SerialNumber = String.Empty Then
            Else
                chBoxSubmit.Enabled = True
            End If
        End If
    End Sub

    Public Function SubmitSerial() As Boolean
        Return chBoxSubmit.Checked
    End Function

    Public Sub SetMainWindowController(ByRef _controller As MainWindowController)
        _mainWindowController = _controller
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If _mainWindowController IsNot Nothing AndAlso chBoxSubmit.Checked Then
            btnOK.Enabled = False
            KnProgressWheel1.Visible = True
            lblSending.Visible = True
            If Not _mainWindowController.SubmitiPodType(_profile.SerialNumber, iPodUtils.FriendlyNameForiPod(_profile.iPodType)) Then
                Dim prompt As New TaskDialog
                prompt.Prepare("Connection Failed", "Could not connect to the ObsaVex server. Please check your internet connection and try again.", TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Exclamation, False, "&Retry", "&Cancel", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
                ' Each pass retries the send first and only shows the prompt if the send fails
                ' again. The loop ends on a successful send or when the prompt returns anything
                ' other than OK.
                While Not _mainWindowController.SubmitiPodType(_profile.SerialNumber, iPodUtils.FriendlyNameForiPod(_profile.iPodType)) AndAlso prompt.ShowDialog() = DialogResult.OK

                End While
            End If
        End If
        ' The window closes with OK whether or not the submission succeeded.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub KnChoseiPod1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnChoseiPod1.Load
    End Sub

    Private Sub lnklblIdentifyiPod_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblIdentifyiPod.LinkClicked
        Try
            ' Any failure to open the support page is ignored.
            System.Diagnostics.Process.Start("http://support.obsavex.example/")
        Catch ex As Exception
            'Do nothing.
        End Try
    End Sub
End Class
