''' <summary>
''' Shows the shared profile list from ProfilesController as a one-column badge table and lets the
''' user change the selected profile's iPod type override, roaming and track-status settings, or
''' delete it. The control is both the table's data source and its delegate, so on each reload the
''' table asks it for the row count and a badge dictionary per row. Selecting a row stores that
''' profile in _selectedProfile, and the settings handlers write straight back to that object. A
''' notification observer added in the constructor reloads the table when a profile changes, and it
''' is removed when the control is disposed.
''' </summary>
Public Class KNPrefiPodProfiles
    Implements KNControls.KNTableViewDataSource
    Implements KNControls.KNTableViewDelegate

    ''' <summary>
    ''' Set by the selection handler; the settings, picker and delete handlers read or write this
    ''' object directly.
    ''' </summary>
    Private _selectedProfile As Profile
    ''' <summary>
    ''' Effective iPod type of the selected profile: the override when it is non-zero, otherwise the
    ''' autodetected type.
    ''' </summary>
    Private _selectediPodType As PUCore.PUCoreConstants.iPodType = 0
    ''' <summary>
    ''' Raised while the selection handler loads checkbox values, so the CheckedChanged handlers do
    ''' not copy those same values back into the profile.
    ''' </summary>
    Private _isBeingSet As Boolean = False

#Region "Initialisation"
    Public Sub New()
        InitializeComponent()

        With KnTableViewiPodProfiles
            ' With this control as data source and delegate, the table pulls its rows from the
            ' methods in the KNTableView region.
            .DataSource = Me
            .TableDelegate = Me

            ' Disallowing empty and multiple selection keeps at least one row selected, which the
            ' selection handler relies on when it reads Rows(0).
            .AllowEmptySelection = False
            .AllowsMultipleSelection = False

            ' Set corner image
            .CornerCell = New KNControls.KNLeopardCornerCell(False)

            ' Set up one column
            Dim TableColumn As KNControls.KNTableColumn

            ' The "badge" identifier must match the Case in ObjectForRow, or every cell gets
            ' Nothing.
            TableColumn = New KNControls.KNTableColumn("badge", New KNBadgeViewCell(Drawing.Color.Black, Color.DimGray, Nothing, Nothing), New KNControls.KNLeopardStyleHeaderCell("", True, True, System.Drawing.StringAlignment.Near), Nothing)
            ' Equal width, minimum and maximum fix the column at 190 pixels.
            TableColumn.Width = 190
            TableColumn.MinimumSize = 190
            TableColumn.MaximumSize = 190
            .AddColumn(TableColumn)

            ' Select the first row
            .SetSelectedRow(0)
        End With

        ' Panel visibility depends on the profile count. With 0 profiles only pnlNoProfiles shows;
        ' with 3, it is hidden and the list and detail panels show.
        pnlNoProfiles.Visible = (ProfilesController.SharedInstance.Profiles.Length = 0)
        pnlProfile.Visible = (ProfilesController.SharedInstance.Profiles.Length > 0)
        pnlProfileList.Visible = (ProfilesController.SharedInstance.Profiles.Length > 0)

        ' we are going to initiaite a notification receiver
        ' classes can become listeners for a notification
        ' just like any delegate notifyer they can be invoked if an event is fired
        ' basically it allows classes to receive notifications from any object in the whole program.
        ' it is started as a singela class instance
        KNControls.KNNotificationCentre.DefaultNotificationCentre.AddObserverForNotificationName(AddressOf iPodProfileChangedListener, "Profile_ProfileDidChange")
    End Sub

    Private Sub KNPrefiPodProfiles_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Unregisters this control from the shared centre, so the listener is not called after
        ' disposal.
        KNControls.KNNotificationCentre.DefaultNotificationCentre.RemoveObserver(Me)
    End Sub
#End Region

#Region "Interface action"
    Private Sub KnTableViewiPodProfiles_SelectionChanged(ByVal Rows As System.Collections.ArrayList) Handles KnTableViewiPodProfiles.SelectionChanged
        ' User clicked item

        If ProfilesController.SharedInstance.Profiles.Length > 0 Then
            pnlNoProfiles.Visible = False

            ' The first selected row index is used directly as an index into the controller's
            ' Profiles array.
            _selectedProfile = ProfilesController.SharedInstance.Profiles(CInt(Rows(0)))

            ' An OverriddenType of 0 means no override, so the picker is set to automatic and the
            ' autodetected type applies.
            If _selectedProfile.OverriddenType = 0 Then
                KnChoseiPod1.Automatic()
                _selectediPodType = _selectedProfile.AutodetectedType
            Else
                KnChoseiPod1.SelectediPod = _selectedProfile.OverriddenType
                _selectediPodType = _selectedProfile.OverriddenType
            End If

            ' Setting Checked raises CheckedChanged, so the flag stops those handlers from writing
            ' the loaded values back.
            _isBeingSet = True
            chkAllowRoaming.Checked = _selectedProfile.RoamingAllowed
            chkRememberTrackStatus.Checked = _selectedProfile.SaveTrackStatus
            _isBeingSet = False
        Else
            KnButtonRemoveProfile.Enabled = False
            DeleteIPodProfileToolStripMenuItem.Enabled = False
        End If
    End Sub
#End Region

#Region "KNTableView"
    Public Function NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView
        ' The count is read live on each call, so ReloadData reflects profiles that were added or
        ' deleted.
        Return ProfilesController.SharedInstance.Profiles.Length
    End Function

    Public Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked
        ' Returning None keeps rows in the controller's array order, which both ObjectForRow and
        ' the selection handler index by.
        Return System.Windows.Forms.SortOrder.None
    End Function

    Public Function ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow
        ' This only answers for its own table and for non-negative rows. Any other request falls
        ' through to Nothing.
        If String.ReferenceEquals(tableView, KnTableViewiPodProfiles) And rowIndex >= 0 Then
            Dim prof As Profile = ProfilesController.SharedInstance.Profiles(rowIndex)

            Select Case tableColumn.Identifier
                Case "badge"
                    ' Make badge values
                    Dim BadgeValues As New Dictionary(Of String, Object)
                    Dim [Type] As PUCore.PUCoreConstants.iPodType = 0

                    ' The same override rule as in the selection handler decides which image the
                    ' badge shows.
                    If Not prof.OverriddenType = 0 Then
                        [Type] = prof.OverriddenType
                    Else
                        [Type] = prof.AutodetectedType
                    End If
                    ' The dictionary gives the badge cell an image plus two text lines: the last
                    ' known name on top and the serial number below.
                    BadgeValues.Add("img", iPodUtils.ImageForiPod(Me.GetType, [Type], iPodUtils.ImageSize.Medium32px))
                    BadgeValues.Add("top", prof.LastKnownName)
                    BadgeValues.Add("bottom", prof.SerialNumber)
                    Return BadgeValues
            End Select
        End If

        Return Nothing
    End Function

    Public Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        ' Every row may be selected.
        Return True
    End Function
#End Region

#Region "Settings changes"
    Private Sub KnChoseiPod1_SelectediPodChanged(ByVal TheiPodSelected As PUCore.PUCoreConstants.iPodType) Handles KnChoseiPod1.SelectediPodChanged
        ' A non-zero picker value becomes the override. Zero clears it and falls back to the
        ' autodetected type. The reload then redraws the badge image.
        If Not TheiPodSelected = 0 Then
            _selectedProfile.OverriddenType = TheiPodSelected
            _selectediPodType = TheiPodSelected
        Else
            _selectedProfile.OverriddenType = 0
            _selectediPodType = _selectedProfile.AutodetectedType
        End If

        KnTableViewiPodProfiles.ReloadData()
    End Sub

    Private Sub chkRememberTrackStatus_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRememberTrackStatus.CheckedChanged
        ' The profile is written only when the user toggles the box, not when a selection loads
        ' it.
        If Not _isBeingSet Then
            _selectedProfile.SaveTrackStatus = chkRememberTrackStatus.Checked
        End If
    End Sub

    Private Sub chkAllowRoaming_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowRoaming.CheckedChanged
        ' As with the track-status box, loaded values are not written back.
        If Not _isBeingSet Then
            _selectedProfile.RoamingAllowed = chkAllowRoaming.Checked
        End If
    End Sub
#End Region

#Region "Delete profile"
    Private Sub KnButtonRemoveProfile_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnButtonRemoveProfile.click
        Dim rememberer As New TaskDialog

        ' A profile whose iPod is connected is never deleted; the user only gets an information
        ' dialog.
        If _selectedProfile.iPodIsConnected Then
            ' Don't delete profile
            rememberer.ShowDialog("Cannot Delete iPod Profile", "Please close any Music Rescue windows using this iPod and try again.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Information, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            Exit Sub
        Else
            ' Deletion continues only when this dialog returns DialogResult.Cancel. Any other
            ' result leaves the profile in place.
            If rememberer.ShowDialog("Are you sure you want to delete the iPod Profile for iPod with serial number " & _selectedProfile.SerialNumber & "?", "This operation cannot be undone.", TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Question, False, "&Cancel", "&Delete", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue") <> DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        ' If we get here delete profile
        ProfilesController.SharedInstance.DeleteProfile(_selectedProfile)
        ' The reload comes first so the table's row count matches the shortened array before a row
        ' is selected.
        KnTableViewiPodProfiles.ReloadData()

        ' If profiles remain, the first row is reselected. Otherwise the selection is cleared and
        ' the no-profiles panel replaces the list.
        If ProfilesController.SharedInstance.Profiles.Length > 0 Then
            KnTableViewiPodProfiles.SetSelectedRow(0)
        Else
            KnTableViewiPodProfiles.SelectedRows = New ArrayList
            pnlProfileList.Visible = False
            pnlProfile.Visible = False
            pnlNoProfiles.Visible = True

            KnButtonRemoveProfile.Enabled = False
        End If
    End Sub

    Private Sub DeleteIPodProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteIPodProfileToolStripMenuItem.Click
        ' The menu item runs the same checks and deletion as the button.
        KnButtonRemoveProfile_click(sender, e)
    End Sub

#End Region

#Region "Notifications"
    Private Sub KnButtonRemoveProfile_Load(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

#End Region

#Region "Drawing"
    Private Sub pnlProfile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlProfile.Paint
        ' The divider sits halfway between the bottom of lblRemInfo and the top of the picker. For
        ' example, a label at top 100 with height 20 ends at 120; with the picker at 160 the gap
        ' is 40, so the line is drawn at y 140.
        Dim yPos As Integer = (lblRemInfo.Top + lblRemInfo.Height) + CInt((KnChoseiPod1.Top - (lblRemInfo.Top + lblRemInfo.Height)) / 2)

        e.Graphics.DrawLine(Pens.DarkGray, 50, yPos, pnlProfile.Width - 50, yPos)
    End Sub

    Private Sub pnlProfileList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlProfileList.Paint
        ' This draws a one-pixel right-edge border on the last visible column of the list panel.
        e.Graphics.DrawLine(Pens.DarkGray, pnlProfileList.Width - 1, 0, pnlProfileList.Width - 1, pnlProfileList.Height)
    End Sub

    Private Sub pnlNoProfiles_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlNoProfiles.Paint

    End Sub
#End Region

#Region "Notificaitons"
    ' listens for the "Profile_ProfileDidChange" notification
    ' this allows us to reload the data as soon as a change has been recogninsed in the singleton class
    Private Sub iPodProfileChangedListener(ByRef notification As KNControls.KNNotification)
        ' Every Profile_ProfileDidChange notification reloads the whole table, whichever profile
        ' changed.
        Me.KnTableViewiPodProfiles.ReloadData()
    End Sub
#End Region
End Class
