' Shows the details of one iPod: its name, serial number, a type-specific image and title-bar
' icon, its storage figures and its playlist, track and podcast counts. Show stores the device,
' fills the controls and then displays the form. A notification observer registered in the
' constructor refills the controls when a profile change names the same serial number.
' PopulateiPodDetails runs on the UI thread. It takes the type from the profile override, or else
' from the device. When a lookup throws, it falls back to unknown-type images or to "Unknown"
' text.
Imports PUCore
Public Class iPodInfoWindow

    Private _iPod As iPod
    ''' <summary>
    ''' Set by each populate pass, and it drives the image, the icon and the friendly name.
    ''' </summary>
    Private _iPodType As PUCoreConstants.iPodType = 0

    Public Sub New()
        Me.InitializeComponent()
        ' The listener receives every profile change and filters by serial number itself.
        KNControls.KNNotificationCentre.DefaultNotificationCentre().AddObserverForNotificationName(AddressOf Me.iPodProfileChangedListener, "Profile_ProfileDidChange")
    End Sub

    Public Overloads Sub Show(ByVal _iPod As iPod)
        ' Both the listener and PopulateiPodDetails read _iPod, so it must be set before any
        ' refresh happens.
        Me._iPod = _iPod
        Me.Text = _iPod.Name
        Me.PopulateiPodDetails()
        MyBase.Show()
    End Sub

    Private Sub pnlInfo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlInfo.Paint
        Dim topLiner As New Rectangle(0, 0, Me.pnlInfo.Width, 1)
        ' Draws the one-pixel top border only when the repainted area touches row 0. For example,
        ' a clip at (0,10) with height 20 skips the drawing.
        If (e.ClipRectangle.IntersectsWith(topLiner)) Then
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
        End If
    End Sub

    Private Sub iPodInfoWindow_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        Me.Hide()
    End Sub

    Private Sub iPodProfileChangedListener(ByRef notification As KNControls.KNNotification)
        ' Compares serial numbers without regard to case, so "ab12" matches "AB12". Notifications
        ' without a SerialNumber key are ignored.
        If (Not (Me._iPod.SerialNumber Is Nothing)) AndAlso (Not (Me._iPod.SerialNumber Is String.Empty) AndAlso notification.Properties.ContainsKey("SerialNumber") AndAlso UCase(CType(notification.Properties.Item("SerialNumber"), String)).Equals(UCase(Me._iPod.SerialNumber))) Then
            Me.PopulateiPodDetails()
        End If
    End Sub

    Private Sub PopulateiPodDetails()
        ' Notifications may arrive on another thread, so the method re-enters itself on the UI
        ' thread before touching any controls.
        If MyBase.InvokeRequired Then
            MyBase.Invoke(New MethodInvoker(AddressOf PopulateiPodDetails))
            Return
        End If

        Dim img As System.Drawing.Image = Nothing
        Dim smallIcon As System.Drawing.Icon = Nothing

        Try
            ' An override wins unless it is kiPodTypeUnknown. Any exception here, such as a failed
            ' profile lookup, leaves the type unknown.
            If ProfilesController.SharedInstance.ProfileForSerialNumber(Me._iPod.SerialNumber.Trim()).OverriddenType = PUCoreConstants.iPodType.kiPodTypeUnknown Then
                Me._iPodType = Me._iPod.Type
            Else
                Me._iPodType = ProfilesController.SharedInstance.ProfileForSerialNumber(Me._iPod.SerialNumber.Trim()).OverriddenType
            End If
        Catch ex As Exception
            Me._iPodType = PUCoreConstants.iPodType.kiPodTypeUnknown
        End Try

        Try
            img = iPodUtils.ImageForiPod(MyBase.GetType, Me._iPodType, iPodUtils.ImageSize.Large128px)
            smallIcon = System.Drawing.Icon.FromHandle(New Bitmap(iPodUtils.ImageForiPod(MyBase.GetType, Me._iPodType, iPodUtils.ImageSize.Small16px)).GetHicon)
        Catch ex As Exception
        End Try

        ' Falls back to the unknown-type images when the type-specific lookup threw or returned
        ' Nothing.
        If (img Is Nothing) Then
            img = iPodUtils.ImageForiPod(MyBase.GetType, PUCoreConstants.iPodType.kiPodTypeUnknown, iPodUtils.ImageSize.Large128px)
        End If
        If (smallIcon Is Nothing) Then
            smallIcon = System.Drawing.Icon.FromHandle(New Bitmap(iPodUtils.ImageForiPod(MyBase.GetType, PUCoreConstants.iPodType.kiPodTypeUnknown, iPodUtils.ImageSize.Small16px)).GetHicon)
        End If

        Me.pbiPod.Image = img
        MyBase.Icon = smallIcon

        Me.lblFriendlyName.Text = iPodUtils.FriendlyNameForiPod(Me._iPodType)
        Me.lbliPodName.Text = Me._iPod.Name
        Me.TextBoxSerialNumber.Text = Me._iPod.SerialNumber
        ' Each device value is read in its own Try, so one failing value shows "Unknown" without
        ' blanking the others.
        Try
            Me.lblFreeSpace.Text = iPodUtils.StorageString(Me._iPod.FreeSpace)
        Catch ex As Exception
            Me.lblFreeSpace.Text = "Unknown"
        End Try

        Try
            Me.lblCapacity.Text = iPodUtils.StorageString(Me._iPod.Capacity)
        Catch ex As Exception
            Me.lblCapacity.Text = "Unknown"
        End Try

        Try
            Me.lblPlaylists.Text = CStr(Me._iPod.PlaylistCount)
        Catch ex As Exception
            Me.lblPlaylists.Text = "Unknown"
        End Try

        Try
            Me.lblTracks.Text = CStr(Me._iPod.TrackCount)
        Catch ex As Exception
            Me.lblTracks.Text = "Unknown"
        End Try

        Try
            Me.lblPodcasts.Text = CStr(Me._iPod.PodcastCount)
        Catch ex As Exception
            Me.lblPodcasts.Text = "Unknown"
        End Try


        Me.Invalidate()
    End Sub

    Private Sub iPodInfoWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
