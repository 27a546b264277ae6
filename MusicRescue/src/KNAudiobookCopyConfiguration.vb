''' <summary>
''' A settings panel for an audiobook copy task: it shows the task's options as checkboxes and two
''' combo boxes (copy destination and sorting preset) and writes each user change straight back into
''' the shared AudiobooksCopyTask. The constructor fills every control from the task while the
''' _beingSet flag is raised, so the CheckedChanged handlers do not echo those values back.
''' Destinations come from iTunes, the Music folder, up to eight recent folders kept in preferences,
''' and a "choose destination" item that opens a folder browser and updates the recent list. A
''' notification listener rebuilds the preset combo whenever the preset list changes elsewhere.
''' </summary>
Public Class KNAudiobookCopyConfiguration
    Implements QuickRecoverView

    ''' <summary>
    ''' Starts as a zero-length array, so UBound is -1 and each ReDim of UBound + 1 adds exactly one
    ''' slot; the list holds at most eight folders.
    ''' </summary>
    Private _recentFolders As CopyDestination() = New CopyDestination() {}
    Private _copyTask As AudiobooksCopyTask
    Private _selectedCopyDestination As CopyDestination
    ''' <summary>
    ''' While True, the checkbox handlers skip writing to the copy task, so controls can be set from
    ''' the task or reset without overwriting stored preferences.
    ''' </summary>
    Private _beingSet As Boolean = False
    ''' <summary>
    ''' A single instance is kept across repopulations so it can be put first in the preset combo
    ''' and selected again by reference as the fallback.
    ''' </summary>
    Private _defaultItem As New SortingPresetItem(MusicRescue.SortingPreset.DefaultPreset.ToString, MusicRescue.SortingPreset.DefaultPreset, True, Nothing)

    Sub New(ByVal _copyTask As AudiobooksCopyTask)
        ' Raised before any control is touched, because setting Checked below fires the
        ' CheckedChanged handlers.
        _beingSet = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me._copyTask = _copyTask
        ' Add any initialization after the InitializeComponent() call.
        KNControls.KNNotificationCentre.DefaultNotificationCentre.AddObserverForNotificationName( _
              New KNControls.KNNotificationDelegate(AddressOf Me.mySortingPresetsChangedListener), _
              "SortingPresetsController_SortingPresetsDidChange")

        ReloadRecentDirectoriesFromPreferences()
        PopulateComboSortingPresets()
        PopulateComboCopyTo()
        ckboxRecopyTracks.Checked = _copyTask.ShouldRecopyPreviouslyCopied
        ckboxAddToiTunes.Checked = _copyTask.ShouldAddToiTunes
        _copyTask.ShouldAddToiTunes = _copyTask.ShouldAddToiTunes
        ' The metadata and playlist options only apply when tracks reach iTunes, either by adding
        ' them afterwards or by copying straight to the iTunes destination.
        ckBoxForceMetaData.Enabled = _copyTask.ShouldAddToiTunes Or _copyTask.SelectedCopyDestination Is MusicRescue.CopyDestination.iTunesDestination
        ckboxRebuildPlaylists.Enabled = _copyTask.ShouldAddToiTunes Or _copyTask.SelectedCopyDestination Is MusicRescue.CopyDestination.iTunesDestination
        ' A box shows as checked only if the task wants it and Add to iTunes is on; the task's own
        ' flags are left as they are.
        ckBoxForceMetaData.Checked = _copyTask.ShouldForceMetaData And ckboxAddToiTunes.Checked
        ckboxRebuildPlaylists.Checked = _copyTask.ShouldRebuildPlaylists And ckboxAddToiTunes.Checked
        ' Shows the iTunes option panel when iTunes is installed, and the alternative panel
        ' otherwise.
        pnliTunesControls.Visible = iTunesController.SharedInstance.iTunesIsInstalled
        pnlNoiTunes.Visible = Not pnliTunesControls.Visible
        pnliTunesControls.Visible = iTunesController.SharedInstance.iTunesIsInstalled
        pnlNoiTunes.Visible = Not pnliTunesControls.Visible
        _beingSet = False
    End Sub

    Private Sub KNMovieCopyConfiguration_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Draws a gray rule 10 pixels below each section label's top, from 2 pixels right of the
        ' label to a right margin matching the label's left inset plus 5; e.g. a label at Left 10,
        ' Width 40 on a 400-wide panel gives a line from x 52 to x 385.
        e.Graphics.DrawLine(Pens.DarkGray, lblFiles.Left + lblFiles.Width + 2, lblFiles.Top + 10, Me.Width - (lblFiles.Left + 5), lblFiles.Top + 10)
        e.Graphics.DrawLine(Pens.DarkGray, lbliTunes.Left + lbliTunes.Width + 2, lbliTunes.Top + 10, Me.Width - (lbliTunes.Left + 5), lbliTunes.Top + 10)
    End Sub

    Private Sub ckboxRecopyTracks_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckboxRecopyTracks.CheckedChanged
        If Not _beingSet Then _copyTask.ShouldRecopyPreviouslyCopied = ckboxRecopyTracks.Checked
    End Sub

    Private Sub ckboxAddToiTunes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckboxAddToiTunes.CheckedChanged
        ' User-driven changes only; during setup the constructor handles these controls itself.
        If Not _beingSet Then
            _copyTask.ShouldAddToiTunes = ckboxAddToiTunes.Checked
            ckBoxForceMetaData.Enabled = ckboxAddToiTunes.Checked
            ckboxRebuildPlaylists.Enabled = ckboxAddToiTunes.Checked
            ' The dependent boxes are reset under the guard so their handlers keep the task's
            ' ShouldForceMetaData and ShouldRebuildPlaylists; unchecking Add to iTunes clears them
            ' on screen only, and checking it again shows the saved values once more.
            _beingSet = True
            ckBoxForceMetaData.Checked = _copyTask.ShouldForceMetaData And ckboxAddToiTunes.Checked
            ckboxRebuildPlaylists.Checked = _copyTask.ShouldRebuildPlaylists And ckboxAddToiTunes.Checked
            _beingSet = False
        End If
    End Sub

    Private Sub ckBoxForceMetaData_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckBoxForceMetaData.CheckedChanged
        If Not _beingSet Then _copyTask.ShouldForceMetaData = ckBoxForceMetaData.Checked
    End Sub

    Private Sub ckboxRebuildPlaylists_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckboxRebuildPlaylists.CheckedChanged
        If Not _beingSet Then _copyTask.ShouldRebuildPlaylists = ckboxRebuildPlaylists.Checked
    End Sub

    ''' <summary>
    ''' Reads preference slots CopyRecent0 to CopyRecent7 and keeps only the entries that name an
    ''' existing directory, so skipped slots make array indexes differ from slot numbers until the
    ''' list is rewritten on the next folder choice.
    ''' </summary>
    Private Sub ReloadRecentDirectoriesFromPreferences()
        Dim _recentString As String
        Dim _recentDirectoryInfo As IO.DirectoryInfo

        ' load from preferences
        _recentString = Preferences.SharedInstance.GetString("CopyRecent0")
        If _recentString.Trim IsNot "" AndAlso IO.Directory.Exists(_recentString) Then
            _recentDirectoryInfo = New IO.DirectoryInfo(_recentString)
            ' Without Preserve, this first slot replaces whatever the array held; later slots keep
            ' it with Preserve.
            ReDim _recentFolders(UBound(_recentFolders) + 1)
            ' Recent folders are labelled with the directory's own name, with the full path kept
            ' for matching and copying.
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(_recentDirectoryInfo.Name, _recentString, True, True, True, False)
        End If

        ' load from preferences
        _recentString = Preferences.SharedInstance.GetString("CopyRecent1")
        If _recentString.Trim IsNot "" AndAlso IO.Directory.Exists(_recentString) Then
            _recentDirectoryInfo = New IO.DirectoryInfo(_recentString)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(_recentDirectoryInfo.Name, _recentString, True, True, True, False)
        End If

        ' load from preferences
        _recentString = Preferences.SharedInstance.GetString("CopyRecent2")
        If _recentString.Trim IsNot "" AndAlso IO.Directory.Exists(_recentString) Then
            _recentDirectoryInfo = New IO.DirectoryInfo(_recentString)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(_recentDirectoryInfo.Name, _recentString, True, True, True, False)
        End If

        ' load from preferences
        _recentString = Preferences.SharedInstance.GetString("CopyRecent3")
        If _recentString.Trim IsNot "" AndAlso IO.Directory.Exists(_recentString) Then
            _recentDirectoryInfo = New IO.DirectoryInfo(_recentString)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(_recentDirectoryInfo.Name, _recentString, True, True, True, False)
        End If

        ' load from preferences
        _recentString = Preferences.SharedInstance.GetString("CopyRecent4")
        If _recentString.Trim IsNot "" AndAlso IO.Directory.Exists(_recentString) Then
            _recentDirectoryInfo = New IO.DirectoryInfo(_recentString)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(_recentDirectoryInfo.Name, _recentString, True, True, True, False)
        End If

        ' load from preferences
        _recentString = Preferences.SharedInstance.GetString("CopyRecent5")
        If _recentString.Trim IsNot "" AndAlso IO.Directory.Exists(_recentString) Then
            _recentDirectoryInfo = New IO.DirectoryInfo(_recentString)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(_recentDirectoryInfo.Name, _recentString, True, True, True, False)
        End If

        ' load from preferences
        _recentString = Preferences.SharedInstance.GetString("CopyRecent6")
        If _recentString.Trim IsNot "" AndAlso IO.Directory.Exists(_recentString) Then
            _recentDirectoryInfo = New IO.DirectoryInfo(_recentString)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(_recentDirectoryInfo.Name, _recentString, True, True, True, False)
        End If

        ' load from preferences
        _recentString = Preferences.SharedInstance.GetString("CopyRecent7")
        If _recentString.Trim IsNot "" AndAlso IO.Directory.Exists(_recentString) Then
            _recentDirectoryInfo = New IO.DirectoryInfo(_recentString)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(_recentDirectoryInfo.Name, _recentString, True, True, True, False)
        End If
    End Sub

    ''' <summary>
    ''' The combo order is: iTunes (only when installed), the Music folder with a divider, the
    ''' recent folders, the task's current destination if not already listed, then the
    ''' choose-destination item last.
    ''' </summary>
    Private Sub PopulateComboCopyTo()
        KnCopyToCombo1.Items.Clear()
        Dim alreadySelected As Boolean
        Dim itunesFolderDestination As CopyDestination
        Dim musicFolderDestination As CopyDestination
        Dim i As Integer

        ' add the iTunes destination
        If iTunesController.SharedInstance.iTunesIsInstalled Then
            itunesFolderDestination = CopyDestination.iTunesDestination
            If Not itunesFolderDestination Is Nothing Then KnCopyToCombo1.Items.Add(itunesFolderDestination)
        End If

        ' add "Music Folder" option if possible
        musicFolderDestination = CopyDestination.MusicFolderDestination
        If Not musicFolderDestination Is Nothing Then
            musicFolderDestination.ShouldDrawDivider = True
            KnCopyToCombo1.Items.Add(musicFolderDestination)
        End If

        ' add recently chosen folders
        If UBound(_recentFolders) > -1 Then
            For i = 0 To UBound(_recentFolders)
                ' Only the last recent folder draws a divider, separating the group from the items
                ' below it.
                If i = UBound(_recentFolders) Then _recentFolders(i).ShouldDrawDivider = True Else _recentFolders(i).ShouldDrawDivider = False
                KnCopyToCombo1.Items.Add(_recentFolders(i))
            Next
        End If

        ' attempt to select the previously selected destination through a valid path check
        alreadySelected = False
        For i = 0 To KnCopyToCombo1.Items.Count - 1
            ' Matched by Path and not by reference, because recent entries are rebuilt from
            ' preferences and are new objects each time.
            If TypeOf KnCopyToCombo1.Items(i) Is CopyDestination And Not _copyTask.SelectedCopyDestination Is Nothing Then
                If CType(KnCopyToCombo1.Items(i), CopyDestination).Path = _copyTask.SelectedCopyDestination.Path Then
                    KnCopyToCombo1.SelectedIndex = i
                    alreadySelected = True
                    Exit For
                End If
            End If
        Next

        ' if the apropriate destination was not already selected, select it
        If Not alreadySelected And Not _copyTask.SelectedCopyDestination Is Nothing Then
            _selectedCopyDestination = _copyTask.SelectedCopyDestination
            _selectedCopyDestination.ShouldDrawDivider = True
            KnCopyToCombo1.Items.Add(_selectedCopyDestination)
            KnCopyToCombo1.SelectedItem = _selectedCopyDestination
        End If

        ' add the "choose destination..." item
        KnCopyToCombo1.Items.Add(CopyDestination.ChooseDestination)
    End Sub

    Private Sub KnCopyToCombo1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnCopyToCombo1.LostFocus
        ' The choose-destination entry is an action, not a destination, so it is not left showing
        ' as the selection when focus moves away.
        If CType(KnCopyToCombo1.SelectedItem, CopyDestination) Is CopyDestination.ChooseDestination Then KnCopyToCombo1.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Also fires when items are selected by code, such as during PopulateComboCopyTo; setting
    ''' ckboxAddToiTunes here runs its handler, which updates the task unless _beingSet is raised.
    ''' </summary>
    Private Sub KnCopyToCombo1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnCopyToCombo1.SelectedIndexChanged
        _selectedCopyDestination = CType(KnCopyToCombo1.SelectedItem, CopyDestination)
        If _selectedCopyDestination IsNot Nothing Then
            KnSortingPresetCombo1.Enabled = _selectedCopyDestination.AllowsSortingPresets
            ckboxAddToiTunes.Checked = _selectedCopyDestination.AddToiTunesChecked
            ckboxAddToiTunes.Enabled = _selectedCopyDestination.AddToiTunesEnabled
        End If
    End Sub

    Private Sub KnCopyToCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnCopyToCombo1.SelectionChangeCommitted
        If CType(KnCopyToCombo1.SelectedItem, CopyDestination) Is CopyDestination.ChooseDestination Then
            ' A chosen folder is matched against the recent list first, so picking an already
            ' listed folder just selects it.
            If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim _pathInfo As New IO.DirectoryInfo(FolderBrowserDialog1.SelectedPath)
                Dim _newDirectory As New CopyDestination(_pathInfo.Name, FolderBrowserDialog1.SelectedPath, True, True, True, False)

                ' if item already exists in the list, just select it
                For i As Integer = 0 To UBound(_recentFolders)
                    ' String.Equals compares paths exactly, so paths that differ only in letter
                    ' case count as different folders.
                    If _recentFolders(i).Path.Equals(_newDirectory.Path) Then
                        KnCopyToCombo1.SelectedItem = _recentFolders(i)
                        _copyTask.SelectedCopyDestination = _recentFolders(i)
                        Exit Sub
                    End If
                Next

                ' if item is not in list, shift all objects up one and add it at the end, deleting index 0
                If UBound(_recentFolders) = 7 Then
                    For i As Integer = 0 To UBound(_recentFolders) - 1
                        _recentFolders(i) = _recentFolders(i + 1)
                    Next
                    _recentFolders(UBound(_recentFolders)) = _newDirectory
                Else
                    ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
                    _recentFolders(UBound(_recentFolders)) = _newDirectory
                End If
                ' Rebuilding the combo adds this same _newDirectory instance, which is why
                ' selecting it by reference on the next line works.
                PopulateComboCopyTo()

                ' select the added item
                KnCopyToCombo1.SelectedItem = _newDirectory

                ' update preferences, writing every slot in array order so slot numbers match indexes
                For i As Integer = 0 To 7
                    If i <= UBound(_recentFolders) Then
                        Preferences.SharedInstance.SetValue("CopyRecent" & CStr(i), _recentFolders(i).Path)
                    Else
                        Preferences.SharedInstance.SetValue("CopyRecent" & CStr(i), "")
                    End If
                Next
            Else
                ' A cancelled dialog falls back to the first entry when iTunes or the Music folder
                ' exists, and otherwise clears the selection.
                If CopyDestination.iTunesDestination IsNot Nothing Or CopyDestination.MusicFolderDestination IsNot Nothing Then
                    KnCopyToCombo1.SelectedIndex = 0
                Else
                    KnCopyToCombo1.SelectedIndex = -1
                End If
            End If
        Else
            ' Seeding the browser with the selected folder's path makes a later "choose
            ' destination" open there.
            FolderBrowserDialog1.SelectedPath = CType(KnCopyToCombo1.SelectedItem, CopyDestination).Path
        End If
        ' Runs on every path except a match found in the recent list, so the task gets the
        ' selection that ended up in the combo, including the fallback after a cancel.
        _copyTask.SelectedCopyDestination = CType(KnCopyToCombo1.SelectedItem, CopyDestination)
    End Sub

    Private Sub PopulateComboSortingPresets()
        KnSortingPresetCombo1.Items.Clear()
        KnSortingPresetCombo1.Items.Add(_defaultItem)
        ' With an empty preset array UBound is -1 and the loop adds nothing, leaving only the
        ' default and edit items.
        For i As Integer = 0 To UBound(SortingPresetsController.SharedInstance.Presets) Step 1
            Dim _preset As SortingPreset = SortingPresetsController.SharedInstance.Presets(i)
            Dim _newItem As New SortingPresetItem(_preset.Name, _preset, False, Nothing)
            ' The divider under the last preset separates user presets from the edit item added at
            ' the end.
            If i = UBound(SortingPresetsController.SharedInstance.Presets) Then _newItem.ShouldDrawDivider = True
            KnSortingPresetCombo1.Items.Add(_newItem)
        Next

        ' attempt to select the previously selected preset
        For Each _presetItem As SortingPresetItem In KnSortingPresetCombo1.Items
            ' Matched by object identity against the task's preset, so an equal but distinct
            ' preset object would not be selected.
            If _presetItem.SortingPreset Is _copyTask.SelectedSortingPreset Then
                KnSortingPresetCombo1.SelectedItem = _presetItem
                Exit For
            End If
        Next
        ' If nothing matched, for example because the task's preset was removed, the shared
        ' default item is selected.
        If KnSortingPresetCombo1.SelectedIndex = -1 Then KnSortingPresetCombo1.SelectedItem = _defaultItem

        ' add the "edit sorting presets..." item
        KnSortingPresetCombo1.Items.Add(New SortingPresetItem("Edit Sorting Presets...", Nothing, False, Nothing))
    End Sub

    Private Sub ComboSortingPreset_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnSortingPresetCombo1.SelectionChangeCommitted
        ' open up the sorting preset manager if the user has selected "edit sorting presets..."
        If CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).DisplayString = "Edit Sorting Presets..." Then
            ' Moves the selection off the edit entry to index 0, the default item, before the task
            ' preset is set below; if the index is already 0 the selection is cleared instead.
            If KnSortingPresetCombo1.SelectedIndex = 0 Then KnSortingPresetCombo1.SelectedIndex = -1 Else KnSortingPresetCombo1.SelectedIndex = 0
            Dim _parentForm As Form = Me.ParentForm
            PresetEditorWindow.Owner = _parentForm
            ' Centres the editor over the parent form; e.g. parent Left 100 and Width 800 with a
            ' 400-wide editor gives Left 100 + 400 - 200 = 300.
            PresetEditorWindow.Left = _parentForm.Left + CInt((_parentForm.Width / 2) - (PresetEditorWindow.Width / 2))
            PresetEditorWindow.Top = _parentForm.Top + CInt((_parentForm.Height / 2) - (PresetEditorWindow.Height / 2))
            PresetEditorWindow.Show()
            PresetEditorWindow.BringToFront()
        End If

        ' set sorting preset
        _copyTask.SelectedSortingPreset = CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).SortingPreset
    End Sub

    Private Sub ComboSortingPreset_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnSortingPresetCombo1.LostFocus
        ' Same reset as on commit, for when focus leaves while the edit entry is still showing.
        If KnSortingPresetCombo1.SelectedItem IsNot Nothing AndAlso CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).ToString = "Edit Sorting Presets..." Then
            If KnSortingPresetCombo1.SelectedIndex = 0 Then KnSortingPresetCombo1.SelectedIndex = -1 Else KnSortingPresetCombo1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Registered in the constructor under the SortingPresetsController notification name; it
    ''' rebuilds the list and reselects the task's current preset.
    ''' </summary>
    Private Sub mySortingPresetsChangedListener(ByRef notification As KNControls.KNNotification)
        PopulateComboSortingPresets()
    End Sub

    ''' <summary>
    ''' Setting this fires ckboxAddToiTunes_CheckedChanged, which also updates the task and the
    ''' dependent boxes unless _beingSet is raised.
    ''' </summary>
    Public Property AddToiTunes() As Boolean
        Get
            Return ckboxAddToiTunes.Checked
        End Get
        Set(ByVal value As Boolean)
            ckboxAddToiTunes.Checked = value
        End Set
    End Property

    Public Property RecopyCopiedTracks() As Boolean
        Get
            Return ckboxRecopyTracks.Checked
        End Get
        Set(ByVal value As Boolean)
            ckboxRecopyTracks.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Holds whatever SelectedIndexChanged or PopulateComboCopyTo last stored, and is Nothing when
    ''' no destination is selected.
    ''' </summary>
    Public ReadOnly Property CopyDestination() As CopyDestination
        Get
            Return _selectedCopyDestination
        End Get
    End Property

    Public ReadOnly Property SortingPreset() As SortingPreset
        Get
            ' Returns Nothing when the combo has no selection; the edit entry, if selected, gives
            ' its own Nothing preset.
            If TypeOf KnSortingPresetCombo1.SelectedItem Is SortingPresetItem Then
                Return CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).SortingPreset
            Else
                Return Nothing
            End If
        End Get
    End Property

    ReadOnly Property Pict() As System.Drawing.Image Implements QuickRecoverView.Pict
        Get
            Return _copyTask.Icon(Me.GetType())
        End Get
    End Property

    ReadOnly Property Title() As String Implements QuickRecoverView.Title
        Get
            ' The panel title is the task name with " Setup" appended; a task named X shows "X
            ' Setup".
            Return _copyTask.Name & " Setup"
        End Get
    End Property

    Private Sub KNAudiobookCopyConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
