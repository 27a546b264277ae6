' Builds a setup panel for a copy task: the user picks a destination folder, a sorting preset and
' a few flags, and each choice is written straight back into the late-bound `_copyTask`. The
' constructor loads up to eight recent folders from preferences, fills both combo boxes, and then
' mirrors the task's flags into the checkboxes. While it does this, `_beingSet` keeps the
' CheckedChanged handlers from writing back to the task. Picking the `ChooseDestination` entry
' opens a folder browser, and the chosen folder joins the recent list, which is saved back to
' preferences. The preset combo is rebuilt whenever the notification centre posts the
' presets-changed name, and `QuickRecoverView` gets its picture and title from the task.
Imports System.IO
Imports KNControls

Public Class KNMovieCopyConfiguration
	Implements QuickRecoverView

	''' <summary>
	''' Starts empty (UBound -1) and holds at most eight entries, oldest first; the loader fills
	''' slots 0 to 7 and the browse handler shifts entries out at eight.
	''' </summary>
	Private _recentFolders() As CopyDestination = New CopyDestination() {}
	''' <summary>
	''' Declared As Object, so every member used on it is late bound: a misspelt member name fails
	''' only at run time.
	''' </summary>
	Private _copyTask As Object
	''' <summary>
	''' The destination last seen in the copy-to combo, or the task's own destination when it had to
	''' be appended to the list.
	''' </summary>
	Private _selectedCopyDestination As CopyDestination
	''' <summary>
	''' True while code sets checkboxes itself, so their CheckedChanged handlers skip writing to
	''' `_copyTask`.
	''' </summary>
	Private _beingSet As Boolean = False
	''' <summary>
	''' Frees the native icon handle that `Bitmap.GetHicon` creates in
	''' `PopulateComboSortingPresets`.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean
	''' <summary>
	''' One instance is kept across rebuilds of the preset combo, so `SelectedItem = _defaultItem`
	''' can find it again by reference.
	''' </summary>
	Private _defaultItem As SortingPresetItem = New SortingPresetItem(SortingPreset.DefaultPreset().ToString, SortingPreset.DefaultPreset, True, Nothing)
	
	#Region "Initializers"
	''' <summary>
	''' The guard is raised before `InitializeComponent` because the Handles clauses are wired while
	''' controls are created, and any change event fired there must not reach the task.
	''' </summary>
	Public Sub New(ByVal _copyTask As Object)
		' Add any initialization after the InitializeComponent() call.
		_beingSet = True
		InitializeComponent()
		' The parameter shadows the field, so `Me.` is needed here; the later lines use the
		' parameter, which is the same object.
		Me._copyTask = _copyTask
		
		'Register for events
		Dim notCenter As KNControls.KNNotificationCentre = KNControls.KNNotificationCentre.DefaultNotificationCentre
		' Without this subscription, presets added or removed elsewhere would not show up until
		' the panel is rebuilt.
		notCenter.AddObserverForNotificationName(New KNControls.KNNotificationDelegate(AddressOf mySortingPresetsChangedListener), "SortingPresetsController_SortingPresetsDidChange")
		
		' Order matters: `PopulateComboCopyTo` lists `_recentFolders`, so they must be loaded
		' first. Its selection also fires SelectedIndexChanged, which sets the add checkbox from
		' the destination; the next lines then overwrite that with the task's own flags.
		ReloadRecentDirectoriesFromPreferences()
		PopulateComboSortingPresets()
		PopulateComboCopyTo()
		
		ckboxRecopyTracks.Checked = _copyTask.ShouldRecopyPreviouslyCopied
		ckboxAddToiTunes.Checked = _copyTask.ShouldAddToiTunes
		_copyTask.ShouldAddToiTunes = _copyTask.ShouldAddToiTunes
		' Dependent boxes are enabled when adding is on or the destination is the very
		' `iTunesDestination` object, compared by reference.
		ckBoxForceMetaData.Enabled = _copyTask.ShouldAddToiTunes Or _copyTask.SelectedCopyDestination Is CopyDestination.iTunesDestination
		ckboxRebuildPlaylists.Enabled = _copyTask.ShouldAddToiTunes Or _copyTask.SelectedCopyDestination Is CopyDestination.iTunesDestination
		' They show checked only if the add box is checked; with `ShouldForceMetaData` True and
		' adding off, the box is unchecked and the task flag stays True because of the guard.
		ckBoxForceMetaData.Checked = _copyTask.ShouldForceMetaData And ckboxAddToiTunes.Checked
		ckboxRebuildPlaylists.Checked = _copyTask.ShouldRebuildPlaylists And ckboxAddToiTunes.Checked
		
		pnliTunesControls.Visible = iTunesController.SharedInstance.iTunesIsInstalled
		pnlNoiTunes.Visible = Not pnliTunesControls.Visible
		
		pnliTunesControls.Visible = iTunesController.SharedInstance.iTunesIsInstalled
		pnlNoiTunes.Visible = Not pnliTunesControls.Visible
		' From here on, user changes to the checkboxes flow into `_copyTask`.
		_beingSet = False
	End Sub
	#End Region
	
	#Region "UI Events"
	Private Sub ckboxRecopyTracks_CheckedChanged(sender As Object, e As EventArgs) Handles ckboxRecopyTracks.CheckedChanged
		If _beingSet = False Then
			_copyTask.ShouldRecopyPreviouslyCopied = ckboxRecopyTracks.Checked
		End If
	End Sub
	
	''' <summary>
	''' Also reached when code sets the box, through SelectedIndexChanged or the `AddToiTunes`
	''' setter. The guard around the dependent boxes keeps the task's stored flags intact:
	''' unchecking clears them on screen, and rechecking restores whatever the task still holds.
	''' </summary>
	Private Sub ckboxAddToiTunes_CheckedChanged(sender As Object, e As EventArgs) Handles ckboxAddToiTunes.CheckedChanged
		If _beingSet = False Then
			_copyTask.ShouldAddToiTunes = ckboxAddToiTunes.Checked
			ckBoxForceMetaData.Enabled = ckboxAddToiTunes.Checked
			ckboxRebuildPlaylists.Enabled = ckboxAddToiTunes.Checked
			_beingSet = True
			ckBoxForceMetaData.Checked = _copyTask.ShouldForceMetaData And ckboxAddToiTunes.Checked
			ckboxRebuildPlaylists.Checked = _copyTask.ShouldRebuildPlaylists And ckboxAddToiTunes.Checked
			_beingSet = False
		End If
	End Sub
	
	Private Sub ckBoxForceMetaData_CheckedChanged(sender As Object, e As EventArgs) Handles ckBoxForceMetaData.CheckedChanged
		If _beingSet = False Then
			_copyTask.ShouldForceMetaData = ckBoxForceMetaData.Checked
		End If
	End Sub
	
	Private Sub ckboxRebuildPlaylists_CheckedChanged(sender As Object, e As EventArgs) Handles ckboxRebuildPlaylists.CheckedChanged
		If _beingSet = False Then
			_copyTask.ShouldRebuildPlaylists = ckboxRebuildPlaylists.Checked
		End If
	End Sub
	
	''' <summary>
	''' Draws a rule after each section label, 10 px below its top. For example, with Left 10, Width
	''' 40, Top 20 and a control width of 400, the line runs from (52,30) to (385,30), leaving the
	''' same margin on the right as the label has on the left.
	''' </summary>
	Private Sub KNMovieCopyConfiguration_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
		e.Graphics.DrawLine(Pens.DarkGray, lblFiles.Left + lblFiles.Width + 2, lblFiles.Top + 10, Me.Width - (lblFiles.Left + 5), lblFiles.Top + 10)
		e.Graphics.DrawLine(Pens.DarkGray, lbliTunes.Left + lbliTunes.Width + 2, lbliTunes.Top + 10, Me.Width - (lbliTunes.Left + 5), lbliTunes.Top + 10)
	End Sub
	
	''' <summary>
	''' Reads keys CopyRecent0 to CopyRecent7 in order and skips blank paths and missing
	''' directories, so the array is compacted. If only keys 0 and 3 are usable, they land in slots
	''' 0 and 1. Each entry is labelled with the folder's last path segment.
	''' </summary>
	Private Sub ReloadRecentDirectoriesFromPreferences()
			
			Dim tempDI As System.IO.DirectoryInfo
			Dim current As String
			
			current = Preferences.SharedInstance.GetString("CopyRecent0")
			If current.Trim IsNot "" AndAlso IO.Directory.Exists(current) Then 
				tempDI = New System.IO.DirectoryInfo(current)
				ReDim _recentFolders(UBound(_recentFolders) + 1)
				_recentFolders(UBound(_recentFolders)) = New CopyDestination(tempDI.Name, current, True, True, True, False)
			End If
			
			current = Preferences.SharedInstance.GetString("CopyRecent1")
			If current.Trim IsNot "" AndAlso IO.Directory.Exists(current) Then 
				tempDI = New System.IO.DirectoryInfo(current)
				ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
				_recentFolders(UBound(_recentFolders)) = New CopyDestination(tempDI.Name, current, True, True, True, False)
			End If
			
			current = Preferences.SharedInstance.GetString("CopyRecent2")
			If current.Trim IsNot "" AndAlso IO.Directory.Exists(current) Then 
				tempDI = New System.IO.DirectoryInfo(current)
				ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
				_recentFolders(UBound(_recentFolders)) = New CopyDestination(tempDI.Name, current, True, True, True, False)
			End If
			
			current = Preferences.SharedInstance.GetString("CopyRecent3")
			If current.Trim IsNot "" AndAlso IO.Directory.Exists(current) Then 
				tempDI = New System.IO.DirectoryInfo(current)
				ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
				_recentFolders(UBound(_recentFolders)) = New CopyDestination(tempDI.Name, current, True, True, True, False)
			End If
			
			current = Preferences.SharedInstance.GetString("CopyRecent4")
			If current.Trim IsNot "" AndAlso IO.Directory.Exists(current) Then 
				tempDI = New System.IO.DirectoryInfo(current)
				ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
				_recentFolders(UBound(_recentFolders)) = New CopyDestination(tempDI.Name, current, True, True, True, False)
			End If
			
			current = Preferences.SharedInstance.GetString("CopyRecent5")
			If current.Trim IsNot "" AndAlso IO.Directory.Exists(current) Then 
				tempDI = New System.IO.DirectoryInfo(current)
				ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
				_recentFolders(UBound(_recentFolders)) = New CopyDestination(tempDI.Name, current, True, True, True, False)
			End If
			
			current = Preferences.SharedInstance.GetString("CopyRecent6")
			If current.Trim IsNot "" AndAlso IO.Directory.Exists(current) Then 
				tempDI = New System.IO.DirectoryInfo(current)
				ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
				_recentFolders(UBound(_recentFolders)) = New CopyDestination(tempDI.Name, current, True, True, True, False)
			End If
			
			current = Preferences.SharedInstance.GetString("CopyRecent7")
			If current.Trim IsNot "" AndAlso IO.Directory.Exists(current) Then 
				tempDI = New System.IO.DirectoryInfo(current)
				ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
				_recentFolders(UBound(_recentFolders)) = New CopyDestination(tempDI.Name, current, True, True, True, False)
			End If
			
		End Sub
	
	#End Region
	
	#Region "Build Screen"
	''' <summary>
	''' Item order is: the `iTunesDestination` (only if installed), Documents, the recents, the
	''' task's destination if it is not already listed, and then the `ChooseDestination` entry.
	''' `ShouldDrawDivider` marks the last item of each group.
	''' </summary>
	Private Sub PopulateComboCopyTo()
		KnCopyToCombo1.Items.Clear()
		
		If iTunesController.SharedInstance.iTunesIsInstalled Then
			Dim iTunesDestination As CopyDestination = CopyDestination.iTunesDestination
			If iTunesDestination IsNot Nothing Then
				iTunesDestination.ShouldDrawDivider = False
				KnCopyToCombo1.Items.Add(iTunesDestination)
			End If
		End If
			
		Dim documentsDestination As CopyDestination = CopyDestination.DocumentsFolderDestination
		If documentsDestination IsNot Nothing Then
			documentsDestination.ShouldDrawDivider = True
			KnCopyToCombo1.Items.Add(documentsDestination)
		End If
			
		If UBound(_recentFolders) > -1 Then
			For i As Integer = 0 To UBound(_recentFolders)
				' Only the newest recent carries the divider that separates the group from what
				' follows.
				If i = UBound(_recentFolders) Then
					_recentFolders(i).ShouldDrawDivider = True
				Else
					_recentFolders(i).ShouldDrawDivider = False
				End If
				KnCopyToCombo1.Items.Add(_recentFolders(i))
			Next
		End If
		
		' Matches on Path text rather than reference, because recents are fresh objects built from
		' preferences.
		Dim done As Boolean = False
		For i As Integer = 0 To KnCopyToCombo1.Items.Count - 1
			If TypeOf KnCopyToCombo1.Items(i) Is CopyDestination And _copyTask.SelectedCopyDestination IsNot Nothing Then
				If CType(KnCopyToCombo1.Items(i), CopyDestination).Path = _copyTask.SelectedCopyDestination.Path Then
					 KnCopyToCombo1.SelectedIndex = i
					done = True
					Exit For
				End If
			End If
		Next
		
		' A task destination not found in the list is appended and selected, so it is still shown.
		If done = False And _copyTask.SelectedCopyDestination IsNot Nothing Then
			_selectedCopyDestination = _copyTask.SelectedCopyDestination
			_selectedCopyDestination.ShouldDrawDivider = True
			KnCopyToCombo1.Items.Add(_selectedCopyDestination)
			KnCopyToCombo1.SelectedItem = _selectedCopyDestination
		End If
		
		' The browse entry is always last; the selection handlers compare against this same object
		' by reference.
		KnCopyToCombo1.Items.Add(CopyDestination.ChooseDestination)
		
	End Sub
	
	#End Region
	
	#Region "Copy To Combo Events"
	''' <summary>
	''' Leaving the combo while the browse entry is selected clears the selection, so the entry is
	''' never left looking like a real destination.
	''' </summary>
	Private Sub KnCopyToCombo1_LostFocus(sender As Object, e As EventArgs) Handles KnCopyToCombo1.LostFocus
		If CType(KnCopyToCombo1.SelectedItem, CopyDestination) Is CopyDestination.ChooseDestination Then
			KnCopyToCombo1.SelectedIndex = -1
		End If
	End Sub
	
	''' <summary>
	''' Also fires on programmatic selection; at index -1 SelectedItem is Nothing and nothing
	''' changes. Setting the add checkbox here goes through its handler to the task unless
	''' `_beingSet` is raised.
	''' </summary>
	Private Sub KnCopyToCombo1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles KnCopyToCombo1.SelectedIndexChanged
		_selectedCopyDestination = KnCopyToCombo1.SelectedItem
		If _selectedCopyDestination IsNot Nothing Then
			KnSortingPresetCombo1.Enabled = _selectedCopyDestination.AllowsSortingPresets
			ckboxAddToiTunes.Checked = _selectedCopyDestination.AddToiTunesChecked
			ckboxAddToiTunes.Enabled = _selectedCopyDestination.AddToiTunesEnabled
		End If
	End Sub
	
	''' <summary>
	''' Fires only on user picks, so the folder browser opens only when the user chooses the browse
	''' entry.
	''' </summary>
	Private Sub KnCopyToCombo1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles KnCopyToCombo1.SelectionChangeCommitted
		If CType(KnCopyToCombo1.SelectedItem, CopyDestination) Is CopyDestination.ChooseDestination Then
			
			If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
						Dim newFolder As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(FolderBrowserDialog1.SelectedPath)
						Dim newDestination As CopyDestination = New CopyDestination(newFolder.Name, FolderBrowserDialog1.SelectedPath, True, True, True, False)
						' Path match is exact and case-sensitive; a folder already among the
						' recents is just selected and saved to the task, and the list and
						' preferences stay unchanged.
						For i As Integer = 0 To UBound(_recentFolders)
							If _recentFolders(i).Path.Equals(newDestination.Path) Then
								KnCopyToCombo1.SelectedItem = _recentFolders(i)
								_copyTask.SelectedCopyDestination = KnCopyToCombo1.SelectedItem
								Exit Sub
							End If
						Next
						
						' With eight recents the oldest drops out. Entries shift down one (1 to 7
						' move to 0 to 6), and the new folder takes slot 7.
						If UBound(_recentFolders) = 7 Then
							For i As Integer = 0 To UBound(_recentFolders) - 1
								_recentFolders(i) = _recentFolders(i + 1)
							Next
							_recentFolders(UBound(_recentFolders)) = newDestination
						Else
							' With fewer than eight recents, the list grows by one and the new
							' folder goes last.
							ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
							_recentFolders(UBound(_recentFolders)) = newDestination
						End If
						' The rebuild reselects the task's old destination by path, so the new
						' folder has to be selected explicitly afterwards.
						PopulateComboCopyTo()
						KnCopyToCombo1.SelectedItem = newDestination
						' Saves every recent path under the key for its array slot, so the keys
						' match the list even when blank or missing entries were skipped on loading.
						For i As Integer = 0 To UBound(_recentFolders)
							Preferences.SharedInstance.SetValue("CopyRecent" & i, _recentFolders(i).Path)
						Next
					Else
						If CopyDestination.iTunesDestination IsNot Nothing Or CopyDestination.DocumentsFolderDestination IsNot Nothing Then
							KnCopyToCombo1.SelectedIndex = 0
						Else
							KnCopyToCombo1.SelectedIndex = -1
						End If
					End If
		Else
			' Seeds the browser with the chosen destination's path, so the next browse starts
			' there.
			FolderBrowserDialog1.SelectedPath = CType(KnCopyToCombo1.SelectedItem, CopyDestination).Path
		End If
			
		' May store Nothing when the selection was cleared above.
		_copyTask.SelectedCopyDestination = KnCopyToCombo1.SelectedItem
		
	End Sub
	#End Region
	
	#Region "Sorting Preset Combo Events"
	''' <summary>
	''' Rebuilds the preset combo from scratch: the default item, each controller preset (with a
	''' divider after the last), then the edit entry. The task's preset is found by reference; if
	''' none matches, the default is selected. An empty preset array skips the loop, because UBound
	''' is -1.
	''' </summary>
	Private Sub PopulateComboSortingPresets()
		KnSortingPresetCombo1.Items.Clear()
		KnSortingPresetCombo1.Items.Add(_defaultItem)
		For i As Integer = 0 To UBound(SortingPresetsController.SharedInstance.Presets)
			Dim preset As SortingPreset = SortingPresetsController.SharedInstance.Presets(i)
			Dim newItem As SortingPresetItem = New SortingPresetItem(preset.Name, preset, False, Nothing)
			If i = UBound(SortingPresetsController.SharedInstance.Presets) Then
				newItem.ShouldDrawDivider = True
			End If
			KnSortingPresetCombo1.Items.Add(newItem)
		Next
		
		For Each item As SortingPresetItem In KnSortingPresetCombo1.Items
			If item.SortingPreset Is _copyTask.SelectedSortingPreset Then
				KnSortingPresetCombo1.SelectedItem = item
				Exit For
			End If
		Next
		
		If KnSortingPresetCombo1.SelectedIndex = -1 Then
			KnSortingPresetCombo1.SelectedItem = _defaultItem
		End If
		
		' `GetHicon` creates a native handle. The clone stays usable after that handle is
		' destroyed, and user32 is called only on Win32NT platforms.
		Dim editIcon As Icon
		Using editBitmap As New Bitmap(Me.GetType, "Write_16x16.png")
			Dim hIcon As IntPtr = editBitmap.GetHicon()
			Using tempIcon As Icon = System.Drawing.Icon.FromHandle(hIcon)
				editIcon = CType(tempIcon.Clone(), Icon)
			End Using
			If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)
		End Using
		
		KnSortingPresetCombo1.Items.Add(New SortingPresetItem("Edit Sorting Presets...", Nothing, False, editIcon))
	End Sub
	
	''' <summary>
	''' Choosing the edit entry moves the selection back to index 0 before the editor opens, so the
	''' entry never stays selected. The editor is centred on the parent form: a parent at Left 100
	''' and Width 800 with a 400-wide editor gives Left 300.
	''' </summary>
	Private Sub ComboSortingPreset_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles KnSortingPresetCombo1.SelectionChangeCommitted
		If CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).DisplayString = "Edit Sorting Presets..." Then
			If KnSortingPresetCombo1.SelectedIndex = 0 Then
				KnSortingPresetCombo1.SelectedIndex = -1
			Else
				KnSortingPresetCombo1.SelectedIndex = 0
			End If
			
			Dim parentWindow As System.Windows.Forms.Form = me.ParentForm
			PresetEditorWindow.Owner = parentWindow
			PresetEditorWindow.Left = parentWindow.Left + CInt(parentWindow.Width/2 - PresetEditorWindow.Width/2)
			PresetEditorWindow.Top = parentWindow.Top + CInt(parentWindow.Height/2 - PresetEditorWindow.Height/2)
			PresetEditorWindow.Show
			PresetEditorWindow.BringToFront
		End If
		
		' The selected item's preset is stored in the task; an item without a preset falls back to
		' `SortingPreset.DefaultPreset`.
		If CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).SortingPreset IsNot Nothing Then
			_copyTask.SelectedSortingPreset = CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).SortingPreset
		Else
			_copyTask.SelectedSortingPreset = SortingPreset.DefaultPreset
		End If

	End Sub
	
	''' <summary>
	''' Same reset as above for focus loss, checked via ToString and guarded against an empty
	''' selection.
	''' </summary>
	Private Sub ComboSortingPreset_LostFocus(sender As Object, e As EventArgs) Handles KnSortingPresetCombo1.LostFocus
		If KnSortingPresetCombo1.SelectedItem IsNot Nothing AndAlso CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).ToString = "Edit Sorting Presets..." Then
			If KnSortingPresetCombo1.SelectedIndex = 0 Then
				KnSortingPresetCombo1.SelectedIndex = -1
			Else
				KnSortingPresetCombo1.SelectedIndex = 0
			End If
		End If
	End Sub
	
	Private Sub mySortingPresetsChangedListener(ByRef notification As KNControls.KNNotification)
		PopulateComboSortingPresets()
	End Sub
	#End Region
	
	#Region "Exposed Properties"
	''' <summary>
	''' Setting this raises CheckedChanged, which writes to the task unless `_beingSet` is True.
	''' </summary>
	Public Property AddToiTunes As Boolean
	Get
		Return ckboxAddToiTunes.Checked
	End Get
	Set(value As Boolean)
		ckboxAddToiTunes.Checked = value
	End Set
	End Property
	
	Public Property RecopyCopiedTracks As Boolean
	Get
		Return ckboxRecopyTracks.Checked
	End Get
	Set(value As Boolean)
		ckboxRecopyTracks.Checked = value
	End Set
	End Property
	
	''' <summary>
	''' Can return the browse entry, or Nothing when the selection is cleared.
	''' </summary>
	ReadOnly Property CopyDestination As CopyDestination
		Get
			Return KnCopyToCombo1.SelectedItem
		End Get
	End Property
	
	''' <summary>
	''' Returns Nothing when nothing is selected, and also for the edit entry, which carries no
	''' preset.
	''' </summary>
	ReadOnly Property SortingPreset As SortingPreset
		Get
			If TypeOf KnSortingPresetCombo1.SelectedItem Is SortingPresetItem Then
				Return CType(KnSortingPresetCombo1.SelectedItem, SortingPresetItem).SortingPreset
			Else
				Return Nothing
			End If
		End Get
	End Property
	#End Region
	
	#Region "Quick Recover"
	''' <summary>
	''' Both members delegate to `_copyTask`; the picture request passes this control's type.
	''' </summary>
	ReadOnly Property Pict As Image Implements QuickRecoverView.Pict
		Get
			Return _copyTask.Icon(Me.GetType)
		End Get
	End Property
	
	ReadOnly Property Title As String Implements QuickRecoverView.Title
	Get
		Return _copyTask.Name & " Setup"
	End Get
	End Property
	#End Region
	

End Class
