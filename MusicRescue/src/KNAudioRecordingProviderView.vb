' Shows the audio recordings found in one folder, either on a connected device or on the local
' disk, as a checkable table. It exposes them to the rest of the application as a data provider, a
' copy source and a playlist for the media player. The constructor builds the table columns and
' scans the folder into _allRecordings, while _filteredRecordings holds the subset matching the
' current search. Every row index, selection, playback neighbour and queue count refers to
' _filteredRecordings. Each recording's ShouldCopy flag is the queue: checkboxes and menus set it,
' and createTask gathers the flagged recordings into a reused copy task. Play requests and
' selection changes are posted through the notification centre, which NotificationCentre must
' supply first, and status and menu states go to the DataProviderDelegate when one is set.
Imports KNControls

Public Class KNAudioRecordingProviderView
    Implements DataProvider
    Implements DataCopier
    Implements KNTableViewDataSource
    Implements KNTableViewDelegate
    Implements PlayableMediaProvider

    ''' <summary>
    ''' Created on the first createTask call and handed back on every later call with its
    ''' QueuedFiles replaced, so all callers share one task object.
    ''' </summary>
    Private _copyTask As AudioRecordingsCopyTask
    Private _myDelegate As DataProviderDelegate
    ''' <summary>
    ''' These enable states are recomputed in RecordingsList_SelectionChanged whenever the selection
    ''' changes.
    ''' </summary>
    Private _GetInfoEnabled As Boolean = False
    Private _SelectAllEnabled As Boolean = False
    Private _DeselectEnabled As Boolean = False
    Private _ExportTrackListEnabled As Boolean = False
    Private _InvertSelectionEnabled As Boolean = False
    ''' <summary>
    ''' Supplied by NotificationCentre after construction; play requests and selection-change posts
    ''' use it without a check, so it must be set before the user interacts with the table.
    ''' </summary>
    Private _notificationCentre As KNNotificationCentre
    Private _recordingsPath As String
    ''' <summary>
    ''' Rows currently shown; every table row index, SelectedRows entry and playback position is an
    ''' index into this array, which holds the same AudioRecording objects as _allRecordings,
    ''' possibly in a different order.
    ''' </summary>
    Private _filteredRecordings As AudioRecording() = New AudioRecording() {}
    ''' <summary>
    ''' Everything found by the last scan, in scan order; bulk queue operations, the copy task and
    ''' unfiltered export read this array.
    ''' </summary>
    Private _allRecordings As AudioRecording() = New AudioRecording() {}

    ''' <summary>
    ''' Enter plays only the first index in SelectedRows, because Exit For leaves after one pass,
    ''' and posts the same DataProvider_PlayMedia notification as a double-click. Any exception,
    ''' such as one from an unset notification centre, is swallowed and leaves e.Handled False.
    ''' </summary>
    Private Sub TableViewKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Try
                For Each i As Integer In KnTableViewRecordings.SelectedRows
                    Dim theRecording As AudioRecording = _filteredRecordings(i)
                    Dim _notificationInfo As New Dictionary(Of String, Object)
                    _notificationInfo.Add("provider", Me)
                    _notificationInfo.Add("media", New PlayableMediaRecording(theRecording))
                    _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, _notificationInfo)
                    e.Handled = True
                    Exit For
                Next
            Catch
            End Try
        End If
    End Sub


    Public Sub New(ByVal _recordingsPath As String, ByVal device As PUCore.AFCDevice)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PrepareRecordingsTableView()

        ' The parameter shadows the field of the same name, so Me. is needed to store it.
        Me._recordingsPath = _recordingsPath

        ' The table's DataSource is already this view, set above; the scan fills both arrays
        ' before the key handler is attached.
        ScanPathForAudioRecordings(_recordingsPath, device)
        AddHandler KnTableViewRecordings.KeyDown, AddressOf Me.TableViewKeyDown
    End Sub

    ''' <summary>
    ''' Rebuilds both arrays from scratch, discarding any sort order. A Nothing device means a local
    ''' folder: every file directly in _path is taken, with no media check and no subfolders.
    ''' Otherwise the device listing is filtered by iPodUtils.FileIsMedia, and each name is joined
    ''' to the path with a forward slash. A Nothing listing leaves both arrays empty.
    ''' </summary>
    Private Sub ScanPathForAudioRecordings(ByVal _path As String, ByVal device As PUCore.AFCDevice)
        _allRecordings = New AudioRecording() {}
        _filteredRecordings = New AudioRecording() {}

        If device Is Nothing Then
            ' For Windows...
            For Each afile As String In IO.Directory.GetFiles(_path)
                Dim _recording As New AudioRecording(afile, Nothing)

                ' The array grows by one each time: the empty array has UBound -1, so the first
                ' file makes it length 1 with UBound 0 and is stored at index 0.
                ReDim Preserve _allRecordings(UBound(_allRecordings) + 1)
                _allRecordings(UBound(_allRecordings)) = _recording
            Next
        Else

            Dim devCopyableFiles As String() = device.GetFiles(_path)
            If devCopyableFiles IsNot Nothing Then
                For Each file As String In devCopyableFiles
                    If iPodUtils.FileIsMedia(file) Then
                        Dim urlPath As String = _path & "/" & file
                        Dim _recording As New AudioRecording(urlPath, device)
                        ReDim Preserve _allRecordings(UBound(_allRecordings) + 1)
                        _allRecordings(UBound(_allRecordings)) = _recording
                    End If
                Next
            End If

        End If
        ' Clone gives filtering and sorting a separate array, so Array.Sort in ColumnHeaderClicked
        ' reorders only the visible list. Being a shallow copy, both arrays share the same
        ' AudioRecording objects and so the same ShouldCopy flags.
        _filteredRecordings = DirectCast(_allRecordings.Clone(), AudioRecording())
    End Sub

    ''' <summary>
    ''' Rebuilds the visible list in _allRecordings order, so any column sort is lost.
    ''' String.Contains is case-sensitive and ordinal; an empty string matches every recording,
    ''' while Nothing makes Contains throw ArgumentNullException.
    ''' </summary>
    Private Sub SearchRecordings(ByVal _searchString As String)
        _filteredRecordings = New AudioRecording() {}

        For Each theRecording As AudioRecording In _allRecordings
            If theRecording.Name().Contains(_searchString) Then
                ReDim Preserve _filteredRecordings(UBound(_filteredRecordings) + 1)
                _filteredRecordings(UBound(_filteredRecordings)) = theRecording
            End If
        Next

        KnTableViewRecordings.ReloadData()
        ' Old selection indices pointed into the previous filtered array, so they are cleared
        ' rather than kept.
        KnTableViewRecordings.SelectedRows = New ArrayList
        KnTableViewRecordings.ScrollToRow(0)
    End Sub

#Region "DataProvider"

    Public Function ProviderName() As String Implements DataProvider.ProviderName
        Return "Recordings"
    End Function

    Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
        Return False
    End Function

    Public Property DataProviderDelegate() As DataProviderDelegate
        Get
            Return _myDelegate
        End Get
        Set(ByVal value As DataProviderDelegate)
            _myDelegate = value
        End Set
    End Property

    Public Sub Deselect() Implements DataProvider.Deselect
        KnTableViewRecordings.SelectedRows = New ArrayList
        RecordingsList_SelectionChanged(KnTableViewRecordings.SelectedRows)
    End Sub

    ''' <summary>
    ''' Writes a CSV header and one quoted line per recording, with Size formatted by
    ''' iPodUtils.StorageString rather than as a byte count. On any failure the writer is disposed
    ''' and a dialog reports the message; the exception is not rethrown, and lines already written
    ''' stay in the file.
    ''' </summary>
    Public Sub ExportTrackList(ByVal _filename As String, ByVal _visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList
        Dim aWriter As IO.StreamWriter = Nothing
        Try
            aWriter = New IO.StreamWriter(_filename)
            aWriter.WriteLine("Name, Path, Size")

            Dim _workRecordings As AudioRecording()
            ' Visible-only exports follow the current filter and sort order; otherwise scan order
            ' is used.
            If _visibleTracksOnly Then
                _workRecordings = _filteredRecordings
            Else
                _workRecordings = _allRecordings
            End If

            For Each theRecording As AudioRecording In _workRecordings
                aWriter.WriteLine("""" & theRecording.Name() & """, """ & theRecording.Path() & """, """ & iPodUtils.StorageString(theRecording.Size()) & """")
            Next

            aWriter.Close()
            aWriter.Dispose()
        Catch theException As Exception
            If aWriter IsNot Nothing Then aWriter.Dispose()
            Dim theDialog As New TaskDialog()
            theDialog.ShowDialog("Could not export Recordings list", _
                                 "An error occured exporting list" & vbCrLf & vbCrLf & "More Information: " & theException.Message(), _
                                 TaskDialog.Buttons.OneButton, _
                                 TaskDialog.MessageType.Exclamation, _
                                 True, _
                                 "OK", _
                                 "&OK", _
                                 "&OK", _
                                 "&OK", _
                                 False, _
                                 "&Remember choice", False, _
                                 "Music Rescue")
            theDialog.Dispose()
        End Try
    End Sub

    Public Sub GetInfo() Implements DataProvider.GetInfo
        'Do nothing; no info for this provider.
    End Sub

    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements DataProvider.Icon
        ' Loads the image as an embedded resource named relative to theType's namespace, in
        ' theType's assembly.
        Return New Bitmap(theType, "SourceRecordings.png")
    End Function

    ''' <summary>
    ''' Row indices are compared by value, so with 4 rows and {1, 3} selected the result is {0, 2}.
    ''' </summary>
    Public Sub InvertSelection() Implements DataProvider.InvertSelection
        ' Copied first because the live list is cleared on the next line and then refilled.
        Dim theSelectedRows As ArrayList = DirectCast(KnTableViewRecordings.SelectedRows.Clone(), ArrayList)
        KnTableViewRecordings.SelectedRows.Clear()

        For i As Integer = 0 To _filteredRecordings.Length - 1
            If Not theSelectedRows.Contains(i) Then
                KnTableViewRecordings.SelectedRows.Add(i)
            End If
        Next
        RecordingsList_SelectionChanged(KnTableViewRecordings.SelectedRows)
    End Sub

    Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
        Return False
    End Function

    ''' <summary>
    ''' Flags every scanned recording, including ones hidden by the current search. QueueChanged
    ''' then counts only visible ones, so with 10 recordings and 3 shown the status says 3 will be
    ''' copied, while createTask would take all 10.
    ''' </summary>
    Public Sub QueueAll() Implements DataProvider.QueueAll
        For Each theRecording As AudioRecording In _allRecordings
            theRecording.ShouldCopy = True
        Next

        KnTableViewRecordings.ReloadData()
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Filters first so the label uses the new counts, for example 3 of 10 after a search matching
    ''' three recordings; an empty string restores the full list and the label Search.
    ''' </summary>
    Public Sub SearchStringChanged(ByVal searchString As String) Implements DataProvider.SearchStringChanged
        SearchRecordings(searchString)
        If Me.DataProviderDelegate IsNot Nothing Then
            If ((searchString IsNot Nothing) And (Not searchString = "")) Then
                Me.DataProviderDelegate.searchLabelChanged(Me, _filteredRecordings.Length & " of " & _allRecordings.Length)
            Else
                Me.DataProviderDelegate.searchLabelChanged(Me, "Search")
            End If
        End If

        KnTableViewRecordings.ReloadData()
        QueueChanged()
    End Sub

    ''' <summary>
    ''' When nothing is shown, the existing selection is left as is, but the selection-changed
    ''' handling still runs to refresh menu states and notify observers.
    ''' </summary>
    Public Sub SelectAll() Implements DataProvider.SelectAll
        If _filteredRecordings.Length > 0 Then
            KnTableViewRecordings.SelectedRows.Clear()
            For i = 0 To _filteredRecordings.Length - 1
                KnTableViewRecordings.SelectedRows.Add(i)
            Next

        End If
        RecordingsList_SelectionChanged(KnTableViewRecordings.SelectedRows)

    End Sub

    Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
        Return Nothing
    End Function

    Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse
        'Does nothing; it just needs to comply with App.
    End Sub

    ''' <summary>
    ''' Clears the flags across all recordings, hidden ones too, mirroring QueueAll.
    ''' </summary>
    Public Sub UnqueueAll() Implements DataProvider.UnqueueAll
        For Each theRecording As AudioRecording In _allRecordings
            theRecording.ShouldCopy = False
        Next

        KnTableViewRecordings.ReloadData()
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Refreshes the table, reapplies menu and delegate states for the current selection, and
    ''' recomputes the queue status.
    ''' </summary>
    Public Sub UpdateInterface() Implements DataProvider.UpdateInterface
        KnTableViewRecordings.ReloadData()
        RecordingsList_SelectionChanged(KnTableViewRecordings.SelectedRows)
        QueueChanged()
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Counts queued recordings among the visible ones only and reports them to the delegate. For
    ''' one visible queued recording the text is In 1 recording shown, 1 will be copied; any other
    ''' count takes the plural recordings.
    ''' </summary>
    Private Sub QueueChanged()
        Dim queuedCount As Integer = 0

        For Each theRecording As AudioRecording In _filteredRecordings
            If theRecording.ShouldCopy Then
                queuedCount = queuedCount + 1
            End If
        Next

        If Me.DataProviderDelegate IsNot Nothing Then
            Me.DataProviderDelegate.bottomStatusChanged(Me, "In " & _filteredRecordings.Length & " recording" & IIf(_filteredRecordings.Length = 1, "", "s") & " shown, " & queuedCount & " will be copied")
        End If

        KnTableViewRecordings.ReloadData()
    End Sub
#End Region

#Region "Notifications"
    ''' <summary>
    ''' Besides storing the centre, this subscribes TrackShouldBeShown so the player can ask this
    ''' view to reveal a recording; the Disposed handler removes the observer again.
    ''' </summary>
    Public Sub NotificationCentre(ByRef value As KNNotificationCentre) Implements DataProvider.NotificationCentre
        _notificationCentre = value

        _notificationCentre.AddObserverForNotificationName(AddressOf TrackShouldBeShown, "MediaPlayer_TrackShouldBeShown")
    End Sub


#End Region

#Region "DataCopier"

    ''' <summary>
    ''' Sets the flag on every selected visible row, not just a clicked one; indices are resolved
    ''' through _filteredRecordings.
    ''' </summary>
    Public Sub QueueSelection(ByVal state As Boolean) Implements DataProvider.QueueSelection
        For Each i As Integer In KnTableViewRecordings.SelectedRows
            _filteredRecordings(i).ShouldCopy = state
        Next
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Gathers queued recordings from _allRecordings in scan order, so a search does not drop
    ''' queued items from the copy. The first call creates the task; later calls replace QueuedFiles
    ''' on the same object, so a task handed out earlier sees the new list too.
    ''' </summary>
    Public Function createTask() As CopyTask Implements DataCopier.createTask
        Dim readableFiles As PUCore.Track() = New PUCore.Track() {}
        Dim copyableRecordings As AudioRecording() = New AudioRecording() {}

        For Each aRecording As AudioRecording In _allRecordings
            If aRecording.ShouldCopy Then
                ReDim Preserve copyableRecordings(UBound(copyableRecordings) + 1)
                copyableRecordings(UBound(copyableRecordings)) = aRecording
            End If
        Next

        If _copyTask Is Nothing Then
            _copyTask = New AudioRecordingsCopyTask(copyableRecordings)
        Else
            _copyTask.QueuedFiles = copyableRecordings
        End If

        Return _copyTask
    End Function

#End Region

#Region "KNTableViewDelegate"
    ''' <summary>
    ''' Binds the table to this view for both data and delegate callbacks. The column identifiers
    ''' set here are the keys that ObjectForRow and ColumnHeaderClicked switch on, so renaming one
    ''' means changing all three places.
    ''' </summary>
    Private Sub PrepareRecordingsTableView()
        KnTableViewRecordings.DataSource = Me
        KnTableViewRecordings.TableDelegate = Me

        ' Fixed-width columns set the minimum and maximum to the same width and disable resizing.
        Dim isPlayingColumn As New KNTableColumn("isPlaying", _
                                                 New KNImageCell(), _
                                                 New KNLeopardStyleHeaderCell("", False, False, StringAlignment.Near), _
                                                 Nothing)
        With isPlayingColumn
            .Width = 14
            .MinimumSize = .Width
            .MaximumSize = .Width
            .UserResizable = False
        End With
        KnTableViewRecordings.AddColumn(isPlayingColumn)

        Dim shouldCopyColumn As New KNTableColumn("shouldCopy", _
                                                  New KNCheckBoxCell(), _
                                                  New KNLeopardStyleHeaderCell("", True, False, StringAlignment.Near), _
                                                  Nothing)
        With shouldCopyColumn
            .Width = 28
            .MinimumSize = .Width
            .MaximumSize = .Width
            .UserResizable = False
        End With
        KnTableViewRecordings.AddColumn(shouldCopyColumn)

        Dim fileNameHeader As New KNLeopardStyleHeaderCell("Filename", True, True, StringAlignment.Near)
        fileNameHeader.TextFont = Main._tableViewHeaderFont
        Dim fileNameColumn As New KNTableColumn("filename", _
                                                New KNTextCell(), _
                                                fileNameHeader, _
                                                Nothing)
        With fileNameColumn
            .Width = 175
            .MinimumSize = 100
        End With
        KnTableViewRecordings.AddColumn(fileNameColumn)

        Dim dateHeader As New KNLeopardStyleHeaderCell("Last Modified", True, True, StringAlignment.Far)
        dateHeader.TextFont = Main._tableViewHeaderFont
        Dim dateColumn As New KNTableColumn("date", New KNTextCell(), dateHeader, Nothing)
        With dateColumn
            .Width = 125
            .MaximumSize = .Width
            .MinimumSize = .Width
            .UserResizable = False
        End With
        KnTableViewRecordings.AddColumn(dateColumn)

        Dim sizeHeader As New KNLeopardStyleHeaderCell("Size", True, True, StringAlignment.Near)
        sizeHeader.TextFont = Main._tableViewHeaderFont
        Dim sizeColumn As New KNTableColumn("size", Nothing, sizeHeader, Nothing)
        With sizeColumn
            .Width = 175
            .MinimumSize = 100
        End With
        KnTableViewRecordings.AddColumn(sizeColumn)

        KnTableViewRecordings.CornerCell = New KNLeopardCornerCell(False)

        ' Marks the filename header as the initial ascending sort column.
        KnTableViewRecordings.SetSortColumn(KnTableViewRecordings.ColumnWithIdentifier("filename"), SortOrder.Ascending)
    End Sub

    ''' <summary>
    ''' The row count tracks the filter, so ReloadData must follow any reassignment of
    ''' _filteredRecordings.
    ''' </summary>
    Public Function NumberOfItemsInTableView(ByRef tableView As KNTableView) As Integer Implements KNTableViewDataSource.NumberOfItemsInTableView
        Return _filteredRecordings.Length
    End Function

    ''' <summary>
    ''' Returns a value per column for a row of the visible list; the isPlaying column and any
    ''' unknown identifier get Nothing. Dates are shown with Date.ToString, in the current culture's
    ''' format.
    ''' </summary>
    Public Function ObjectForRow(ByRef tableView As KNTableView, ByRef tableColumn As KNTableColumn, rowIndex As Integer) As Object Implements KNTableViewDataSource.ObjectForRow
        If tableView Is KnTableViewRecordings Then
            Select Case tableColumn.Identifier
                Case "shouldCopy"
                    Return _filteredRecordings(rowIndex).ShouldCopy
                Case "filename"
                    Return _filteredRecordings(rowIndex).Name()
                Case "date"
                    Dim d As Date = _filteredRecordings(rowIndex).LastModified()
                    Return d.ToString()
                Case "size"
                    Return iPodUtils.StorageString(_filteredRecordings(rowIndex).Size())

            End Select
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Sorts the visible array in place and keeps the selection by object rather than by index. The
    ''' selected recordings are captured, the array is sorted, and each one's new index is added
    ''' back. For example, if row 0 is b and the sort gives a, b, the selection moves to row 1.
    ''' </summary>
    Public Function ColumnHeaderClicked(ByRef tableView As KNTableView, ByRef column As KNTableColumn, _
                                        suggestedNewSortOrder As SortOrder) As SortOrder Implements KNTableViewDelegate.ColumnHeaderClicked
        If tableView Is KnTableViewRecordings Then
            Dim theComparer As CopyableFileComparer = Nothing

            Dim selectedRecordings As New ArrayList
            For Each i As Integer In KnTableViewRecordings.SelectedRows
                selectedRecordings.Add(_filteredRecordings(i))
            Next

            Select Case column.Identifier
                Case "filename"
                    theComparer = New CopyableFileComparer(CopyableFileComparer.SortKey.Name, suggestedNewSortOrder)
                Case "date"
                    theComparer = New CopyableFileComparer(CopyableFileComparer.SortKey.LastModified, suggestedNewSortOrder)
                Case "size"
                    theComparer = New CopyableFileComparer(CopyableFileComparer.SortKey.Size, suggestedNewSortOrder)
                Case Else
                    Return SortOrder.None
            End Select

            ' Cleared only after a comparer is chosen, so a column other than filename, date or
            ' size returns SortOrder.None with order and selection untouched.
            KnTableViewRecordings.SelectedRows.Clear()

            Array.Sort(_filteredRecordings, theComparer)

            For Each theRecording As AudioRecording In selectedRecordings
                KnTableViewRecordings.SelectedRows.Add(Array.IndexOf(_filteredRecordings, theRecording))
            Next

            Return suggestedNewSortOrder
        Else
            Return SortOrder.None
        End If
    End Function

    ''' <summary>
    ''' A checkbox click applies the cell's new state to every selected row through QueueSelection,
    ''' rather than only to the row passed in.
    ''' </summary>
    Public Sub CellPerformedAction(row As Integer, ByRef column As KNTableColumn, ByVal cell As KNActionCell) Handles KnTableViewRecordings.CellPerformedAction
        Select Case column.Identifier
            Case "shouldCopy"

                Dim shouldCopy As Boolean
                If cell.State = KNCell.KNCellState.KNCellStateOn Then
                    shouldCopy = True
                Else
                    shouldCopy = False
                End If
                QueueSelection(shouldCopy)
        End Select
    End Sub

    ''' <summary>
    ''' Asks the player to play the clicked row. The media is a fresh PlayableMediaRecording
    ''' wrapper, so this view's playback methods find it again by its Recording().
    ''' </summary>
    Private Sub KnTableViewRecordings_RowDoubleClicked(Row As Integer, ByRef Column As KNTableColumn) Handles KnTableViewRecordings.RowDoubleClicked
        Dim theRecording As AudioRecording = _filteredRecordings(Row)

        Dim _notificationInfo As New Dictionary(Of String, Object)
        _notificationInfo.Add("provider", Me)
        _notificationInfo.Add("media", New PlayableMediaRecording(theRecording))

        _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, _notificationInfo)
    End Sub
#End Region

#Region "Respond to user selection change"

    ''' <summary>
    ''' Recomputes every selection-dependent state and pushes it to both the context menu and the
    ''' delegate. It then posts the selected recordings as items in DataProvider_SelectionChanged.
    ''' </summary>
    Private Sub RecordingsList_SelectionChanged(ByVal rows As ArrayList) Handles KnTableViewRecordings.SelectionChanged
        ' Recording cannot be browsed, so there's no GetInfo here.
        _GetInfoEnabled = False
        If Me.DataProviderDelegate IsNot Nothing Then Me.DataProviderDelegate.getInfoState(Me, _GetInfoEnabled)

        ' True while fewer rows are selected than shown: with 5 shown, 4 selected enables it and 5
        ' disables it.
        _SelectAllEnabled = (rows.Count <= Me._filteredRecordings.Length - 1)
        Me.SelectAllToolStripMenuItem.Enabled = _SelectAllEnabled
        If Me.DataProviderDelegate IsNot Nothing Then Me.DataProviderDelegate.selectAllState(Me, _SelectAllEnabled)

        _DeselectEnabled = (rows.Count > 0)
        Me.DeselectAllToolStripMenuItem.Enabled = _DeselectEnabled
        If Me.DataProviderDelegate IsNot Nothing Then Me.DataProviderDelegate.deselectState(Me, _DeselectEnabled)

        ' Needs a partial selection: with 5 shown, either 0 or 5 selected disables it.
        _InvertSelectionEnabled = ((KnTableViewRecordings.SelectedRows.Count > 0) And (KnTableViewRecordings.SelectedRows.Count < _filteredRecordings.Length))
        Me.InvertToolStripMenuItem.Enabled = _InvertSelectionEnabled
        If Me.DataProviderDelegate IsNot Nothing Then Me.DataProviderDelegate.invertSelectionState(Me, _InvertSelectionEnabled)

        KnTableViewRecordings.ReloadData()

        Dim selection As AudioRecording() = New AudioRecording() {}
        For Each i As Integer In rows
            ReDim Preserve selection(UBound(selection) + 1)
            selection(UBound(selection)) = _filteredRecordings(i)
        Next

        Dim _notificationInfo As New Dictionary(Of String, Object)
        _notificationInfo.Add("provider", Me)
        _notificationInfo.Add("items", selection)
        ' Posted without a null check, so NotificationCentre must have been called before any
        ' selection change.
        _notificationCentre.PostNotificationWithName("DataProvider_SelectionChanged", Me, _notificationInfo)
    End Sub

    Public Function ShouldSelectRow(ByRef tableView As KNTableView, rowIndex As Integer) As Boolean Implements KNTableViewDelegate.ShouldSelectRow
        Return True
    End Function
#End Region

#Region "ContextMenu Responses"
    Private Sub SelectAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        SelectAll()
    End Sub

    Private Sub DeselectAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles DeselectAllToolStripMenuItem.Click
        Deselect()
    End Sub

    Private Sub InvertToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InvertToolStripMenuItem.Click
        InvertSelection()
    End Sub

    Private Sub QueueAllRecordingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles QueueAllRecordingsToolStripMenuItem.Click
        QueueAll()
    End Sub

    Private Sub UnqueueAllRecordingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles UnqueueAllRecordingsToolStripMenuItem.Click
        UnqueueAll()
    End Sub

    ''' <summary>
    ''' Export goes through the delegate instead of calling ExportTrackList here; with no delegate
    ''' set, the menu item does nothing.
    ''' </summary>
    Private Sub ExportTrackListToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportTrackListToolStripMenuItem.Click
        If Me._myDelegate IsNot Nothing Then
            Me._myDelegate.exportTracks(Me)
        End If
    End Sub
#End Region

#Region "PlayableMediaProvider"
    ''' <summary>
    ''' Wraps the first visible recording, or returns Nothing when the list is empty.
    ''' </summary>
    Public Function FirstItem() As PlayableMedia Implements PlayableMediaProvider.FirstItem
        If _filteredRecordings.Length > 0 Then
            Return New PlayableMediaRecording(_filteredRecordings(0))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Steps through the visible order. With 3 visible recordings, current index 1 returns index 2,
    ''' while index 2 or a recording no longer visible returns Nothing. The argument must be a
    ''' PlayableMediaRecording: another type fails the DirectCast, and Nothing fails on Recording().
    ''' </summary>
    Public Function ItemAfter(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemAfter
        If (Array.IndexOf(_filteredRecordings, DirectCast(_currentItem, PlayableMediaRecording).Recording()) <> -1) AndAlso _
           (UBound(_filteredRecordings) > Array.IndexOf(_filteredRecordings, DirectCast(_currentItem, PlayableMediaRecording).Recording())) Then
            Return New PlayableMediaRecording(_filteredRecordings(Array.IndexOf(_filteredRecordings, DirectCast(_currentItem, PlayableMediaRecording).Recording()) + 1))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Index 0 and a recording missing from the visible list (index -1) both return Nothing.
    ''' </summary>
    Public Function ItemBefore(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemBefore
        If Array.IndexOf(_filteredRecordings, DirectCast(_currentItem, PlayableMediaRecording).Recording()) > 0 Then
            Return New PlayableMediaRecording(_filteredRecordings(Array.IndexOf(_filteredRecordings, DirectCast(_currentItem, PlayableMediaRecording).Recording()) - 1))
        End If
        Return Nothing
    End Function

    Public Function LastItem() As PlayableMedia Implements PlayableMediaProvider.LastItem
        If _filteredRecordings.Length > 0 Then
            Return New PlayableMediaRecording(_filteredRecordings(UBound(_filteredRecordings)))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Candidates are the visible recordings minus those already played; when all have been played,
    ''' it returns Nothing. The For Each casts every element to PlayableMediaRecording, so the array
    ''' may hold Nothing entries but no other media type.
    ''' </summary>
    Public Function RandomItemNotInList(ByVal _playedPlayableMedia As PlayableMedia()) As PlayableMedia Implements PlayableMediaProvider.RandomItemNotInList
        Dim _allTracks As New ArrayList(_filteredRecordings)

        For Each _playedItem As PlayableMediaRecording In _playedPlayableMedia
            If ((_playedItem IsNot Nothing) AndAlso (_allTracks.Contains(_playedItem.Recording()))) Then
                _allTracks.Remove(_playedItem.Recording())
            End If
        Next

        If _allTracks.Count > 0 Then
            ' Seeds the generator from the system timer before drawing.
            Randomize()
            ' Rnd returns a value in [0, 1) and Int truncates, so the index spans 0 to Count - 1.
            ' With 3 candidates, Rnd * 3 lies in [0, 3) and truncates to 0, 1 or 2, each equally
            ' likely.
            Dim _newTrackIndex As Integer = CInt(Int(Rnd() * _allTracks.Count))
            Return New PlayableMediaRecording(DirectCast(_allTracks(_newTrackIndex), AudioRecording))
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Reacts only to requests that name this provider. A recording hidden by the search is
    ''' revealed by clearing the search, which resets the label and rebuilds the visible list,
    ''' before it is selected and scrolled to. A recording found in neither list is ignored.
    ''' </summary>
    Public Sub TrackShouldBeShown(ByRef _notification As KNNotification) Implements PlayableMediaProvider.TrackShouldBeShown
        Dim _notificationInfo As Dictionary(Of String, Object) = _notification.Properties

        If _notificationInfo.ContainsKey("provider") Then
            Dim _provider As DataProvider = _notificationInfo.Item("provider")
            If _provider Is Me Then
                If _notificationInfo.ContainsKey("media") AndAlso (_notificationInfo.Item("media") IsNot Nothing) Then
                    Dim _newMedia As PlayableMediaRecording = DirectCast(_notificationInfo.Item("media"), PlayableMediaRecording)

                    If Array.IndexOf(_filteredRecordings, _newMedia.Recording()) <> -1 Then
                        KnTableViewRecordings.SetSelectedRow(Array.IndexOf(_filteredRecordings, _newMedia.Recording()))
                        KnTableViewRecordings.ScrollToRow(Array.IndexOf(_filteredRecordings, _newMedia.Recording()))
                    ElseIf Array.IndexOf(_allRecordings, _newMedia.Recording()) <> -1 Then
                        SearchStringChanged("")
                        KnTableViewRecordings.SetSelectedRow(Array.IndexOf(_filteredRecordings, _newMedia.Recording()))
                        KnTableViewRecordings.ScrollToRow(Array.IndexOf(_filteredRecordings, _newMedia.Recording()))
                    End If
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Unsubscribes from the notification centre so it keeps no handler for a disposed view.
    ''' </summary>
    Private Sub KNAudioRecordingProviderView_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        If Not _notificationCentre Is Nothing Then
            _notificationCentre.RemoveObserver(Me)
        End If
    End Sub
End Class
