' A Windows Forms control that lists audiobook tracks in a table, lets the user filter, sort,
' select and tick them for copying, and serves them to a media player. It keeps two arrays: the
' full track list and a filtered view whose order matches the table rows. Row numbers from the
' table index the filtered array, while queue state lives on each track as a "shouldCopy" custom
' property that both arrays share. Table callbacks read from the filtered array, menu items and
' the host's DataProvider calls change selection, queue and filter, and changes are pushed back
' through the delegate and the notification centre. NotificationCentre must be called before the
' table posts notifications, and createTask turns the ticked tracks into a copy task.
Imports System.IO
Imports MusicRescue.My.Resources
Imports KNControls
Imports PUCore
Imports KNFoundation

Public Class KNAudiobookProviderView
	Implements KNTableViewDataSource
	Implements KNTableViewDelegate
	Implements PlayableMediaProvider
    Implements DataProvider
    Implements DataCopier


	''' <summary>
	''' Full list of audiobook tracks handed to the constructor. It starts as an empty array, not
	''' Nothing, so Length and For Each work before any data arrives. QueueAll, UnqueueAll,
	''' createTask and unfiltered export walk this array, so they also reach tracks hidden by a
	''' search.
	''' </summary>
	Private _allAudiobookTracks As PUCore.Track() = New PUCore.Track(-1) {}
	''' <summary>
	''' Tracks currently shown, in display order; every row index the table reports is an index into
	''' this array. It is replaced on each search and sorted in place by header clicks, so stored
	''' row numbers go stale after either.
	''' </summary>
	Private _filteredAudiobookTracks As PUCore.Track() = New PUCore.Track(-1) {}
	Private _myDelegate As DataProviderDelegate
	''' <summary>
	''' Created on the first createTask call and reused after that, with only its queued files
	''' swapped.
	''' </summary>
	Private _copyTask As AudiobooksCopyTask
	''' <summary>
	''' Cached enable states for the four selection commands, recomputed in
	''' Audiobooks_SelectionChanged and mirrored to the context menu and the delegate.
	''' </summary>
	Private _getInfoEnabled As Boolean = False
	Private _selectAllEnabled As Boolean = False
	Private _deselectEnabled As Boolean = False
	Private _invertSelectionEnabled As Boolean = False
	''' <summary>
	''' Last label sent for the search box, kept so UpdateInterface can send it again. "Search"
	''' means no filter is active; otherwise it reads like "3 of 10".
	''' </summary>
	Private _searchLabel As String = "Search"
	''' <summary>
	''' Set only by NotificationCentre and Nothing until then; the play and selection notifications
	''' below post through it.
	''' </summary>
	Private _notificationCentre As KNControls.KNNotificationCentre

	''' <summary>
	''' Enter plays the first selected row only: the loop posts one play notification, marks the key
	''' handled and exits. Other keys pass through untouched.
	''' </summary>
	Private Sub TableViewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
		'//grab the selected song and play it
		If e.KeyCode = Keys.Enter Then
			' Any exception, such as a centre not yet set, is caught and dropped, and the key is
			' left unhandled.
			Try
                For Each _selectedIndex As Integer In KnTableViewAudiobooks.SelectedRows
                    Dim _selectedTrack = _filteredAudiobookTracks(_selectedIndex)
                    Dim _userInfo As New Dictionary(Of String, Object)
                    _userInfo.Add("provider", Me)
                    _userInfo.Add("media", New PlayableMediaTrack(_selectedTrack))
                    _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, _userInfo)
                    e.Handled = True
                    Exit For
                Next
			Catch
			End Try
		End If
	End Sub

	''' <summary>
	''' The parameter shadows the field, so Me is needed to store it. The filtered list starts as a
	''' shallow clone: a separate array holding the same Track objects. Header sorts therefore
	''' reorder it without reordering the full list, while ticks set on a track show in both.
	''' </summary>
	Public Sub New(ByVal _allAudiobookTracks As PUCore.Track())
		InitializeComponent()
		Me._allAudiobookTracks = _allAudiobookTracks
		_filteredAudiobookTracks = CType((Me._allAudiobookTracks.Clone),Track())
        PrepareAudiobookListTableView()
		AddHandler Me.KnTableViewAudiobooks.KeyDown, AddressOf TableViewKeyDown
	End Sub

	''' <summary>
	''' Builds the seven columns in display order. Each identifier string must match the Select Case
	''' labels in ObjectForRow, ColumnHeaderClicked and CellPerformedAction. A column whose
	''' identifier has no case there shows nothing and cannot be sorted.
	''' </summary>
	Private Sub PrepareAudiobookListTableView()
		KnTableViewAudiobooks.TableDelegate = Me
		KnTableViewAudiobooks.DataSource = Me

		Dim isPlayingHeaderCell As New KNLeopardStyleHeaderCell("", False, False, StringAlignment.Near)
		Dim isPlayingTableColumn As New KNTableColumn("isPlaying", New KNImageCell, isPlayingHeaderCell, Nothing)
		' Fixed-width columns pin minimum and maximum to the width and turn off user resizing;
		' only name and artist can be resized, down to 100.
		isPlayingTableColumn.Width = 14
		isPlayingTableColumn.MinimumSize = isPlayingTableColumn.Width
		isPlayingTableColumn.MaximumSize = isPlayingTableColumn.Width
		isPlayingTableColumn.UserResizable = False
		KnTableViewAudiobooks.AddColumn(isPlayingTableColumn)

		Dim shouldCopyHeaderCell As New KNLeopardStyleHeaderCell("", True, False, StringAlignment.Near)
		Dim shouldCopyTableColumn As New KNTableColumn("shouldCopy", New KNCheckBoxCell, shouldCopyHeaderCell, Nothing)
		shouldCopyTableColumn.Width = 28
		shouldCopyTableColumn.MinimumSize = shouldCopyTableColumn.Width
		shouldCopyTableColumn.MaximumSize = shouldCopyTableColumn.Width
		shouldCopyTableColumn.UserResizable = False
		KnTableViewAudiobooks.AddColumn(shouldCopyTableColumn)

		Dim nameHeaderCell As New KNLeopardStyleHeaderCell("Name", True, True, StringAlignment.Near)
        nameHeaderCell.TextFont = Main._tableViewHeaderFont
		Dim nameTableColumn As New KNTableColumn("name", New KNTextCell, nameHeaderCell, Nothing)
		nameTableColumn.Width = 248
		nameTableColumn.MinimumSize =100
		KnTableViewAudiobooks.AddColumn(nameTableColumn)

		Dim timeHeaderCell As New KNLeopardStyleHeaderCell("Time", True, True, StringAlignment.Far)
        timeHeaderCell.TextFont = Main._tableViewHeaderFont
		Dim timeTableColumn As New KNTableColumn("time", New KNTextCell, timeHeaderCell, Nothing)
		timeTableColumn.Width = 60
		timeTableColumn.MinimumSize = timeTableColumn.Width
		timeTableColumn.MaximumSize =timeTableColumn.Width
		timeTableColumn.UserResizable = False
		KnTableViewAudiobooks.AddColumn(timeTableColumn)

		Dim ratingHeaderCell As New KNLeopardStyleHeaderCell("Rating", True, True, StringAlignment.Near)
        ratingHeaderCell.TextFont = Main._tableViewHeaderFont
		Dim ratingTableColumn As New KNTableColumn("rating", New KNRatingCell(False), ratingHeaderCell, Nothing)
		ratingTableColumn.Width = 73
		ratingTableColumn.MinimumSize =ratingTableColumn.Width
		ratingTableColumn.MaximumSize =ratingTableColumn.Width
		ratingTableColumn.UserResizable = False
		KnTableViewAudiobooks.AddColumn(ratingTableColumn)

		Dim artistHeaderCell As New KNLeopardStyleHeaderCell("Artist", True, True, StringAlignment.Near)
        artistHeaderCell.TextFont = Main._tableViewHeaderFont
		Dim artistTableColumn As New KNTableColumn("artist", New KNTextCell, artistHeaderCell, Nothing)
		artistTableColumn.Width = 219
		artistTableColumn.MinimumSize =100
		KnTableViewAudiobooks.AddColumn(artistTableColumn)

        Dim iTunesStatusHeaderCell As New KNLeopardStyleiTunesHeaderCell(True, True)
        Dim iTunesStatusTableColumn As New KNTableColumn("iTunesStatus", New KNImageActionCell, iTunesStatusHeaderCell, Nothing)
        iTunesStatusTableColumn.Width = 45
        iTunesStatusTableColumn.MaximumSize = iTunesStatusTableColumn.Width
        iTunesStatusTableColumn.MaximumSize = iTunesStatusTableColumn.Width
        iTunesStatusTableColumn.UserResizable = False
        KnTableViewAudiobooks.AddColumn(iTunesStatusTableColumn)

		KnTableViewAudiobooks.CornerCell = New KNLeopardCornerCell(False)

		' Marks artist ascending as the starting sort column in the header.
		KnTableViewAudiobooks.SetSortColumn(KnTableViewAudiobooks.ColumnWithIdentifier("artist"), SortOrder.Ascending)
	End Sub

	Private Function NumberOfItemsInTableView(ByRef tableView As KNTableView) As Integer Implements KNTableViewDataSource.NumberOfItemsInTableView
		Return _filteredAudiobookTracks.Length
	End Function

	''' <summary>
	''' The table asks for each visible cell in turn, and each call reads one value from the
	''' filtered array by row index. The isPlaying column has no case and gets Nothing, and so does
	''' any other table.
	''' </summary>
	Public Function ObjectForRow(ByRef tableView As KNTableView, ByRef tableColumn As KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNTableViewDataSource.ObjectForRow
		If ReferenceEquals(tableView, Me.KnTableViewAudiobooks) Then
			Select Case tableColumn.Identifier
				Case "shouldCopy"
					' Queue state is read from the track's "shouldCopy" custom property and
					' converted to Boolean for the check box cell.
					Return CType(_filteredAudiobookTracks(rowIndex).CustomProperty("shouldCopy"),Boolean)
				Case "name"
					Return _filteredAudiobookTracks(rowIndex).Title
				Case "time"
					Return iPodUtils.TimeString(_filteredAudiobookTracks(rowIndex).Length, iPodUtils.TimeStringType.kSimple)
				Case "rating"
					Return _filteredAudiobookTracks(rowIndex).Rating
				Case "artist"
					Return _filteredAudiobookTracks(rowIndex).Artist
                Case "iTunesStatus"
                    ' The stored comparison result picks one of three embedded images. Any value
                    ' other than found or similar, including an unset one, shows the not-found
                    ' image. A new Bitmap is created on every call.
                    Select Case CType(_filteredAudiobookTracks(rowIndex).CustomProperty("isIniTunes"), iTunesController.TrackComparisonResult)
                        Case iTunesController.TrackComparisonResult.kTrackFound
                            Return New Bitmap(Me.GetType, "iTunesStatusFound.png")
                        Case iTunesController.TrackComparisonResult.kTrackSimilarFound
                            Return New Bitmap(Me.GetType, "iTunesStatusSimilar.png")
                        Case Else
                            Return New Bitmap(Me.GetType, "iTunesStatusNotFound.png")
                    End Select
			End Select
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Sorting happens in place on the filtered array, so the selection is held as Track objects
	''' rather than row numbers and mapped back afterwards. Example: if track A sits in row 0 and is
	''' selected, and the sort moves it to row 3, row 3 is selected after the sort. The isPlaying
	''' and check box columns have no comparer; they return SortOrder.None and leave order and
	''' selection untouched.
	''' </summary>
	Private Function ColumnHeaderClicked(ByRef tableView As KNTableView, ByRef column As KNTableColumn, ByVal suggestedNewSortOrder As SortOrder) As SortOrder Implements KNTableViewDelegate.ColumnHeaderClicked
		If ReferenceEquals(tableView, KnTableViewAudiobooks) Then

			Dim selectedWavs As New ArrayList()
			For Each _selectedRow As Integer In KnTableViewAudiobooks.SelectedRows
				selectedWavs.Add(Me._filteredAudiobookTracks(_selectedRow))
			Next

			Dim _comparer As TrackComparer = Nothing
			Select Case column.Identifier
				Case "name"
					_comparer = New TrackComparer(TrackComparer.SortKey.Title, suggestedNewSortOrder)
				Case "time"
					_comparer = New TrackComparer(TrackComparer.SortKey.Length, suggestedNewSortOrder)
				Case "rating"
					_comparer = New TrackComparer(TrackComparer.SortKey.Rating, suggestedNewSortOrder)
				Case "artist"
					_comparer = New TrackComparer(TrackComparer.SortKey.Artist, suggestedNewSortOrder)
				Case "iTunesStatus"
                    _comparer = New TrackComparer(TrackComparer.SortKey.iTunesStatus, suggestedNewSortOrder)
				Case Else: Return SortOrder.None
			End Select
			' Old row numbers are cleared before sorting, because they no longer point at the same
			' tracks once the array is reordered.
			KnTableViewAudiobooks.SelectedRows.Clear()
			Array.Sort(_filteredAudiobookTracks, _comparer)

			For Each itm As PUCore.Track In selectedWavs
				KnTableViewAudiobooks.SelectedRows.Add(Array.IndexOf(_filteredAudiobookTracks, itm))
			Next
			Return suggestedNewSortOrder
		End If
	End Function

	''' <summary>
	''' A check box click applies its new state to every selected row through QueueSelection, not
	''' only to the clicked row, and QueueChanged then refreshes the counts. Clicking the iTunes
	''' status image opens an info window for that row, owned by the parent form.
	''' </summary>
	Private Sub CellPerformedAction(ByVal row As Integer, ByRef Column As KNTableColumn, ByVal cell As KNActionCell) Handles KnTableViewAudiobooks.CellPerformedAction
		If Column.Identifier = "shouldCopy" Then
			Dim state As Boolean
			If cell.State = KNCell.KNCellState.KNCellStateOn Then
				state = True
			Else
				state = False
			End If
			Dim theTrack = Me._filteredAudiobookTracks(row)
			' theTrack only guards against a Nothing entry; the queue change itself works from the
			' selection.
			If Not theTrack Is Nothing Then Me.QueueSelection(state)
        ElseIf Column.Identifier = "iTunesStatus" Then
            Dim infowin As New InfoWindow
            infowin.Owner = Me.ParentForm
            infowin.Show(_filteredAudiobookTracks(row), True)
		End If
	End Sub

	''' <summary>
	''' A double click posts the same play notification as Enter. It names this control as provider,
	''' so the player can later ask it for neighbouring items.
	''' </summary>
	Private Sub KnTableViewAudiobooks_RowDoubleClicked(ByVal Row As Integer, ByRef Column As KNTableColumn) Handles KnTableViewAudiobooks.RowDoubleClicked
        Dim _userInfo As New Dictionary(Of String, Object)
        _userInfo.Add("provider", Me)
        _userInfo.Add("media", New PlayableMediaTrack(_filteredAudiobookTracks(Row)))
        _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, _userInfo)
	End Sub

	''' <summary>
	''' Runs on every selection change and is also called directly by Deselect, InvertSelection,
	''' SelectAll and UpdateInterface. Each flag is mirrored to its context menu item and, when a
	''' delegate is set, to the host.
	''' </summary>
	Private Sub Audiobooks_SelectionChanged(ByVal rows As System.Collections.ArrayList) Handles KnTableViewAudiobooks.SelectionChanged
		_getInfoEnabled = rows.Count = 1
		GetInfoToolStripMenuItem.Enabled = _getInfoEnabled
		If Not _myDelegate Is Nothing Then _myDelegate.getInfoState(Me, _getInfoEnabled)

		' Select All stays enabled while fewer rows are selected than shown. Example: with 5 rows
		' shown, 4 selected gives 4 <= 4, enabled; 5 selected gives 5 <= 4, disabled.
		_selectAllEnabled = rows.Count <= _filteredAudiobookTracks.Length - 1
		SelectAllToolStripMenuItem.Enabled = _selectAllEnabled
		If Not _myDelegate Is Nothing Then _myDelegate.selectAllState(Me, _selectAllEnabled)

		_deselectEnabled = rows.Count > 0
		DeselectStripMenuItem.Enabled = _deselectEnabled
		If Not _myDelegate Is Nothing Then _myDelegate.deselectState(Me, _deselectEnabled)

		' Invert is offered only for a partial selection. With 5 rows shown, 0 or 5 selected
		' disables it, and 1 to 4 enables it.
		_invertSelectionEnabled = KnTableViewAudiobooks.SelectedRows.Count > 0 And KnTableViewAudiobooks.SelectedRows.Count < _filteredAudiobookTracks.Length
		InvertSelectionToolStripMenuItem.Enabled = _invertSelectionEnabled
		If Not _myDelegate Is Nothing Then _myDelegate.invertSelectionState(Me, _invertSelectionEnabled)

		' Both arrays start empty and grow by one per selected row through ReDim Preserve, so
		' their order follows the order of the rows list.
		Dim selectedTracks() As PUCore.Track = New PUCore.Track(-1) {}
		Dim selectedCopyableItems() As CopyableTrack = New CopyableTrack(-1) {}
		For Each _selectedRow As Integer In rows
			ReDim Preserve selectedTracks(selectedTracks.Length)
			selectedTracks(selectedTracks.Length - 1) = _filteredAudiobookTracks(_selectedRow)
			ReDim Preserve selectedCopyableItems(selectedCopyableItems.Length)
			selectedCopyableItems(selectedCopyableItems.Length - 1) = New CopyableTrack(_filteredAudiobookTracks(_selectedRow))
		Next

		' The host receives the selection as CopyableTrack wrappers. This post relies on
		' NotificationCentre having been called first.
		Dim _userInfo As New Dictionary(Of String, Object)
		_userInfo.Add("provider", Me)
		_userInfo.Add("items", selectedCopyableItems)
		_notificationCentre.PostNotificationWithName("DataProvider_SelectionChanged", Me, _userInfo)
	End Sub

	Public Function ShouldSelectRow(ByRef tableView As KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNTableViewDelegate.ShouldSelectRow
		Return True
	End Function

	''' <summary>
	''' Builds the copy queue from the full list, so tracks ticked before a search narrowed the view
	''' are still copied. UBound of the empty array is -1, so the first ReDim makes one slot at
	''' index 0, and each later one adds a slot. The same AudiobooksCopyTask object is returned on
	''' every call, with its queue replaced.
	''' </summary>
	Public Function createTask() As CopyTask Implements DataCopier.createTask
        Dim queued As CopyableFile() = New CopyableFile(-1) {}
        For Each a As Track In _allAudiobookTracks
            If CType(a.CustomProperty("shouldCopy"), Boolean) Then
                ReDim Preserve queued(UBound(queued) + 1)
                queued(UBound(queued)) = New CopyableTrack(a)
            End If
        Next
		If _copyTask Is Nothing Then
            _copyTask = New AudiobooksCopyTask(queued)
        Else
            _copyTask.QueuedFiles = queued
        End If
		Return _copyTask
	End Function

	Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
		Return False
	End Function

	Public Property DataProviderDelegate() As DataProviderDelegate
		Get
			Return Me._myDelegate
		End Get
		Set(ByVal value As DataProviderDelegate)
			_myDelegate = value
		End Set
	End Property

	''' <summary>
	''' Replaces the table's selection list with a new empty one. It then calls the selection
	''' handler directly so menu states and listeners update.
	''' </summary>
	Public Sub Deselect() Implements DataProvider.Deselect
		KnTableViewAudiobooks.SelectedRows = New ArrayList
		Audiobooks_SelectionChanged(KnTableViewAudiobooks.SelectedRows)
	End Sub

	''' <summary>
	''' Writes a header row and one quoted line per track, taken either from the shown tracks in
	''' their current order or from the full list.
	''' </summary>
	Public Sub ExportTrackList(ByVal _filename As String, ByVal _visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList
		Try
			Using fs As New StreamWriter(_filename)

			fs.WriteLine("Name, Artist, Length, Size, Type")

			Dim _tracks As PUCore.Track()
			If _visibleTracksOnly Then
				_tracks = Me._filteredAudiobookTracks
			Else
				_tracks = Me._allAudiobookTracks
			End If

			For Each _track As PUCore.Track In _tracks
                ' Title and artist have each double quote doubled before being wrapped in quotes,
                ' so a title He said "Hi" is written as "He said ""Hi""". Length and size go
                ' through the iPodUtils formatters.
                fs.WriteLine("""" & Replace(_track.Title, """", """""") & """, " & """" & Replace(_track.Artist, """", """""") & """, """ & iPodUtils.TimeString(_track.Length, iPodUtils.TimeStringType.kSimple) & """, """ & iPodUtils.StorageString(_track.Size) & """, """ & _track.Type & """")
            Next

			fs.Close()
			fs.Dispose()
			End Using

		Catch ex As Exception
			' Any failure, including an unwritable path, is reported in a one-button task dialog
			' that shows the exception message, and it is not raised to the caller.
			Dim _messageWindow As New TaskDialog()
			_messageWindow.ShowDialog("Could not export track list", _
			"An error occured exporting track list" & vbNewLine & vbNewLine & "More Information: " & ex.Message, TaskDialog.Buttons.OneButton, _
			TaskDialog.MessageType.Exclamation, True, "OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
			_messageWindow.Dispose()
		End Try
	End Sub

	''' <summary>
	''' Opens one info window per selected row, each owned by the parent form. It passes False where
	''' the iTunes status cell click passes True.
	''' </summary>
	Public Sub GetInfo() Implements DataProvider.GetInfo
		For Each _selectedRow As Integer In KnTableViewAudiobooks.SelectedRows
			Dim infowin As New InfoWindow
			infowin.Owner = Me.ParentForm
			infowin.Show(_filteredAudiobookTracks(_selectedRow), False)
		Next
	End Sub

	''' <summary>
	''' Loads the embedded image resource from the assembly and namespace of the type passed in, not
	''' of this class.
	''' </summary>
	Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements DataProvider.Icon
		Return New Bitmap(theType, "SourceAudioBook.png")
	End Function

	''' <summary>
	''' The old selection is cloned before clearing so membership can still be tested. Example: 4
	''' rows shown with rows 1 and 3 selected become rows 0 and 2 selected.
	''' </summary>
	Public Sub InvertSelection() Implements DataProvider.InvertSelection
		Dim selectedI As New ArrayList()
		selectedI = KnTableViewAudiobooks.SelectedRows.Clone
		KnTableViewAudiobooks.SelectedRows.Clear()
		For i = 0 To _filteredAudiobookTracks.Length - 1
			If Not selectedI.Contains(i) Then
				KnTableViewAudiobooks.SelectedRows.Add(i)
			End If
		Next
		Audiobooks_SelectionChanged(KnTableViewAudiobooks.SelectedRows)
	End Sub

	Public Function ProviderName() As String Implements DataProvider.ProviderName
		Return "Audiobooks"
	End Function

	Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
		Return False
	End Function

	''' <summary>
	''' Counts ticked tracks among the shown ones only, then sends a status line to the delegate and
	''' redraws. Example: 1 shown track that is not ticked gives "In 1 audiobook shown, 0 will be
	''' copied". The plural s is added for any count other than 1.
	''' </summary>
	Public Sub QueueChanged()
		Dim _numOfCopyableTracks As Integer = 0
		For Each _track As PUCore.Track In _filteredAudiobookTracks
			If CType(_track.CustomProperty("shouldCopy"),Boolean) = True Then
				_numOfCopyableTracks += 1
			End If
		Next
		If Not _myDelegate Is Nothing Then _myDelegate.bottomStatusChanged(Me, "In " & _filteredAudiobookTracks.Length & " audiobook" & CStr(IIf(_filteredAudiobookTracks.Length = 1, "", "s")) & " shown, " & _numOfCopyableTracks & " will be copied")
		Me.KnTableViewAudiobooks.ReloadData()
	End Sub

	''' <summary>
	''' Ticks every track, shown or hidden. QueueChanged then updates the status line and reloads
	''' the table again.
	''' </summary>
	Public Sub QueueAll() Implements DataProvider.QueueAll
		For Each _track In Me._allAudiobookTracks
            _track.CustomProperty("shouldCopy") = True
		Next
		KnTableViewAudiobooks.ReloadData()
		QueueChanged()
	End Sub

	''' <summary>
	''' Sets the same state on the track of each selected row. Tracks are shared objects, so the
	''' change also holds in the full list.
	''' </summary>
	Public Sub QueueSelection(ByVal state As Boolean) Implements DataProvider.QueueSelection
		For Each _selectedIndex As Integer In KnTableViewAudiobooks.SelectedRows
            _filteredAudiobookTracks(_selectedIndex).CustomProperty("shouldCopy") = state
		Next
		QueueChanged()
	End Sub

	''' <summary>
	''' A Nothing or empty string restores the full list; anything else filters through
	''' TrackSearcher and sets a label such as "3 of 10". On reset the filtered field points at the
	''' full list array itself, so later header sorts reorder the full list as well.
	''' </summary>
	Public Sub SearchStringChanged(_searchString As String) Implements DataProvider.SearchStringChanged
		If Not _searchString Is Nothing AndAlso Not _searchString.Equals(String.Empty) AndAlso Not _searchString = "" Then
			_filteredAudiobookTracks = TrackSearcher.SearchTracks(Me._allAudiobookTracks, _searchString)
			_searchLabel = _filteredAudiobookTracks.Length & " of " & _allAudiobookTracks.Length
		Else
			_filteredAudiobookTracks = Me._allAudiobookTracks
			_searchLabel = "Search"
		End If
		KnTableViewAudiobooks.ReloadData()
		If Not _myDelegate Is Nothing Then
			If _searchString Is Nothing OrElse _searchString = "" OrElse _searchString = String.Empty Then
				_myDelegate.searchLabelChanged(Me, _searchLabel)
			Else
				_myDelegate.searchLabelChanged(Me, Me._filteredAudiobookTracks.Length & " of " & Me._allAudiobookTracks.Length)
			End If
		End If
		' The selection is cleared because its row numbers referred to the previous filtered
		' array.
		KnTableViewAudiobooks.SelectedRows = New ArrayList
		QueueChanged()
	End Sub

	''' <summary>
	''' With no rows shown, the old selection is left as it is, but menu states and listeners are
	''' still refreshed.
	''' </summary>
	Public Sub SelectAll() Implements DataProvider.SelectAll
		If _filteredAudiobookTracks.Length > 0 Then
			KnTableViewAudiobooks.SelectedRows.Clear()
			For i = 0 To _filteredAudiobookTracks.Length - 1
				KnTableViewAudiobooks.SelectedRows.Add(i)
			Next
		End If
		Audiobooks_SelectionChanged(KnTableViewAudiobooks.SelectedRows)
	End Sub

	Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
		Return Nothing
	End Function

	Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse
	End Sub

	''' <summary>
	''' Clears ticks on all tracks, including those hidden by a search, then refreshes in the same
	''' way as QueueAll.
	''' </summary>
	Public Sub UnqueueAll() Implements DataProvider.UnqueueAll
		For Each _track In Me._allAudiobookTracks
			_track.CustomProperty("shouldCopy") = False
		Next
		Me.KnTableViewAudiobooks.ReloadData()
		QueueChanged()
	End Sub

	''' <summary>
	''' Sends all host-facing state again: status line, search label and selection-dependent menu
	''' states, then repaints. The delegate is called without a Nothing check here, so one must be
	''' set before this runs.
	''' </summary>
	Public Sub UpdateInterface() Implements DataProvider.UpdateInterface
        Me.KnTableViewAudiobooks.ReloadData()
        QueueChanged()
        _myDelegate.searchLabelChanged(Me, _searchLabel)
		Audiobooks_SelectionChanged(KnTableViewAudiobooks.SelectedRows)
        Me.Invalidate()
    End Sub

	''' <summary>
	''' Stores the shared centre and subscribes TrackShouldBeShown to it. It must run before any
	''' play, selection or key action, since those post through the stored centre.
	''' </summary>
	Public Sub NotificationCentre(ByRef _documentNotificationCentre As KNControls.KNNotificationCentre) Implements DataProvider.NotificationCentre
		Me._notificationCentre = _documentNotificationCentre
		_notificationCentre.AddObserverForNotificationName(AddressOf Me.TrackShouldBeShown, "MediaPlayer_TrackShouldBeShown")
	End Sub

	Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
		SelectAll()
	End Sub

	Private Sub DeselectStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeselectStripMenuItem.Click
		Deselect()
	End Sub

	Private Sub InvertSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InvertSelectionToolStripMenuItem.Click
		InvertSelection()
	End Sub

	Private Sub QueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueAllToolStripMenuItem.Click
		QueueAll()
	End Sub

	Private Sub UnqueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnqueueAllToolStripMenuItem.Click
		UnqueueAll()
	End Sub

	Private Sub GetInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetInfoToolStripMenuItem.Click
		GetInfo()
	End Sub

	Private Sub ExportTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportTToolStripMenuItem.Click
		If Not _myDelegate Is Nothing Then _myDelegate.exportTracks(Me)
	End Sub

#Region "Playable Media Provider Functions"
    ''' <summary>
    ''' Playback order follows the filtered array, so it matches the rows shown in their current
    ''' sort. An empty list gives Nothing.
    ''' </summary>
    Public Function FirstItem() As PlayableMedia Implements PlayableMediaProvider.FirstItem
        If Me._filteredAudiobookTracks.Length > 0 Then
            Return New PlayableMediaTrack(Me._filteredAudiobookTracks(0))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The current item must be a PlayableMediaTrack, or the cast throws. Its track is looked up in
    ''' the shown list, and the next one is returned unless the track is missing or last. Example:
    ''' with 3 shown tracks, a current track at index 1 gives index 2; one at index 2, or one not
    ''' shown, gives Nothing.
    ''' </summary>
    Public Function ItemAfter(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemAfter
        If Not Array.IndexOf(Me._filteredAudiobookTracks, CType(_currentItem, PlayableMediaTrack).Track) = -1 AndAlso UBound(Me._filteredAudiobookTracks) > Array.IndexOf(Me._filteredAudiobookTracks, CType(_currentItem, PlayableMediaTrack).Track) Then
            Return New PlayableMediaTrack(Me._filteredAudiobookTracks(Array.IndexOf(Me._filteredAudiobookTracks, CType(_currentItem, PlayableMediaTrack).Track) + 1))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Index 0 and a track not in the shown list (-1) both fail the greater-than-zero test and give
    ''' Nothing. Otherwise the track of the previous row is returned.
    ''' </summary>
    Public Function ItemBefore(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemBefore
        If Array.IndexOf(Me._filteredAudiobookTracks, CType(_currentItem, PlayableMediaTrack).Track) > 0 Then
            Return New PlayableMediaTrack(Me._filteredAudiobookTracks(Array.IndexOf(Me._filteredAudiobookTracks, CType(_currentItem, PlayableMediaTrack).Track) - 1))
        Else
            Return Nothing
        End If
    End Function

    Public Function LastItem() As PlayableMedia Implements PlayableMediaProvider.LastItem
        If Me._filteredAudiobookTracks.Length > 0 Then
            Return New PlayableMediaTrack(Me._filteredAudiobookTracks(UBound(Me._filteredAudiobookTracks)))
        Else
            Return Nothing
        End If
    End Function

    Public Function RandomItemNotInList(ByVal _playedPlayableMedia() As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.RandomItemNotInList
        ' Copies the shown tracks, then removes each one already played. Every entry in the played
        ' array must be a PlayableMediaTrack or Nothing, because the loop variable casts each one.
        ' Once all shown tracks have been played, Nothing is returned.
        Dim _tmpTracks As New ArrayList(Me._filteredAudiobookTracks)
        Dim _choice As Integer
        For Each _item As PlayableMediaTrack In _playedPlayableMedia
            If Not _item Is Nothing AndAlso _tmpTracks.Contains(_item.Track) Then
                _tmpTracks.Remove(_item.Track)
            End If
        Next
        If _tmpTracks.Count > 0 Then
            ' Randomize reseeds the generator from the system timer before each pick.
            Randomize()
            ' Rnd is in [0, 1) and Int truncates. With 3 tracks, Rnd()*3 gives index 0, 1 or 2
            ' with equal chance. With 1 track the index is always 0.
            _choice = CInt(Int(Rnd() * _tmpTracks.Count))
            Return New PlayableMediaTrack(CType(_tmpTracks(_choice), PUCore.Track))
        Else
            Return Nothing
        End If
    End Function
#End Region

    ''' <summary>
    ''' Reacts only to notifications that name this control as provider. A track already shown is
    ''' selected and scrolled into view. A track hidden by a search first clears the search, which
    ''' restores the full list, and is then found and selected there. A track in neither list is
    ''' ignored.
    ''' </summary>
    Public Sub TrackShouldBeShown(ByRef _notification As KNControls.KNNotification) Implements PlayableMediaProvider.TrackShouldBeShown
        Dim _userInfo As Dictionary(Of String, Object) = _notification.Properties
        If _userInfo.ContainsKey("provider") Then
            Dim _provider As DataProvider = CType(_userInfo("provider"), DataProvider)
            If _provider Is Me Then
                If _userInfo.ContainsKey("media") AndAlso (Not _userInfo("media") Is Nothing) Then
                    Dim _track As Track = CType(_userInfo("media"), PlayableMediaTrack).Track

                    If Not Array.IndexOf(_filteredAudiobookTracks, _track) = -1 Then
                        Me.KnTableViewAudiobooks.SetSelectedRow(Array.IndexOf(_filteredAudiobookTracks, _track))
                        Me.KnTableViewAudiobooks.ScrollToRow(Array.IndexOf(_filteredAudiobookTracks, _track))
                    ElseIf Not Array.IndexOf(_allAudiobookTracks, _track) = -1 Then
                        Me.SearchStringChanged("")
                        Me.KnTableViewAudiobooks.SetSelectedRow(Array.IndexOf(_filteredAudiobookTracks, _track))
                        Me.KnTableViewAudiobooks.ScrollToRow(Array.IndexOf(_filteredAudiobookTracks, _track))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unsubscribes from the shared centre so it stops calling into a disposed control. This is
    ''' skipped if NotificationCentre was never called.
    ''' </summary>
    Private Sub KNAudiobookProviderView_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If Not Me._notificationCentre Is Nothing Then Me._notificationCentre.RemoveObserver(Me)
    End Sub

End Class
