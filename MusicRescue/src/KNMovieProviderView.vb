' Shows a list of movie tracks in a table and lets the user filter it by search, mark tracks for
' copying, and start playback. The constructor receives the full track array. A search rebuilds
' the shown subset. The table's data source methods and every row index read from that shown
' subset. Queue state lives on each track as the "shouldCopy" custom property, and createTask
' collects the marked tracks into a reused MoviesCopyTask. NotificationCentre has to be called
' before any selection change, Enter key or double-click, because those post through the stored
' centre without checking it. The observer registered there is removed when the control is
' disposed.
Imports PUCore
Imports KNControls
Imports System.ComponentModel
Imports System.Collections.Generic


Public Class KNMovieProviderView
	Implements DataProvider, DataCopier, KNControls.KNTableViewDataSource, KNControls.KNTableViewDelegate, PlayableMediaProvider
	
	#Region "Public variables"
	#End Region
	
	#Region "Private variables"
	''' <summary>
	''' Receives status text, search label and menu-state callbacks; it may be Nothing, and most
	''' callers check for that before use.
	''' </summary>
	Private myDelegate As DataProviderDelegate
	Private _providerName As String = "Video"			' the provider's name. Used when reporting errors
	Private _searchLabel As String = "Search"			' the search label for the provider. May change depending on currently queued items
	''' <summary>
	''' The full set of tracks; queue-all, unqueue-all and createTask work on this array, so tracks
	''' hidden by a search are included.
	''' </summary>
	Private _allMovieTracks As Track() = {}							' contains the movie tracks held in the source
	''' <summary>
	''' The tracks shown in the table, in display order; every row index from the table view is an
	''' index into this array.
	''' </summary>
	Private _filteredMovieTracks As Track() = {}					' contains the movie tracks to be shown
	Private _GetInfoEnabled As Boolean = False
	Private _SelectAllEnabled As Boolean = False
	Private _DeselectEnabled As Boolean = False
	Private _ExportTrackListEnabled As Boolean = False
	Private _InvertSelectionEnabled As Boolean = False
	Private _notificationCentre As KNControls.KNNotificationCentre
	''' <summary>
	''' Kept across calls so createTask hands back the same task object each time, only with a new
	''' queue.
	''' </summary>
	Private _movieCopyTask As MoviesCopyTask		' keep a reference to the movie copy task 
	#End Region
	
	#Region "InterfaceBuilder Links"
	#End Region
	
	#Region "Constructors"
	Public Sub New(_movieTracks() As Track)
		MyBase.New
		
		'This call is required by the Windows Form Designer.
		InitializeComponent
		
		'Add any initialization after the InitializeComponent() call.
		_allMovieTracks = _movieTracks
		' The clone gives the shown list its own array, so sorting it does not reorder
		' _allMovieTracks; after an empty search both fields refer to the same array again.
		_filteredMovieTracks = DirectCast(_allMovieTracks.Clone(), Track())
			
		' Sets this control as the table's data source and delegate, so the table reads its rows
		' from _filteredMovieTracks.
		PrepareMoviesTableView()

		' add listeners to the table
		AddHandler KnTableViewMovies.KeyDown, AddressOf Me.TableViewKeyDown
	End Sub
	
	' enter key provides the same behaviour as double-clicking the item.
	Private Sub TableViewKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
		' Only the first selected row is played, because of the Exit For; setting Handled stops
		' the table from processing the Enter key further.
		If e.KeyCode = Keys.Enter Then
			' Any exception, such as an unset notification centre, is swallowed and the key press
			' does nothing.
			Try
				For Each row As Integer In KnTableViewMovies.SelectedRows
					Dim currentDoc As Track = Me._filteredMovieTracks(row)
					Dim args As Dictionary(Of String, Object) = New Dictionary(Of String, Object)()
					args.Add("provider", Me)
					args.Add("media", New PlayableMediaTrack(currentDoc))
					Me._notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, args)
					e.Handled = true
					Exit For
				Next
			Catch
			End Try
		End If
	End Sub
	#End Region
	
	#Region "DataCopier implementations"
	
	''' <summary>
	''' Walks the full track list, not the shown one, so queued tracks hidden by a search are still
	''' copied; for example, 5 tracks with 2 marked give a queue of 2.
	''' </summary>
	Public Function createTask() As CopyTask Implements DataCopier.createTask
		' first create a list of all PUCore Tracks to to be copied
		Dim qtorTracks As CopyableFile() = {}
		For Each _track As Track In _allMovieTracks
			If CBool(_track.CustomProperty("shouldCopy")) Then
				' check if queued
				ReDim Preserve qtorTracks(UBound(qtorTracks)+1)
				qtorTracks(UBound(qtorTracks)) = New CopyableTrack(_track)
			End If
		Next
		' create a new movie copy task
		If _movieCopyTask Is Nothing Then
			_movieCopyTask = New MoviesCopyTask(qtorTracks)
		Else
			_movieCopyTask.QueuedFiles = qtorTracks
		End If
		Return _movieCopyTask
	End Function
	
	#End Region
	
	#Region "DataProvider implementations"
	
	Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
		Return false
	End Function
	
	''' <summary>
	''' Setting the delegate does not push the current state to it; UpdateInterface does that.
	''' </summary>
	Public Property DataProviderDelegate As DataProviderDelegate
		Get
			Return myDelegate
		End Get
		Set
			myDelegate = value
		End Set
	End Property
	
	''' <summary>
	''' Loads the image as a resource embedded in the assembly of this control's type.
	''' </summary>
	Public Function Icon(theType As System.Type) As System.Drawing.Image Implements DataProvider.Icon
		' return the provider's icon
		Return New Bitmap(Me.GetType(), "SourceMovie.png")
	End Function
	
	Public Function ProviderName() As String Implements DataProvider.ProviderName
		Return _providerName
	End Function
	
	Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
		Return false
	End Function
	
	''' <summary>
	''' Nothing or an empty string restores the full list and the default label; any other text
	''' filters the list, and the label becomes e.g. "3 of 10".
	''' </summary>
	Public Sub SearchStringChanged(_searchString As String) Implements DataProvider.SearchStringChanged
		' update the search
		If _searchString IsNot Nothing AndAlso Not(_searchString.Equals(String.Empty)) AndAlso Not(_searchString = "") Then
			_filteredMovieTracks = TrackSearcher.SearchTracks(Me._allMovieTracks, _searchString)
			_searchLabel = _filteredMovieTracks.Length & " of " & _allMovieTracks.Length
		Else
			_filteredMovieTracks = Me._allMovieTracks
			_searchLabel = "Search"		' empty search string. Return search label to default value
		End If
		' The table must reload because its row count and row contents come from the replaced
		' _filteredMovieTracks.
		Me.KnTableViewMovies.ReloadData()		' reload table contents
		If Not(myDelegate Is Nothing) Then
			' In both branches the delegate receives the same text that was just stored in
			' _searchLabel.
			If _searchString Is Nothing OrElse _searchString = "" OrElse _searchString = String.Empty Then
				myDelegate.searchLabelChanged(Me, _searchLabel)
			Else
				myDelegate.searchLabelChanged(Me, _filteredMovieTracks.Length & " of " & _allMovieTracks.Length)
			End If
		End If
		' The old row indexes pointed into the previous filtered array, so the selection is
		' cleared rather than kept.
		KnTableViewMovies.SelectedRows = new ArrayList
		Me.QueueChanged()		' some queued items may have disappeared
	End Sub
	
	Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
		Return Nothing
	End Function
	
	Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse
		
	End Sub
	
	''' <summary>
	''' Re-sends queue status, search label and menu states to the delegate; it calls myDelegate
	''' without a check, so a delegate must be set first.
	''' </summary>
	Public Sub UpdateInterface() Implements DataProvider.UpdateInterface
		QueueChanged()
		myDelegate.searchLabelChanged(Me, _searchLabel)
		MoviesList_SelectionChanged(KnTableViewMovies.SelectedRows)
		KnTableViewMovies.ReloadData()
		Me.Invalidate()
	End Sub
	
	Public Sub Deselect() Implements DataProvider.Deselect
		KnTableViewMovies.SelectedRows = New ArrayList
		MoviesList_SelectionChanged(KnTableViewMovies.SelectedRows)
	End Sub
	
	''' <summary>
	''' Opens one separate info window per selected row, owned by the parent form.
	''' </summary>
	Public Sub GetInfo() Implements DataProvider.GetInfo
		For Each row As Integer In KnTableViewMovies.SelectedRows
			Dim infoWindow As New InfoWindow()
			infoWindow.Owner = Me.ParentForm
			infoWindow.Show(_filteredMovieTracks(row), false)
		Next
	End Sub
	
	''' <summary>
	''' Copies the selection, clears it, then adds every row that was not in the copy; with 4 rows
	''' and {1,3} selected the result is {0,2}.
	''' </summary>
	Public Sub InvertSelection() Implements DataProvider.InvertSelection
		Dim selectedRows As New ArrayList

		' create a copy of the current selected rows
		selectedRows = DirectCast(KnTableViewMovies.SelectedRows.Clone(), ArrayList)
		' now clear the selection
		KnTableViewMovies.SelectedRows.Clear()
		
		For row As Integer = 0 To _filteredMovieTracks.Length - 1
			If Not(selectedRows.Contains(row)) Then
				KnTableViewMovies.SelectedRows.Add(row)
			End If
		Next
		MoviesList_SelectionChanged(KnTableViewMovies.SelectedRows)
	End Sub
	
	''' <summary>
	''' With no shown tracks the selection is left as is, but menu states are still refreshed.
	''' </summary>
	Public Sub SelectAll() Implements DataProvider.SelectAll
		If _filteredMovieTracks.Length > 0 Then
			KnTableViewMovies.SelectedRows.Clear()
			For row As Integer = 0 To _filteredMovieTracks.Length - 1
				KnTableViewMovies.SelectedRows.Add(row)
			Next
		End If
		MoviesList_SelectionChanged(KnTableViewMovies.SelectedRows)
	End Sub
	
	''' <summary>
	''' Marks every track, including those hidden by the current search, then refreshes the
	''' checkboxes and status text.
	''' </summary>
	Public Sub QueueAll() Implements DataProvider.QueueAll
		For Each _track As Track In _allMovieTracks
			_track.CustomProperty("shouldCopy") = true
		Next
		KnTableViewMovies.ReloadData
		QueueChanged()
	End Sub
	
	Public Sub UnqueueAll() Implements DataProvider.UnqueueAll
		For Each _track As Track In _allMovieTracks
			_track.CustomProperty("shouldCopy") = false
		Next
		KnTableViewMovies.ReloadData
		QueueChanged()
	End Sub
	
	''' <summary>
	''' Writes a four-column comma-separated file from either the shown or the full list, in that
	''' list's current order.
	''' </summary>
	Public Sub ExportTrackList(_filename As String, _visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList
		Try
			Dim _exportTracks() As Track
			Using streamWriter As System.IO.StreamWriter = New System.IO.StreamWriter(_filename)
			streamWriter.WriteLine("Name, Length, Size, Type")
			If _visibleTracksOnly Then
				_exportTracks = Me._filteredMovieTracks
			Else
				_exportTracks = Me._allMovieTracks
			End If
			For Each _track As Track In _exportTracks
				' Only the title has embedded quotes doubled, so He said "Hi" is written as "He
				' said ""Hi""". The other three fields are wrapped in quotes as they come.
				streamWriter.WriteLine("""" & Replace(_track.Title, """", """""") & """, """ & iPodUtils.TimeString(_track.Length, iPodUtils.TimeStringType.kSimple) & """, """ & iPodUtils.StorageString(_track.Size) & """, """ & _track.Type & """")
			Next

			streamWriter.Close()
			streamWriter.Dispose()
			End Using
		Catch exception As Exception
			' exception occured
			Dim errorDialog As New TaskDialog
			' A failure while opening or writing the file is reported in a dialog and not passed
			' on, so the caller cannot tell whether the export succeeded.
			errorDialog.ShowDialog("Could not export track list", "An error occured exporting track list" & ControlChars.NewLine & ControlChars.NewLine & "More Information: " & exception.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, True, "OK", "&OK", "&OK", "&OK", False, "&Remember choice", false, "Music Rescue")
			errorDialog.Dispose()
		End Try
	End Sub
	
	#End Region
	
	#Region "Private Methods"
	
	''' <summary>
	''' Counts queued tracks among the shown ones only. For example, 1 shown and queued gives "In 1
	''' movie shown, 1 will be copied", and 3 shown give "movies".
	''' </summary>
	Private Sub QueueChanged()
		' number of items queued has changed. Update the UI and post a notification
		' update the view
		Dim numberQueued As Integer = 0
		For Each _track As Track In _filteredMovieTracks
			If CBool(_track.CustomProperty("shouldCopy")) Then
				numberQueued += 1
			End If
		Next
		If myDelegate IsNot Nothing Then
			myDelegate.bottomStatusChanged(Me, "In " & _filteredMovieTracks.Length & " movie" & IIf(_filteredMovieTracks.Length = 1, "", "s") & " shown, " & numberQueued & " will be copied")
		End If
		KnTableViewMovies.ReloadData
	End Sub
	
	''' <summary>
	''' Applies the state to every selected row, not only the row that was clicked; indexes refer to
	''' the shown list.
	''' </summary>
	Public Sub QueueSelection(ByVal state As Boolean) Implements DataProvider.QueueSelection
		For Each row As Integer In KnTableViewMovies.SelectedRows
			_filteredMovieTracks(row).CustomProperty("shouldCopy") = state
		Next
		QueueChanged()
	End Sub
	
	''' <summary>
	''' Stores the centre and subscribes to requests to reveal a track; selection and play
	''' notifications are posted through this stored reference.
	''' </summary>
	Public Sub NotificationCentre(ByRef _documentNotificationCentre As KNControls.KNNotificationCentre) Implements DataProvider.NotificationCentre
		_notificationCentre = _documentNotificationCentre
		_notificationCentre.AddObserverForNotificationName(New KNControls.KNNotificationDelegate(AddressOf Me.TrackShouldBeShown), "MediaPlayer_TrackShouldBeShown")
	End Sub
	
	Private Sub SelectAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
		SelectAll()
	End Sub
	
	Private Sub DeselectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeselectToolStripMenuItem.Click
		Deselect()
	End Sub
	
	Private Sub InvertSelectionToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InvertSelectionToolStripMenuItem.Click
		InvertSelection()
	End Sub
	
	Private Sub QueueAllMoviesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles QueueAllMoviesToolStripMenuItem.Click
		QueueAll()
	End Sub
	
	Private Sub UnqueueAllMoviesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UnqueueAllMoviesToolStripMenuItem.Click
		UnqueueAll()
	End Sub
	
	Private Sub GetInfoToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles GetInfoToolStripMenuItem.Click
		GetInfo()
	End Sub
	
	''' <summary>
	''' Export goes through the delegate rather than calling ExportTrackList directly; with no
	''' delegate the menu item does nothing.
	''' </summary>
	Private Sub ExportMovieListToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportMovieListToolStripMenuItem.Click
		If myDelegate IsNot Nothing Then
			myDelegate.exportTracks(Me)
		End If
	End Sub
	
	#End Region
	
	#Region "Table view management code"
	
	''' <summary>
	''' The column identifiers set here must match the Case strings in ObjectForRow,
	''' ColumnHeaderClicked and CellAction.
	''' </summary>
	Private Sub PrepareMoviesTableView()
		' prepare the columns and table view properties
		KnTableViewMovies.DataSource = Me
		KnTableViewMovies.TableDelegate = Me
		
		' The "isPlaying" column has no case in ObjectForRow, so the table receives Nothing for
		' its cells.
		KnTableViewMovies.AddColumn(New KNControls.KNTableColumn("isPlaying", New KNControls.KNImageCell(), New KNLeopardStyleHeaderCell("", false, false, System.Drawing.StringAlignment.Near), Nothing) With {.Width=14, .MinimumSize = .Width, .MaximumSize = .Width, .UserResizable = false})
		Dim _shouldCopyHeader As New KNLeopardStyleHeaderCell("", true, false, System.Drawing.StringAlignment.Near)
		_shouldCopyHeader.TextFont = Main._tableViewHeaderFont
		KnTableViewMovies.AddColumn(New KNControls.KNTableColumn("shouldCopy", New KNControls.KNCheckBoxCell(), _shouldCopyHeader, Nothing) With {.Width=28, .MinimumSize = .Width, .MaximumSize = .Width, .UserResizable = false})
		Dim _albumArtHeader As New KNLeopardStyleHeaderCell("", true, false, System.Drawing.StringAlignment.Center)
		_albumArtHeader.TextFont = Main._tableViewHeaderFont
		KnTableViewMovies.AddColumn(New KNControls.KNTableColumn("pic", new KNArtworkCell, _albumArtHeader, Nothing) With {.Width=96, .MinimumSize = .Width, .MaximumSize = .Width, .UserResizable = false})
		Dim _titleHeader As New KNLeopardStyleHeaderCell("Title", true, true, System.Drawing.StringAlignment.Near)
		_titleHeader.TextFont = Main._tableViewHeaderFont
		KnTableViewMovies.AddColumn(New KNControls.KNTableColumn("title", new KNControls.KNTextCell(), _titleHeader, Nothing) With {.Width=150, .MinimumSize=100})
		Dim _timeHeader As New KNLeopardStyleHeaderCell("Time", true, true, System.Drawing.StringAlignment.Near)
		_timeHeader.TextFont = Main._tableViewHeaderFont
		KnTableViewMovies.AddColumn(New KNControls.KNTableColumn("time", new KNControls.KNTextCell(), _timeHeader, Nothing) With {.Width=60, .MaximumSize = .Width, .MinimumSize = .Width, .UserResizable = false})
		Dim _artistHeader As New KNLeopardStyleHeaderCell("Artist", true, true, System.Drawing.StringAlignment.Near)
		_artistHeader.TextFont = Main._tableViewHeaderFont
		KnTableViewMovies.AddColumn(New KNControls.KNTableColumn("artist", new KNControls.KNTextCell(), _artistHeader, Nothing) With {.Width=75, .MinimumSize = .Width, .UserResizable = false})
		Dim _albumHeader As New KNLeopardStyleHeaderCell("Album", true, false, System.Drawing.StringAlignment.Near)
		_albumHeader.TextFont = Main._tableViewHeaderFont
		KnTableViewMovies.AddColumn(New KNControls.KNTableColumn("album", new KNControls.KNTextCell(), _albumHeader, Nothing) With {.Width=75, .MinimumSize=75})
		Dim _iTunesStatusColumn As New KNControls.KNTableColumn("iTunesStatus", new KNImageActionCell(), New KNControls.KNLeopardStyleiTunesHeaderCell(true, true), Nothing)
		_iTunesStatusColumn.Width = 45
		_iTunesStatusColumn.MaximumSize = _iTunesStatusColumn.Width
		_iTunesStatusColumn.MaximumSize = _iTunesStatusColumn.Width
		_iTunesStatusColumn.UserResizable = false
		KnTableViewMovies.AddColumn(_iTunesStatusColumn)
		
		KnTableViewMovies.CornerCell = New KNControls.KNLeopardCornerCell(false)
		' The initial sort column is title, ascending.
		KnTableViewMovies.SetSortColumn(KnTableViewMovies.ColumnWithIdentifier("title"), SortOrder.Ascending)
	End Sub
	
	''' <summary>
	''' The row count comes from the shown list, so it changes with every search.
	''' </summary>
	Public Function NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView
		Return _filteredMovieTracks.Length
	End Function
	
	''' <summary>
	''' Looks up the track by row in the shown list and returns the value for the column; calls from
	''' any other table view get Nothing.
	''' </summary>
	Public Function ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow
		If object.ReferenceEquals(tableView, KnTableViewMovies) Then
			Dim _track As Track = _filteredMovieTracks(rowIndex)
			Select Case tableColumn.identifier
				Case "pic"
					Return _filteredMovieTracks(rowIndex).AlbumArtwork
				Case "title"
					Return _track.Title
				Case "time"
					Return iPodUtils.TimeString(_track.Length, iPodUtils.TimeStringType.kSimple)
				Case "artist"
					Return _track.Artist
				Case "album"
					Return _track.Album
				Case "shouldCopy"
					Return CBool(_track.CustomProperty("shouldCopy"))
				Case "iTunesStatus"
					' The "isIniTunes" property is read as a comparison result: found and similar
					' get their own icons, and any other value gets the not-found icon.
					Select Case CType(_track.CustomProperty("isIniTunes"), iTunesController.TrackComparisonResult)
						Case iTunesController.TrackComparisonResult.kTrackFound
							Return New Bitmap(Me.GetType(), "iTunesStatusFound.png")
						Case iTunesController.TrackComparisonResult.kTrackSimilarFound
							Return New Bitmap(Me.GetType(), "iTunesStatusSimilar.png")
						Case Else
							Return New Bitmap(Me.GetType(), "iTunesStatusNotFound.png")
					End Select
			End Select
		End If
		Return Nothing
	End Function
	
	''' <summary>
	''' Saves the selected Track objects rather than indexes, sorts the shown array in place, and
	''' then finds each track's new index. A track selected at row 0 that sorts to row 4 stays
	''' selected at row 4.
	''' </summary>
	Public Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked
		If object.ReferenceEquals(tableView, KnTableViewMovies) Then
			' sorts the table according to the column pressed
			' first save the indexes highlighted
			Dim _selectedIndexes As New ArrayList
			For Each index As Integer In KnTableViewMovies.SelectedRows
				_selectedIndexes.Add(_filteredMovieTracks(index))
			Next
			Dim _sorter As TrackComparer = Nothing
			Select Case column.identifier
				Case "title"
					_sorter = New TrackComparer(TrackComparer.SortKey.Title, suggestedNewSortOrder)
				Case "time"
					_sorter = New TrackComparer(TrackComparer.SortKey.Length, suggestedNewSortOrder)
				Case "rating"
					_sorter = New TrackComparer(TrackComparer.SortKey.Rating, suggestedNewSortOrder)
				Case "iTunesStatus"
					_sorter = New TrackComparer(TrackComparer.SortKey.iTunesStatus, suggestedNewSortOrder)
				' A column without a sort key leaves the order and the selection untouched and
				' reports no sort order.
				Case Else
					Return SortOrder.None
			End Select
			KnTableViewMovies.SelectedRows.Clear()
			Array.Sort(_filteredMovieTracks, _sorter)
			For Each _track As Track In _selectedIndexes
				KnTableViewMovies.SelectedRows.Add(Array.IndexOf(_filteredMovieTracks, _track))
			Next
			' the new order is the opposite of what it currnently is - if this is the same column
			Return suggestedNewSortOrder
		Else
		End If
	End Function
	
	''' <summary>
	''' Get Info needs exactly one selected row. Select All needs fewer than all rows selected, and
	''' Invert needs some but not all. With 5 rows and 5 selected, Deselect is enabled while Select
	''' All and Invert are disabled.
	''' </summary>
	Private Sub MoviesList_SelectionChanged(rows As ArrayList) Handles KnTableViewMovies.SelectionChanged
		_GetInfoEnabled = (rows.Count = 1)
		GetInfoToolStripMenuItem.Enabled = _GetInfoEnabled
		If myDelegate IsNot Nothing Then
			myDelegate.getInfoState(Me, _GetInfoEnabled)
		End If
		_SelectAllEnabled = (rows.Count <= _filteredMovieTracks.Length - 1)
		SelectAllToolStripMenuItem.Enabled = _SelectAllEnabled
		If myDelegate IsNot Nothing Then
			myDelegate.selectAllState(Me, _SelectAllEnabled)
		End If
		_DeselectEnabled = (rows.Count > 0)
		DeselectToolStripMenuItem.Enabled = _DeselectEnabled
		If myDelegate IsNot Nothing Then
			myDelegate.deselectState(Me, _DeselectEnabled)
		End If
		_InvertSelectionEnabled = (KnTableViewMovies.SelectedRows.Count > 0) And (KnTableViewMovies.SelectedRows.Count < _filteredMovieTracks.Length)
		InvertSelectionToolStripMenuItem.Enabled = _InvertSelectionEnabled
		If myDelegate IsNot Nothing Then
			myDelegate.invertSelectionState(Me, _InvertSelectionEnabled)
		End If
		KnTableViewMovies.ReloadData()
		
		' send a notification of the changed selected items
		' 1. create a new playableMedia
		Dim _selectedFiles() As Track = {}
		Dim _selectedCopyables() As CopyableTrack = {}
		' Builds copyable wrappers for the selected tracks, in selection order, to send with the
		' notification.
		For Each _row As Integer In rows
			ReDim Preserve _selectedFiles(UBound(_selectedFiles)+1)
			_selectedFiles(UBound(_selectedFiles)) = _filteredMovieTracks(_row)

			ReDim Preserve _selectedCopyables(UBound(_selectedCopyables)+1)
			_selectedCopyables(UBound(_selectedCopyables)) = New CopyableTrack(_filteredMovieTracks(_row))
		Next
		Dim args As Dictionary(Of String, Object) = New Dictionary(Of String, Object)()
		args.Add("provider", Me)
		args.Add("items", _selectedCopyables)
		' Posts without a null check on the centre, so NotificationCentre must have been called
		' before any selection change.
		_notificationCentre.PostNotificationWithName("DataProvider_SelectionChanged", Me, args)
	End Sub
	
	Private Sub MoviesList_ItemDoubleClicked(row As Integer, ByRef coloumn As KNControls.KNTableColumn) Handles KnTableViewMovies.RowDoubleClicked
		' fire a notification to play this media
		Dim args As Dictionary(Of String, Object) = New Dictionary(Of String, Object)()
		args.Add("provider", Me)
		' The row index is read from the shown list, so a double-click always plays the track
		' visible in that row.
		args.Add("media", New PlayableMediaTrack(_filteredMovieTracks(row)))
		_notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, args)
	End Sub
	
	''' <summary>
	''' A checkbox click queues or unqueues the whole selection with the cell's new state. A click
	''' on the iTunes status icon opens an info window for the clicked row only.
	''' </summary>
	Private Sub CellAction(row As Integer, ByRef column As KNControls.KNTableColumn, cell As KNControls.KNActionCell) Handles KnTableViewMovies.CellPerformedAction
		' a cell was clicked...
		If column.Identifier = "shouldCopy" Then
			Dim _state As Boolean
			If cell.State = KNControls.KNCell.KNCellState.KNCellStateOn Then
				_state = True
			Else
				_state = False
			End If
			' this item should be queued
			Dim _video As Track = _filteredMovieTracks(row)
			If _video IsNot Nothing Then
				' this item is a local video
				QueueSelection(_state)
			End If
		ElseIf column.Identifier = "iTunesStatus" Then
			Dim infoWindow As New InfoWindow()
			infoWindow.Owner = Me.ParentForm
			infoWindow.Show(_filteredMovieTracks(row), true)
		End If
	End Sub
	
	Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
		Return true
	End Function
	
	''' <summary>
	''' Playback order follows the shown list, so searches and sorts change what plays first and
	''' last.
	''' </summary>
	Function FirstItem() As PlayableMedia Implements PlayableMediaProvider.FirstItem
		' return the first playable media object
		If _filteredMovieTracks.Length > 0 Then
			Return New PlayableMediaTrack(_filteredMovieTracks(0))
		End If
		Return Nothing
	End Function
	
	''' <summary>
	''' Finds the current track in the shown list and returns the next one; the last track, or a
	''' track no longer shown, gives Nothing.
	''' </summary>
	Function ItemAfter(_currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemAfter
		' find _currentPlayableMedia
		If Array.IndexOf(_filteredMovieTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) <> -1 AndAlso UBound(_filteredMovieTracks) > Array.IndexOf(_filteredMovieTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) Then
			' returns the playableMedia after the items provided - provides the default implementation for the set of files
			Return New PlayableMediaTrack(_filteredMovieTracks(Array.IndexOf(_filteredMovieTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) + 1))
		End If
		Return Nothing
	End Function
	
	''' <summary>
	''' Index 0 and a track that is not found (index -1) both fail the test, so no previous item is
	''' returned.
	''' </summary>
	Function ItemBefore(_currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemBefore
		If Array.IndexOf(_filteredMovieTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) > 0 Then
			' returns the playableMedia before the items provided - provides the default implementation for the set of files
			Return New PlayableMediaTrack(_filteredMovieTracks(Array.IndexOf(_filteredMovieTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) - 1))
		End If
		Return Nothing
	End Function
	
	Function LastItem() As PlayableMedia Implements PlayableMediaProvider.LastItem
		' return the last playable media object
		If _filteredMovieTracks.Length > 0 Then
			Return New PlayableMediaTrack(_filteredMovieTracks(UBound(_filteredMovieTracks)))
		End If
		Return Nothing
	End Function
	
	''' <summary>
	''' Starts from the shown tracks, removes each one already played, and picks one of the rest;
	''' once all have been played it returns Nothing.
	''' </summary>
	Function RandomItemNotInList(_playedPlayableMedia() As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.RandomItemNotInList
		Dim remaining As New ArrayList(_filteredMovieTracks)
		For Each _media As PlayableMediaTrack In _playedPlayableMedia
			If _media IsNot Nothing AndAlso remaining.Contains(_media.Track) Then
				remaining.Remove(_media.Track)
			End If
		Next
		If remaining.Count > 0 Then
			' Reseeds the generator from the system timer before drawing.
			Randomize()
			' Rnd is in [0, 1), so with 3 remaining tracks the value lies in [0, 3) and Int
			' truncates it to 0, 1 or 2, each equally likely.
			Dim randomIndex As Integer = CInt(Int(Rnd() * remaining.Count))
			Return New PlayableMediaTrack(DirectCast(remaining(randomIndex), Track))
		End If
		Return Nothing
	End Function
	
	''' <summary>
	''' Acts only on notifications naming this provider. A track that is shown gets selected and
	''' scrolled to. A track hidden by the search first clears the search, which rebuilds the shown
	''' list. A track that is in neither list is ignored.
	''' </summary>
	Sub TrackShouldBeShown(ByRef _notification as KNNotification) Implements PlayableMediaProvider.TrackShouldBeShown
		' the movie provider should show the track contained in the _notification arguments
		' first get the track
		Dim properties As Dictionary(Of String, Object) = _notification.Properties
		If properties.ContainsKey("provider") Then
			Dim _provider As DataProvider = properties("provider")
			If _provider Is Me Then
				If properties.containsKey("media") AndAlso properties("media") IsNot Nothing Then
					Dim _movie As Track = DirectCast(properties("media"), PlayableMediaTrack).Track
					If Array.IndexOf(Me._filteredMovieTracks, _movie) <> -1 Then
						' found the movie
						Me.KnTableViewMovies.SetSelectedRow(Array.IndexOf(Me._filteredMovieTracks, _movie))
						Me.KnTableViewMovies.ScrollToRow(Array.IndexOf(Me._filteredMovieTracks, _movie))
					Else
						' Clearing the search resets the shown list to all tracks and clears the
						' selection, so the index must be looked up again afterwards.
						If Array.IndexOf(Me._allMovieTracks, _movie) <> -1 Then
							' remove the search string
							Me.SearchStringChanged("")
							' found the movie
							Me.KnTableViewMovies.SetSelectedRow(Array.IndexOf(Me._filteredMovieTracks, _movie))
							Me.KnTableViewMovies.ScrollToRow(Array.IndexOf(Me._filteredMovieTracks, _movie))
						Else
							' the track is not present
						End If
					End If
				End If
			End If
		End If
	End Sub
	
	#End Region
	
	''' <summary>
	''' Unsubscribes from the notification centre so it no longer calls back into a disposed
	''' control.
	''' </summary>
	Private Sub KNMovieProviderView_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
		If _notificationCentre IsNot Nothing Then
			_notificationCentre.RemoveObserver(Me)
		End If
	End Sub
	
End Class
