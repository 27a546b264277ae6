' A Windows Forms panel that lists the tracks of one podcast at a time in a sortable table and
' lets the user mark tracks for copying, search, play and inspect them. The podcast array passed
' to the constructor fills a drop-down, and picking a podcast copies its tracks into
' _filteredTracks. That array is the single row source read by the table callbacks, the search,
' the sort, the selection handlers and the playback navigation. Queue marks live on each track as
' the "shouldCopy" custom property, which createTask later collects across every podcast. Status
' text and menu states go to an optional delegate, while playback and selection events go through
' the notification centre, which must be supplied before any play request.
Imports KNFoundation
Imports KNControls
Imports PUCore

Partial Public Class KNPodcastProviderView
    Inherits System.Windows.Forms.UserControl
    Implements KNControls.KNTableViewDataSource
    Implements KNControls.KNTableViewDelegate
    Implements DataProvider
    Implements DataCopier
    Implements PlayableMediaProvider

    ''' <summary>
    ''' Optional receiver for search-label, status-line, menu-state and export callbacks; every use
    ''' checks it for Nothing first.
    ''' </summary>
    Public Property DataProviderDelegate() As DataProviderDelegate
        Get
            Return myDelegate
        End Get
        Set(ByVal value As DataProviderDelegate)
            myDelegate = value
        End Set
    End Property
    Dim myDelegate As DataProviderDelegate

    ''' <summary>
    ''' These flags hold the enabled states last pushed to the context menu and the delegate by
    ''' Podcasts_SelectionChanged.
    ''' </summary>
    Private _GetInfoEnabled As Boolean = False
    Private _SelectAllEnabled As Boolean = False
    Private _DeselectEnabled As Boolean = False
    Private _ExportTrackListEnabled As Boolean = False
    Private _InvertSelectionEnabled As Boolean = False

#Region "Class Variables"
    'Current sort column
    Private _indexCol As KNTableColumn

    'artwork stuff
    Private KNArtworkView1 As KNArtworkView
#End Region


    ''' <summary>
    ''' Enter plays only the first selected row, because the loop exits after posting one play
    ''' notification.
    ''' </summary>
    Private Sub TableViewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            Try
                For Each i As Integer In KnTableViewPodcasts.SelectedRows
                    ' Row numbers from the table are indexes into _filteredTracks, the array the
                    ' table is currently drawing.
                    Dim track As Track = _filteredTracks(i)
                    Dim dict As New Dictionary(Of String, Object)
                    dict.Add("provider", Me)
                    dict.Add("media", New PlayableMediaTrack(track))
                    _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, dict)
                    ' Marking the key handled stops the control from processing Enter any further
                    ' once playback has been requested.
                    e.Handled = True
                    Exit For
                Next
            Catch
                'oh well 
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Pass in the podcasts, and we show them.
    ''' </summary>
    ''' <param name="_podcastPlaylist"></param>
    Public Sub New(ByVal _podcastPlaylist() As Podcast)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _providerName = "Podcasts"

        ' The array is kept as passed, so a podcast's position in it equals its index in
        ' ComboBoxPodcasts, which the selection handler relies on.
        _podcasts = _podcastPlaylist

        ' The columns, including _indexCol, must exist before the combo box is filled, because
        ' setting SelectedIndex below runs the selection handler, which sorts by _indexCol and
        ' reloads the table.
        PreparePodcastTableView()

        ' Items are added in array order, so combo index n always names _podcasts(n).
        For Each _podcast As Podcast In _podcasts
            ComboBoxPodcasts.Items.Add(_podcast.Name)
        Next

        ' With no podcasts nothing is selected, _selectedPodcast stays Nothing and _filteredTracks
        ' stays an empty array, so the table shows zero rows.
        If ComboBoxPodcasts.Items.Count > 0 Then
            ComboBoxPodcasts.SelectedIndex = 0 'just so we get something 
        End If

        AddHandler KnTableViewPodcasts.KeyDown, AddressOf TableViewKeyDown
    End Sub

    ''' <summary>
    ''' Create a task to do the podcast moving stuff
    ''' </summary>
    Dim _podcastCopyTask As PodcastsCopyTask
    ''' <summary>
    ''' Gathers every track flagged "shouldCopy" from all podcasts, not only the one shown, into a
    ''' CopyableTrack array grown one slot at a time. The first call creates a PodcastsCopyTask and
    ''' later calls reuse that same object, replacing only its queued files, so callers always get
    ''' one shared task.
    ''' </summary>
    Public Function createTask() As CopyTask Implements DataCopier.createTask
        Dim fileList() As CopyableFile = {}
        For Each _podcast As Podcast In _podcasts
            For Each _track As Track In _podcast.getTracks
                If CBool(_track.CustomProperty("shouldCopy")) Then
                    ReDim Preserve fileList(UBound(fileList) + 1)
                    fileList(UBound(fileList)) = New CopyableTrack(_track)
                End If
            Next
        Next
        If _podcastCopyTask Is Nothing Then
            _podcastCopyTask = New PodcastsCopyTask(fileList)
        Else
            _podcastCopyTask.QueuedFiles = fileList
        End If
        Return _podcastCopyTask
    End Function

    ''' <summary>
    ''' This provider offers neither a browser nor sub-providers, which is why ToggleBrowse is left
    ''' empty.
    ''' </summary>
    Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
        Return False
    End Function


    ''' <summary>
    ''' The image is loaded as a resource embedded alongside the given type.
    ''' </summary>
    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements DataProvider.Icon
        Return New System.Drawing.Bitmap(theType, "SourcePodcast.png")
    End Function

    Public Function ProviderName() As String Implements DataProvider.ProviderName
        Return _providerName
    End Function

    Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
        Return False
    End Function

    Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
        Return Nothing
    End Function

    ''' <summary>
    ''' The parameter shadows the field, so only the first line stores the text in the field; the
    ''' combo handler later re-applies that stored text when another podcast is chosen.
    ''' </summary>
    Public Sub SearchStringChanged(ByVal _searchString As String) Implements DataProvider.SearchStringChanged
        Me._searchString = _searchString
        ' A non-empty search filters the selected podcast's tracks; for example 3 matches out of
        ' 12 episodes gives the label "3 of 12".
        If _searchString IsNot Nothing AndAlso Not _searchString.Equals(String.Empty) AndAlso _searchString <> "" Then
            If _selectedPodcast IsNot Nothing Then
                _filteredTracks = TrackSearcher.SearchTracks(_selectedPodcast.getTracks, _searchString)
                _searchLabel = _filteredTracks.Length & " of " & _selectedPodcast.getTracks().Length
            Else
                _searchString = Nothing
                _searchLabel = "0 of 0"
            End If
        Else
            'got no search terms - 
            If _selectedPodcast IsNot Nothing Then
                ' An empty or Nothing search restores a fresh copy of every track, and the label
                ' goes back to "Search".
                _filteredTracks = _selectedPodcast.getTracks.Clone
            End If
            _searchLabel = "Search"
            _searchString = Nothing
        End If

        If myDelegate IsNot Nothing Then
            ' The reported label is recomputed from the current counts whenever a search is
            ' active.
            If _searchString Is Nothing OrElse _searchString = "" OrElse _searchString = String.Empty Then
                myDelegate.searchLabelChanged(Me, _searchLabel)
            Else
                myDelegate.searchLabelChanged(Me, _filteredTracks.Length & " of " & _selectedPodcast.getTracks().Length)
            End If
        End If

        'make sure we get iTunesStatus rendered correctly 
        KnTableViewPodcasts.SelectedRows = New ArrayList
        ' Called directly so the menu states, description text, selection notification and queue
        ' count all reflect the now-empty selection.
        Podcasts_SelectionChanged(KnTableViewPodcasts.SelectedRows)

        KnTableViewPodcasts.ReloadData()
    End Sub

    Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse

    End Sub

    ''' <summary>
    ''' Refreshes everything that depends on current state, in order: table, search label, podcast
    ''' and artwork, selection-driven menus, queue count and finally a repaint.
    ''' </summary>
    Public Sub UpdateInterface() Implements DataProvider.UpdateInterface
        KnTableViewPodcasts.ReloadData()

        If myDelegate IsNot Nothing Then
            myDelegate.searchLabelChanged(Me, _searchLabel)
        End If

        ' Passing Nothing is fine because the handler ignores its arguments; when the podcast is
        ' unchanged it skips the rebuild but still refreshes the artwork view.
        ComboBoxPodcasts_SelectedIndexChanged(Nothing, Nothing) 'ensure the selected playlist is shown

        Podcasts_SelectionChanged(KnTableViewPodcasts.SelectedRows) 'just to make sure everything is consistent 
        QueueChanged()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' A new empty list replaces the selection, then the handler is run so menus and counts follow.
    ''' </summary>
    Public Sub Deselect() Implements DataProvider.Deselect
        KnTableViewPodcasts.SelectedRows = New ArrayList
        Podcasts_SelectionChanged(KnTableViewPodcasts.SelectedRows)
    End Sub

    ''' <summary>
    ''' Opens one info window per selected row, although the menu item is enabled only when exactly
    ''' one row is selected.
    ''' </summary>
    Public Sub GetInfo() Implements DataProvider.GetInfo
        For Each i As Integer In KnTableViewPodcasts.SelectedRows
            Dim _infoWindow As New InfoWindow
            _infoWindow.Owner = Me.ParentForm
            _infoWindow.Show(_filteredTracks(i), False)
        Next
    End Sub


    ''' <summary>
    ''' The old selection is cloned before clearing, so the membership test sees the previous rows;
    ''' with 5 rows and {1, 3} selected the result is {0, 2, 4}.
    ''' </summary>
    Public Sub InvertSelection() Implements DataProvider.InvertSelection
        Dim oldSelection As New ArrayList

        oldSelection = KnTableViewPodcasts.SelectedRows.Clone

        KnTableViewPodcasts.SelectedRows.Clear()

        For i = 0 To _filteredTracks.Length - 1
            If Not oldSelection.Contains(i) Then
                KnTableViewPodcasts.SelectedRows.Add(i)
            End If
        Next
        Podcasts_SelectionChanged(KnTableViewPodcasts.SelectedRows)
    End Sub

    ''' <summary>
    ''' When no tracks are shown the selection is left as is, but the selection handler still runs
    ''' to refresh menu states.
    ''' </summary>
    Public Sub SelectAll() Implements DataProvider.SelectAll
        If _filteredTracks.Length > 0 Then
            KnTableViewPodcasts.SelectedRows.Clear()
            For i = 0 To _filteredTracks.Length - 1
                KnTableViewPodcasts.SelectedRows.Add(i)
            Next
        End If
        Podcasts_SelectionChanged(KnTableViewPodcasts.SelectedRows)
    End Sub

    ''' <summary>
    ''' Flags every track in every podcast, including tracks hidden by the search or belonging to
    ''' other podcasts.
    ''' </summary>
    Public Sub QueueAll() Implements DataProvider.QueueAll
        For Each _podcast As Podcast In _podcasts
            For Each _track As Track In _podcast.getTracks
                _track.CustomProperty("shouldCopy") = True
            Next
        Next
        KnTableViewPodcasts.ReloadData()
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Clears the flag on all tracks of all podcasts, mirroring QueueAll.
    ''' </summary>
    Public Sub UnqueueAll() Implements DataProvider.UnqueueAll
        For Each _podcast As Podcast In _podcasts
            For Each _track As Track In _podcast.getTracks
                _track.CustomProperty("shouldCopy") = False
            Next
        Next
        KnTableViewPodcasts.ReloadData()
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Writes a CSV file with one quoted line per track. When visibleTracksOnly is set, the rows
    ''' follow the current filter and sort order; otherwise the tracks of all podcasts are listed in
    ''' podcast order.
    ''' </summary>
    Public Sub ExportTrackList(ByVal _fileName As String, ByVal _visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList
        Dim _fileWriter As System.IO.StreamWriter = Nothing
        Try
            _fileWriter = New System.IO.StreamWriter(_fileName)

            _fileWriter.WriteLine("Podcast, Length, Release Date, Size, Type")
            Dim _tracks() As Track = {}
            If _visibleTracksOnly Then
                _tracks = _filteredTracks
            Else
                For Each _podcast As Podcast In _podcasts
                    For Each _track As Track In _podcast.getTracks
                        ReDim Preserve _tracks(UBound(_tracks) + 1)
                        _tracks(UBound(_tracks)) = _track
                    Next
                Next
            End If

            For Each _track As Track In _tracks
                ' Embedded double quotes are doubled so each field stays one CSV value; a title of
                ' She said "hi" is written as "She said ""hi""".
                _fileWriter.WriteLine("""" & Replace(_track.Title, """", """""") & """, """ & iPodUtils.TimeString(_track.Length, iPodUtils.TimeStringType.kSimple) & """, """ & _track.DateReleased & """, """ & iPodUtils.StorageString(_track.Size) & """, """ & _track.Type & """")
            Next
            _fileWriter.Close()
            _fileWriter.Dispose()
        Catch ex As Exception
            If _fileWriter IsNot Nothing Then _fileWriter.Dispose()
            Dim _taskDialog As New TaskDialog
            _taskDialog.ShowDialog("Could not export track list", "An error occured exporting track list" & vbNewLine & vbNewLine & "More Information: " & ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            _taskDialog.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Counts only the shown tracks that are flagged for copying; with 3 shown and 1 flagged the
    ''' status reads "In 3 podcast episodes shown, 1 will be copied", and the plural "s" is dropped
    ''' when exactly one is shown.
    ''' </summary>
    Private Sub QueueChanged()
        Dim _playlistQueueCount As Integer = 0
        For Each _track As Track In _filteredTracks
            If CBool(_track.CustomProperty("shouldCopy")) Then
                _playlistQueueCount += 1
            End If
        Next
        If myDelegate IsNot Nothing Then
            myDelegate.bottomStatusChanged(Me, "In " & _filteredTracks.Length & " podcast episode" & IIf(_filteredTracks.Length = 1, "", "s") & " shown, " & _playlistQueueCount & " will be copied")
        End If
        KnTableViewPodcasts.ReloadData()
    End Sub

    Dim _notificationCentre As KNControls.KNNotificationCentre
    ''' <summary>
    ''' Keeps the centre for later play and selection notifications and subscribes to requests to
    ''' reveal a track; the play paths use the field without a Nothing check, so this must run
    ''' before the user plays anything.
    ''' </summary>
    Public Sub NotificationCentre(ByRef _documentNotificationCentre As KNControls.KNNotificationCentre) Implements DataProvider.NotificationCentre
        _notificationCentre = _documentNotificationCentre
        _notificationCentre.AddObserverForNotificationName(AddressOf TrackShouldBeShown, "MediaPlayer_TrackShouldBeShown")
    End Sub

    ''' <summary>
    ''' Applies the state to every selected row, then refreshes the count and the table.
    ''' </summary>
    Public Sub QueueSelection(ByVal state As Boolean) Implements DataProvider.QueueSelection
        For Each i As Integer In KnTableViewPodcasts.SelectedRows
            _filteredTracks(i).CustomProperty("shouldCopy") = state
        Next
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Each column identifier is the key that ObjectForRow and ColumnHeaderClicked switch on, so
    ''' renaming one means changing all three places. Setting minimum and maximum to the same width
    ''' fixes a column's size.
    ''' </summary>
    Private Sub PreparePodcastTableView()
        KnTableViewPodcasts.DataSource = Me
        KnTableViewPodcasts.TableDelegate = Me

        Dim _isPlayingColumn As New KNTableColumn("isPlaying", New KNImageCell, New KNLeopardStyleHeaderCell("", False, False, StringAlignment.Near), Nothing)
        _isPlayingColumn.Width = 12
        _isPlayingColumn.MinimumSize = _isPlayingColumn.Width
        _isPlayingColumn.MaximumSize = _isPlayingColumn.Width
        _isPlayingColumn.UserResizable = False
        KnTableViewPodcasts.AddColumn(_isPlayingColumn)

        Dim _indexHeader As New KNLeopardStyleHeaderCell("#", True, True, StringAlignment.Near)
        _indexHeader.TextFont = Main._tableViewHeaderFont
        ' This column is kept in a field so that the table can be re-sorted by it each time the
        ' podcast changes.
        _indexCol = New KNTableColumn("#", New KNTextCell, _indexHeader, Nothing)

        _indexCol.UserResizable = False
        _indexCol.Width = 38
        _indexCol.MaximumSize = _indexCol.Width
        _indexCol.MinimumSize = _indexCol.Width
        KnTableViewPodcasts.AddColumn(_indexCol)

        Dim _shouldCopyColumn As New KNTableColumn("shouldCopy", New KNCheckBoxCell(), New KNLeopardStyleHeaderCell("", True, False, StringAlignment.Near), Nothing)
        _shouldCopyColumn.Width = 32
        _shouldCopyColumn.MinimumSize = _shouldCopyColumn.Width
        _shouldCopyColumn.MaximumSize = _shouldCopyColumn.Width
        _shouldCopyColumn.UserResizable = False
        KnTableViewPodcasts.AddColumn(_shouldCopyColumn)

        Dim _titleHeader As New KNLeopardStyleHeaderCell("Title", True, True, StringAlignment.Near)
        _titleHeader.TextFont = Main._tableViewHeaderFont
        Dim _titleColumn As New KNTableColumn("title", Nothing, _titleHeader, Nothing)
        _titleColumn.Width = 197
        _titleColumn.MinimumSize = 73
        KnTableViewPodcasts.AddColumn(_titleColumn)

        Dim _ratingHeader As New KNLeopardStyleHeaderCell("Rating", True, True, StringAlignment.Near)
        _ratingHeader.TextFont = Main._tableViewHeaderFont
        Dim _ratingColumn As New KNTableColumn("rating", New KNRatingCell(False), _ratingHeader, Nothing)
        _ratingColumn.Width = 73
        _ratingColumn.MinimumSize = _ratingColumn.Width
        _ratingColumn.MaximumSize = _ratingColumn.Width
        _ratingColumn.UserResizable = False
        KnTableViewPodcasts.AddColumn(_ratingColumn)

        Dim _timeHeader As New KNLeopardStyleHeaderCell("Time", True, True, StringAlignment.Far)
        _timeHeader.TextFont = Main._tableViewHeaderFont
        Dim _timeColumn As New KNTableColumn("time", Nothing, _timeHeader, Nothing)
        _timeColumn.Width = 60
        _timeColumn.MaximumSize = _timeColumn.Width
        _timeColumn.MinimumSize = _timeColumn.Width
        _timeColumn.UserResizable = False
        KnTableViewPodcasts.AddColumn(_timeColumn)

        Dim _artistHeader As New KNLeopardStyleHeaderCell("Artist", True, True, StringAlignment.Near)
        _artistHeader.TextFont = Main._tableViewHeaderFont
        Dim _artistColumn As New KNTableColumn("artist", New KNTextCell, _artistHeader, Nothing)
        _artistColumn.Width = 110
        _artistColumn.MinimumSize = 100
        KnTableViewPodcasts.AddColumn(_artistColumn)

        Dim _albumHeader As New KNLeopardStyleHeaderCell("Album", True, True, StringAlignment.Near)
        _albumHeader.TextFont = Main._tableViewHeaderFont
        Dim _albumColumn As New KNTableColumn("album", New KNTextCell, _albumHeader, Nothing)
        _albumColumn.Width = 118
        _albumColumn.MinimumSize = 100
        KnTableViewPodcasts.AddColumn(_albumColumn)

        Dim _iTunesStatusColumn As New KNTableColumn("iTunesStatus", New KNImageActionCell, New KNLeopardStyleiTunesHeaderCell(True, True), Nothing)
        _iTunesStatusColumn.Width = 45
        _iTunesStatusColumn.MaximumSize = _iTunesStatusColumn.Width
        _iTunesStatusColumn.MaximumSize = _iTunesStatusColumn.Width
        _iTunesStatusColumn.UserResizable = False
        KnTableViewPodcasts.AddColumn(_iTunesStatusColumn)


        KnTableViewPodcasts.CornerCell = New KNLeopardCornerCell(False)

        ' Index ascending matches the unsorted order of a freshly copied track array.
        KnTableViewPodcasts.SetSortColumn(_indexCol, SortOrder.Ascending)
    End Sub

    ' The number of rows in the table
    Public Function NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView
        ' Row count tracks the filtered array, so it is 0 until a podcast is selected.
        Return _filteredTracks.Length
    End Function

    ''' <summary>
    ''' Starts as an empty array rather than Nothing so that Length and For Each work before any
    ''' podcast is chosen; it is replaced by a clone, so in-place sorts never reorder the array that
    ''' getTracks returned.
    ''' </summary>
    Private _filteredTracks As Track() = {}
    ' The data for a specified row and column
    Public Function ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow
        If Object.ReferenceEquals(tableView, KnTableViewPodcasts) Then
            Select Case (tableColumn.Identifier)
                Case "#"
                    ' The number shows the track's position in the whole podcast, not its row; a
                    ' track fourth in the podcast shows "4" even when it is the first row after
                    ' filtering or sorting.
                    Dim indexString As String = (Array.IndexOf(_selectedPodcast.getTracks, _filteredTracks(rowIndex)) + 1).ToString
                    Return indexString
                Case "shouldCopy"
                    Return CBool(_filteredTracks(rowIndex).CustomProperty("shouldCopy"))
                Case "title"
                    Return _filteredTracks(rowIndex).Title
                Case "rating"
                    Return _filteredTracks(rowIndex).Rating
                Case "time"
                    Return iPodUtils.TimeString(_filteredTracks(rowIndex).Length, iPodUtils.TimeStringType.kSimple)
                Case "artist"
                    Return _filteredTracks(rowIndex).Artist
                Case "album"
                    Return _filteredTracks(rowIndex).Album
                Case "iTunesStatus"
                    ' The status stored by the iTunes comparison picks an icon; any value other
                    ' than found or similar shows the not-found image.
                    Select Case (CInt(_filteredTracks(rowIndex).CustomProperty("isIniTunes")))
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

    ' Column header has been clicked
    Public Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked
        ' The selected Track objects are remembered before sorting so that the selection can
        ' follow the same tracks to their new rows.
        If Object.ReferenceEquals(tableView, KnTableViewPodcasts) Then
            Dim selectionClone As New ArrayList
            For Each row As Integer In KnTableViewPodcasts.SelectedRows
                selectionClone.Add(_filteredTracks(row))
            Next
            Dim trackComparer As System.Collections.IComparer

            Select Case (column.Identifier)
                Case "#"
                    ' Sorting by "#" uses the podcast's own track order as the reference; with no
                    ' podcast selected, release date ascending is used instead, whatever order was
                    ' suggested.
                    If _selectedPodcast IsNot Nothing Then
                        trackComparer = New PlaylistIndexComparer(suggestedNewSortOrder)
                        DirectCast(trackComparer, PlaylistIndexComparer).SourceArray = _selectedPodcast.getTracks()
                    Else
                        trackComparer = New TrackComparer(MusicRescue.TrackComparer.SortKey.DateReleased, SortOrder.Ascending)
                    End If
                Case "title"
                    trackComparer = New TrackComparer(MusicRescue.TrackComparer.SortKey.Title, suggestedNewSortOrder)
                Case "rating"
                    trackComparer = New TrackComparer(MusicRescue.TrackComparer.SortKey.Rating, suggestedNewSortOrder)
                Case "artist"
                    trackComparer = New TrackComparer(MusicRescue.TrackComparer.SortKey.Artist, suggestedNewSortOrder)
                Case "album"
                    trackComparer = New TrackComparer(MusicRescue.TrackComparer.SortKey.Album, suggestedNewSortOrder)
                Case "iTunesStatus"
                    trackComparer = New TrackComparer(MusicRescue.TrackComparer.SortKey.iTunesStatus, suggestedNewSortOrder)
                Case "time"
                    trackComparer = New TrackComparer(MusicRescue.TrackComparer.SortKey.Length, suggestedNewSortOrder)
                Case "date"
                    trackComparer = New TrackComparer(MusicRescue.TrackComparer.SortKey.DateReleased, suggestedNewSortOrder)
                ' Columns without a comparer, such as the checkbox and playing columns, report
                ' SortOrder.None so the table shows them as unsorted.
                Case Else
                    Return SortOrder.None
            End Select

            KnTableViewPodcasts.SelectedRows.Clear()
            ' Sorts the row array in place, which is what reorders the display because
            ' ObjectForRow reads rows from it; Array.Sort is not stable, so tracks with equal keys
            ' may swap places.
            System.Array.Sort(_filteredTracks, trackComparer)
            For Each track As Track In selectionClone
                ' Each remembered track's new index is looked up so that the same tracks remain
                ' selected after the reorder.
                KnTableViewPodcasts.SelectedRows.Add(Array.IndexOf(_filteredTracks, track))
            Next
            ' Returning the suggested order accepts it as the column's new sort direction.
            Return suggestedNewSortOrder
        End If
        Return SortOrder.None
    End Function


    ''' <summary>
    ''' A checkbox click copies the cell's new state onto every selected row through QueueSelection,
    ''' while a click on the iTunes status icon opens the info window for that single row.
    ''' </summary>
    Private Sub KnTableViewPodcasts_CellPerformedAction(ByVal Row As Integer, ByRef Column As KNControls.KNTableColumn, ByVal Cell As KNControls.KNActionCell) Handles KnTableViewPodcasts.CellPerformedAction
        If Column.Identifier = "shouldCopy" Then
            Dim shouldCopy As Boolean
            If Cell.State = KNCell.KNCellState.KNCellStateOn Then
                shouldCopy = True
            Else
                shouldCopy = False
            End If

            Dim track As Track = _filteredTracks(Row)
            If track IsNot Nothing Then
                QueueSelection(shouldCopy)
            End If
        ElseIf Column.Identifier = "iTunesStatus" Then
            Dim _infoWindow As New InfoWindow
            _infoWindow.Owner = Me.ParentForm
            _infoWindow.Show(_filteredTracks(Row), True)

        End If
    End Sub

#Region "KNTableView Delegate Methods"
    ''' <summary>
    ''' Double-clicking a row posts the same play request as pressing Enter, naming this view as the
    ''' provider so that playback can later step through its rows.
    ''' </summary>
    Private Sub KnTableViewPodcasts_RowDoubleClicked(ByVal Row As Integer, ByRef Column As KNControls.KNTableColumn) Handles KnTableViewPodcasts.RowDoubleClicked
        Dim dict As New Dictionary(Of String, Object)
        dict.Add("provider", Me)
        dict.Add("media", New PlayableMediaTrack(_filteredTracks(Row)))
        _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, dict)
    End Sub
#End Region

    ''' <summary>
    ''' Recomputes the menu states from the selection size: Get Info only for exactly one row,
    ''' Select All while fewer than all rows are selected, Deselect when any are, and Invert only
    ''' when some but not all are. With 4 rows shown and all 4 selected, Select All and Invert are
    ''' disabled and Deselect is enabled.
    ''' </summary>
    Private Sub Podcasts_SelectionChanged(ByVal rows As System.Collections.ArrayList) Handles KnTableViewPodcasts.SelectionChanged

        _GetInfoEnabled = rows.Count = 1
        GetInfoStripMenuItem.Enabled = _GetInfoEnabled
        If myDelegate IsNot Nothing Then
            myDelegate.getInfoState(Me, _GetInfoEnabled)
        End If

        _SelectAllEnabled = rows.Count < _filteredTracks.Length
        SelectAllStripMenuItem.Enabled = _SelectAllEnabled
        If myDelegate IsNot Nothing Then
            myDelegate.selectAllState(Me, _SelectAllEnabled)
        End If

        _DeselectEnabled = rows.Count > 0
        DeselectStripMenuItem.Enabled = _DeselectEnabled
        If myDelegate IsNot Nothing Then
            myDelegate.deselectState(Me, _DeselectEnabled)
        End If

        _InvertSelectionEnabled = KnTableViewPodcasts.SelectedRows.Count > 0 And KnTableViewPodcasts.SelectedRows.Count < _filteredTracks.Length
        InvertSelectionStripMenuItem.Enabled = _InvertSelectionEnabled
        If myDelegate IsNot Nothing Then
            myDelegate.invertSelectionState(Me, _InvertSelectionEnabled)
        End If

        KnTableViewPodcasts.ReloadData()

        ' Declaring with upper bound -1 gives an empty array, so the first ReDim Preserve creates
        ' index 0.
        Dim selectedTracks(-1) As Track
        For Each row As Integer In rows
            ReDim Preserve selectedTracks(UBound(selectedTracks) + 1)
            selectedTracks(UBound(selectedTracks)) = _filteredTracks(row)
        Next

        If rows.Count > 0 Then
            ' The description comes from the first entry in the selection list, which is not
            ' necessarily the lowest row.
            lblPodcastDescription.Text = _filteredTracks(rows(0)).Description
        Else
            lblPodcastDescription.Text = "No Selection"
        End If

        Dim copyableTracks As CopyableTrack() = {}
        For Each _track As Track In selectedTracks
            ReDim Preserve copyableTracks(UBound(copyableTracks) + 1)
            copyableTracks(UBound(copyableTracks)) = New CopyableTrack(_track)
        Next

        Dim notificationDictionary As New Dictionary(Of String, Object)
        notificationDictionary.Add("provider", Me)
        notificationDictionary.Add("items", copyableTracks)
        ' Selection notifications are skipped until a notification centre has been supplied.
        If _notificationCentre IsNot Nothing Then
            _notificationCentre.PostNotificationWithName("DataProvider_SelectionChanged", Me, notificationDictionary)
        End If

        ' Also reloads the table and refreshes the queue count in the status line.
        QueueChanged()
    End Sub

    Public Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        Return True
    End Function

#Region "Context Menu Events"
    Private Sub ExportTrackListStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportTrackListStripMenuItem.Click
        If myDelegate IsNot Nothing Then
            myDelegate.exportTracks(Me)
        End If
    End Sub

    Private Sub SelectAllStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllStripMenuItem.Click
        SelectAll()
    End Sub

    Private Sub DeselectStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeselectStripMenuItem.Click
        Deselect()
    End Sub

    Private Sub InvertSelectionStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InvertSelectionStripMenuItem.Click
        InvertSelection()
    End Sub

    Private Sub QueueAllMusicStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueAllMusicStripMenuItem.Click
        QueueAll()
    End Sub

    Private Sub UnqueueAllStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnqueueAllStripMenuItem.Click
        UnqueueAll()
    End Sub


    Private Sub GetInfoStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetInfoStripMenuItem.Click
        GetInfo()
    End Sub
#End Region

#Region "PlayableMediaProvider"

    ''' <summary>
    ''' Playback navigation follows the displayed order, so the current filter and sort decide what
    ''' plays first and next.
    ''' </summary>
    Public Function FirstItem() As PlayableMedia Implements PlayableMediaProvider.FirstItem
        If _filteredTracks.Length > 0 Then
            Return New PlayableMediaTrack(_filteredTracks(0))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The current item must be a PlayableMediaTrack, since DirectCast throws for any other type. A
    ''' track not shown, or shown in the last row, yields Nothing; with 5 rows and the current track
    ''' at index 4, UBound is 4, which is not greater, so playback stops.
    ''' </summary>
    Public Function ItemAfter(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemAfter
        If Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) <> -1 AndAlso UBound(_filteredTracks) > Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) Then
            Return New PlayableMediaTrack(_filteredTracks(Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) + 1))
        Else
            Return Nothing
        End If
    End Function

    Public Function ItemBefore(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemBefore
        ' An index greater than 0 excludes both a track that is not shown (-1) and the first row
        ' (0).
        If Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) > 0 Then
            Return New PlayableMediaTrack(_filteredTracks(Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) - 1))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the last displayed row, or Nothing when no rows are shown.
    ''' </summary>
    Public Function LastItem() As PlayableMedia Implements PlayableMediaProvider.LastItem
        If _filteredTracks.Length > 0 Then
            Return New PlayableMediaTrack(_filteredTracks(UBound(_filteredTracks)))
        Else
            Return Nothing
        End If
    End Function

    Public Function RandomItemNotInList(ByVal _playedPlayableMedia() As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.RandomItemNotInList
        ' Picks only when the play history belongs to this list, judged by its first entry being a
        ' shown track; with 5 shown and 2 of them already played, one of the remaining 3 is
        ' chosen.
        If _playedPlayableMedia.Length > 0 AndAlso Array.IndexOf(_filteredTracks, DirectCast(_playedPlayableMedia(0), PlayableMediaTrack).Track) <> -1 Then
            Dim trackCollection As New ArrayList(_filteredTracks)
            For Each item As PlayableMediaTrack In _playedPlayableMedia
                If item IsNot Nothing AndAlso trackCollection.Contains(item.Track) Then
                    trackCollection.Remove(item.Track)
                End If
            Next
            If trackCollection.Count > 0 Then
                ' Reseeds the generator from the system timer before drawing.
                Randomize()
                ' Rnd is in [0, 1) and Int truncates, so the index stays within
                ' 0 to Count - 1. With 5 tracks left, Rnd 0.9 gives 4.5, which truncates to 4.
                Dim index As Integer = CInt(Int(Rnd() * trackCollection.Count))
                Return New PlayableMediaTrack(trackCollection(index))
            Else
                Return Nothing
            End If
        End If
        Return Nothing
    End Function

#End Region

#Region "Notifications"
    ''' <summary>
    ''' Acts only on requests that name this view as provider. A shown track is simply selected and
    ''' scrolled to. Otherwise the search is cleared, the podcast that owns the track is found and
    ''' chosen in the combo box, and the row is then selected in the rebuilt list.
    ''' </summary>
    Public Sub TrackShouldBeShown(ByRef _notification As KNControls.KNNotification) Implements PlayableMediaProvider.TrackShouldBeShown
        Dim _properties As Dictionary(Of String, Object) = _notification.Properties
        If _properties.ContainsKey("provider") Then
            Dim _provider As DataProvider = _properties("provider")
            If _provider Is Me Then
                If _properties.ContainsKey("media") AndAlso _properties("media") IsNot Nothing Then
                    KnTableViewPodcasts.SelectedRows = New ArrayList
                    Dim _trackToShow As Track = DirectCast(_properties("media"), PlayableMediaTrack).Track
                    If Array.IndexOf(_filteredTracks, _trackToShow) <> -1 Then
                        KnTableViewPodcasts.SetSelectedRow(Array.IndexOf(_filteredTracks, _trackToShow))
                        KnTableViewPodcasts.ScrollToRow(Array.IndexOf(_filteredTracks, _trackToShow))
                    Else
                        ' Clearing the search first means a track hidden only by the filter
                        ' reappears in the current podcast without switching podcasts.
                        SearchStringChanged("")
                        For Each _podcast As Podcast In _podcasts
                            Dim _index As Integer = Array.IndexOf(_podcast.getTracks, _trackToShow)
                            If _index <> -1 Then
                                ' Changing SelectedIndex raises the combo handler at once, which
                                ' rebuilds _filteredTracks, so the lookups on the next lines see
                                ' the new podcast's rows.
                                ComboBoxPodcasts.SelectedIndex = Array.IndexOf(_podcasts, _podcast)
                                KnTableViewPodcasts.SetSelectedRow(Array.IndexOf(_filteredTracks, _trackToShow))
                                KnTableViewPodcasts.ScrollToRow(Array.IndexOf(_filteredTracks, _trackToShow))
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub
#End Region


    ''' <summary>
    ''' The podcasts as passed to the constructor, indexed in step with the combo box.
    ''' </summary>
    Private _podcasts() As Podcast = {}
    Private _providerName As String = "Podcasts"
    Private _selectedPodcast As Podcast
    Private _searchLabel As String = "Search"
    ''' <summary>
    ''' The last search text, kept so that it can be applied again when the user picks another
    ''' podcast.
    ''' </summary>
    Private _searchString As String
    Private Sub ComboBoxPodcasts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPodcasts.SelectedIndexChanged
        ' The list is rebuilt only when a different podcast is chosen, so repeated calls from
        ' UpdateInterface keep the current sort and selection.
        If ComboBoxPodcasts.SelectedIndex <> -1 AndAlso _selectedPodcast IsNot _podcasts(ComboBoxPodcasts.SelectedIndex) Then
            _selectedPodcast = _podcasts(ComboBoxPodcasts.SelectedIndex)
            _filteredTracks = _selectedPodcast.getTracks.Clone
            ' Re-applies any active search to the new podcast, which also clears the selection and
            ' refreshes the label.
            If _searchString IsNot Nothing Then
                SearchStringChanged(_searchString)
            End If
            KnTableViewPodcasts.SelectedRows = New ArrayList
            ' A new podcast always starts sorted by its own index ascending, matching the freshly
            ' cloned order, with the first row then selected.
            KnTableViewPodcasts.SetSortColumn(_indexCol, SortOrder.Ascending)
            KnTableViewPodcasts.ReloadData()
            KnTableViewPodcasts.SetSelectedRow(0)
        End If

        ' The artwork panel receives every track of the podcast, not just the filtered ones.
        If _selectedPodcast IsNot Nothing AndAlso _selectedPodcast.getTracks.Length > 0 Then
            Dim copyableTracks() As CopyableTrack = {}
            For Each _track As Track In _selectedPodcast.getTracks
                ReDim Preserve copyableTracks(UBound(copyableTracks) + 1)
                copyableTracks(UBound(copyableTracks)) = New CopyableTrack(_track)
            Next
            ' The artwork view is created only in the Load handler, while the constructor already
            ' triggers this handler, so it may still be Nothing here.
            If KNArtworkView1 IsNot Nothing Then
                KNArtworkView1.SelectedCopyableFiles = copyableTracks
            End If
        End If
    End Sub

#Region "Layout Code"
    Private Delegate Sub ArtworkDelegate(ByVal _selectedCopyableFiles() As CopyableFile)
    Private Sub KnPanelTop_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles KnPanelTop.Paint
        ' Draws a one-pixel top border, but only when the repainted area touches the top row.
        If e.ClipRectangle.IntersectsWith(New Rectangle(0, 0, KnPanelTop.Width, 1)) Then
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
        End If

        ' Draws a vertical divider at the right edge of the artwork panel, limited to the
        ' repainted height.
        If e.ClipRectangle.IntersectsWith(New Rectangle(KnPanelArtwork.Left + KnPanelArtwork.Width, 0, 1, KnPanelTop.Height)) Then
            e.Graphics.DrawLine(Pens.DarkGray, KnPanelArtwork.Left + KnPanelArtwork.Width, e.ClipRectangle.Y, KnPanelArtwork.Left + KnPanelArtwork.Width, e.ClipRectangle.Y + e.ClipRectangle.Height)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Unregistering stops the notification centre from calling TrackShouldBeShown on a disposed
    ''' control.
    ''' </summary>
    Private Sub KNPodcastProviderView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'for now I just want to add some simple cleanup methods
        If _notificationCentre IsNot Nothing Then
            _notificationCentre.RemoveObserver(Me)
        End If
    End Sub

    Private Sub KNPodcastProviderView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The artwork view is created at load rather than in the constructor, so UpdateInterface
        ' is called afterwards to hand it the selected podcast's tracks.
        KNArtworkView1 = New KNArtworkView()
        KnPanelArtwork.Controls.Add(KNArtworkView1)
        KNArtworkView1.Dock = DockStyle.Fill

        UpdateInterface()


    End Sub
End Class
