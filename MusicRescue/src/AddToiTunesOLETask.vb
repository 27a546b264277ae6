''' <summary>
''' Adds the files behind a set of track collections to the iTunes library through its COM
''' interface, then offers to recreate playlists for them in iTunes. Start creates the "iTunes" log
''' group and, if there are tracks and iTunes is installed, runs ThreadedAddToiTunes on a new
''' thread. That thread connects, hands each collection to AddCollection and each track to AddTrack,
''' and then runs RebuildPlaylists, which matches the added tracks against the iPod's playlists,
''' lets the user pick which ones to build and creates them through AddPlaylistToiTunes.
''' _taskShouldCancel is set only by the user's dialog answers and is checked by every loop.
''' _iTunesRetryCount counts consecutive COM failures across both add paths. Progress text goes
''' through the Set* helpers, which marshal onto the progress view's thread.
''' </summary>
Public Class AddToiTunesOLETask
    Implements CopyTask

    ''' <summary>
    ''' Created in ConnectToiTunes and released when the worker thread finishes; every library and
    ''' playlist call goes through it.
    ''' </summary>
    Dim iTunesApp As iTunesLib.iTunesApp

    ' Properties
    Dim _fsTrackCollections(-1) As FSTrackCollection
    ''' <summary>
    ''' Tracks of the collection being added right now; AddCollection replaces it for each
    ''' collection and AddTrack indexes into it.
    ''' </summary>
    Dim _fsTracks(-1) As FSTrack
    ''' <summary>
    ''' Copied from the current collection; when True, AddTrack also overwrites the text and
    ''' numbering tags iTunes read from the file.
    ''' </summary>
    Dim _forceMeta As Boolean = False

    Dim _iTunesCopyLogGroup As CopyLogGroup
    Dim _copyProgressView As KNCopyableFileCopyProgress
    Dim _CopyTaskDelegate As CopyTaskDelegate
    ''' <summary>
    ''' Sum of the track counts of all collections; Start does nothing when it is zero.
    ''' </summary>
    Dim _totalTracksToAdd As Integer = 0
    ''' <summary>
    ''' One-based number of the track about to be added, so the first message reads "Adding 1 of N";
    ''' it advances only after a successful add.
    ''' </summary>
    Dim _tracksAdded As Integer = 1
    ''' <summary>
    ''' Set only when the user chooses to cancel in a dialog; Cancel() does not touch it.
    ''' </summary>
    Dim _taskShouldCancel As Boolean = False

    ''' <summary>
    ''' Consecutive COM failures shared by AddTrack and AddPlaylistToiTunes and reset to 0 on any
    ''' success. Counts 0 to 3 each wait a second and retry, so the fifth failure in a row is the
    ''' first that asks the user.
    ''' </summary>
    Dim _iTunesRetryCount As Integer = 0

    ''' <summary>
    ''' Source of the playlists that RebuildPlaylists tries to recreate.
    ''' </summary>
    Dim _iPod As PUCore.iPod

    Public Sub New(ByVal _CopyTaskDelegate As CopyTaskDelegate, ByVal _fsTrackCollections() As FSTrackCollection, ByRef _iPod As PUCore.iPod)
        Me._CopyTaskDelegate = _CopyTaskDelegate

        Me._iPod = _iPod

        ' This goes through copyProgressView, so the progress view is created here if it does not
        ' already exist.
        SetProgressBarIndeterminateState(True)

        ' Set properties
        Me._fsTrackCollections = _fsTrackCollections

        ' For example, collections of 3 and 5 tracks give a total of 8.
        For Each _fsTrackCollection In _fsTrackCollections
            _totalTracksToAdd += _fsTrackCollection.FSTracks.Length
        Next
    End Sub

    ' Connection

    Private Sub ConnectToiTunes()
        ' On failure, logs the error and asks the user. Retry calls this method again, and Cancel
        ' Task sets the cancel flag. Any other dialog result leaves the flag unchanged.
        Try
            iTunesApp = New iTunesLib.iTunesAppClass
            ' Runs only if the constructor yields Nothing; it exits by throwing once cancel is
            ' set, which lands in the Catch below.
            While iTunesApp Is Nothing
                ' Wait
                If _taskShouldCancel Then
                    Throw New Exception
                End If
            End While

            With iTunesApp
                ' Asks iTunes to come to the front when it shows a dialog; the ContinueTask prompt
                ' tells the user to look for exactly such dialogs.
                .ForceToForegroundOnDialog = True
            End With
        Catch ex As Exception
            ' _iTunesCopyLogGroup is assigned in Start, so this method depends on Start having run
            ' first.
            _iTunesCopyLogGroup.addItem(New CopyLogItem("Failed to connect to iTunes", CopyLogItem.ItemStatus.kItemFailed))
            Dim _taskDialog As New TaskDialog
            ' Shown directly from the worker thread, whereas ContinueTask hands its dialog to the
            ' delegate.
            Select Case _taskDialog.ShowDialog("Failed to connect to iTunes", _
                                               "Music Rescue could not communicate with iTunes." & vbNewLine + vbNewLine + _
                                               "If iTunes is currently open, quit iTunes before retrying." & vbNewLine + vbNewLine + _
                                               "More Information:" & vbNewLine + ex.Message, _
                                               TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Critical, _
                                               True, "&Retry", "&Cancel Task", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
                Case TaskDialog.CustomDialogResult.DialogButton1
                    ' Each retry adds one stack frame and, if it fails again, another failure
                    ' entry in the log.
                    ConnectToiTunes()

                Case TaskDialog.CustomDialogResult.DialogButton2
                    _taskShouldCancel = True

            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Builds the "not responding" dialog and lets the delegate show it. It returns True only for
    ''' button 2, Continue; Cancel or any other result returns False, which every caller treats as a
    ''' request to cancel.
    ''' </summary>
    Private Function ContinueTask() As Boolean
        Dim _taskDialog As New TaskDialog
        _taskDialog.TopMost = True

        _taskDialog.Prepare("iTunes not responding", _
                            "Requests from Music Rescue are being ignored.  iTunes could be busy or could be waiting for user input." + _
                            "  Please switch to iTunes and check if there are any dialog boxes that need your attention before continuing.", _
                            TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Exclamation, _
                            False, "C&ancel", "&Continue", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")

        If _CopyTaskDelegate.TaskDialogResult(_taskDialog) = TaskDialog.CustomDialogResult.DialogButton2 Then
            Return True
        End If
        Return False
    End Function


    ' Adding functions

    Private Sub ThreadedAddToiTunes()
        ' A cancel during connection ends the task before anything is added.
        ConnectToiTunes()
        If Not _taskShouldCancel Then
            SetProgressBarIndeterminateState(False)
        Else
            iTunesApp = Nothing
            _CopyTaskDelegate.TaskHasCompleted(Me)
            Exit Sub
        End If

        Dim _collectionIndex As Integer = 0

        ' Add Tracks
        If _fsTrackCollections.Length > 0 Then
            ' Only created when there are collections, so an empty list also skips playlist
            ' rebuilding.
            Dim _AddingTracksCopyGroup As CopyLogGroup
            _AddingTracksCopyGroup = _iTunesCopyLogGroup.addGroup("Adding Tracks")
            ' This stops between collections once cancel is set, and AddCollection's loop stops
            ' between tracks.
            While _collectionIndex <= UBound(_fsTrackCollections) And Not _taskShouldCancel
                AddCollection(_collectionIndex, _AddingTracksCopyGroup)

                _collectionIndex += 1
            End While

            ' Rebuild Playlists
            If Not _taskShouldCancel Then
                ' Playlist rebuilding is skipped entirely if adding was cancelled.
                SetProgressBarIndeterminateState(True)
                SetNumbers("Rebuilding Playlists...")
                SetFile("")

                Dim _RebuildingPlaylistsGroup As CopyLogGroup
                _RebuildingPlaylistsGroup = _iTunesCopyLogGroup.addGroup("Rebuilding Playlists")
                RebuildPlaylists(_RebuildingPlaylistsGroup)
            End If
        End If

        ' The COM reference is dropped before completion is reported.
        iTunesApp = Nothing
        _CopyTaskDelegate.TaskHasCompleted(Me)
    End Sub

    ''' <summary>
    ''' Loads one collection's tracks and force flag into the shared fields that AddTrack reads,
    ''' then adds the tracks in order.
    ''' </summary>
    Private Sub AddCollection(ByVal _index As Integer, ByVal _AddingTracksCopyGroup As CopyLogGroup)
        _fsTracks = New FSTrack() {}
        _fsTracks = _fsTrackCollections(_index).FSTracks
        _forceMeta = _fsTrackCollections(_index).ForceMeta

        Dim _fsTrackIndex As Integer = 0
        While _fsTrackIndex <= UBound(_fsTracks) And Not _taskShouldCancel
            AddTrack(_fsTrackIndex, _AddingTracksCopyGroup)
            _fsTrackIndex += 1
        End While
    End Sub

    ''' <summary>
    ''' Compared against a playlist's Index in PlaylistExists and GetIndexOfPlaylist. A playlist
    ''' whose Index is 1, 2, 3, 5, 6 or 7 never counts as a name match, while Index 4 or 8 can.
    ''' </summary>
    Public Enum SpecialKind
        kKindLibrary = 1
        kKindMusic = 2
        kKindMovies = 3
        kKindTVShows = 5
        kKindPodcasts = 6
        kKindAudiobooks = 7
    End Enum

    ''' <summary>
    ''' Adds one file to the library playlist and stores the first returned track on the FSTrack;
    ''' RebuildPlaylists later uses that stored track. Returns True on success. COM errors lead to a
    ''' timed or user-approved retry of the same track, and any other error skips the track.
    ''' </summary>
    Private Function AddTrack(ByVal _trackIndex As Integer, _addingTracksCopyGroup As CopyLogGroup) As Boolean
        Dim _fsTrack As FSTrack = _fsTracks(_trackIndex)

        SetFile(_fsTrack.File.Name)
        ' Uses the counter before it is incremented, so the bar shows tracks already finished.
        SetProgressBar(_tracksAdded, _totalTracksToAdd)
        SetNumbers("Adding " & _tracksAdded & " of " & _totalTracksToAdd & " Tracks...")

        ' Created as successful up front. On a busy failure it is re-marked as failed and logged
        ' before the retry, so one track can appear several times as failed before its success
        ' entry.
        Dim _addTrackOperationLogItem As New CopyLogItem("Adding file """ & _fsTrack.File.Name & """", CopyLogItem.ItemStatus.kItemSuccessful)

        Try
            Dim _IITOperationStatus As iTunesLib.IITOperationStatus = iTunesApp.LibraryPlaylist.AddFile(_fsTrack.LocalFilePath)
            ' COM collections are one-based, so Item(1) is the first track iTunes returns.
            _fsTrack.iTunesTrack = _IITOperationStatus.Tracks.Item(1)

            ' Track any metadata
            If TypeOf (_fsTrack.File) Is CopyableTrack Then
                Dim _track As PUCore.Track = CType(_fsTrack.File, CopyableTrack).Track
                ' Rating, BPM, play count and the compilation flag are copied whatever _forceMeta
                ' says, and Grouping is copied only when present.
                With _fsTrack.iTunesTrack
                    ' Set meta that can't be forced.
                    .Rating = _track.Rating
                    .BPM = _track.BPM
                    .PlayedCount = _track.Playcount
                    .Compilation = _track.Compilation
                    If Not _track.Grouping Is Nothing Then
                        .Grouping = _track.Grouping
                    End If


                    ' Text tags are overwritten only when the source value is not Nothing, so
                    ' missing tags keep the values iTunes read. Disc, track and year numbers are
                    ' always written, including zeros.
                    If _forceMeta Then
                        If Not _track.Title Is Nothing Then .Name = _track.Title
                        If Not _track.Artist Is Nothing Then .Artist = _track.Artist
                        If Not _track.Album Is Nothing Then .Album = _track.Album
                        If Not _track.Comment Is Nothing Then .Comment = _track.Comment
                        If Not _track.Composer Is Nothing Then .Composer = _track.Composer
                        .DiscNumber = _track.Disc
                        .DiscCount = _track.DiscOf
                        .TrackNumber = _track.Track
                        .TrackCount = _track.TrackOf
                        If Not _track.Genre Is Nothing Then .Genre = _track.Genre
                        .Year = _track.Year
                    End If
                End With
            End If
            ' Progress and the retry count change only on success.
            _tracksAdded += 1
            _addingTracksCopyGroup.addItem(_addTrackOperationLogItem)
            _iTunesRetryCount = 0

            Return True
        Catch ex As System.Runtime.InteropServices.COMException
            ' With the count already at 4, the user chooses between continuing and cancelling.
            If _iTunesRetryCount > 3 Then
                ' Prompt to continue or cancel
                Dim _continueTaskDelegate As New ContinueTaskDelegate(AddressOf ContinueTask)
                ' Continue retries the same track without resetting the count, so every further
                ' failure prompts again until one succeeds.
                If _continueTaskDelegate.Invoke() = True Then
                    ' Wait till they click OK
                    Return AddTrack(_trackIndex, _addingTracksCopyGroup)
                Else
                    ' Stops the remaining tracks and collections, and the playlist stage is
                    ' skipped.
                    _taskShouldCancel = True
                    _addingTracksCopyGroup.addItem(New CopyLogItem("Cancelled", CopyLogItem.ItemStatus.kItemWarning))
                    Return False
                End If
            Else
                ' This attempt is logged as a failure before a silent retry.
                _addTrackOperationLogItem.Status = CopyLogItem.ItemStatus.kItemFailed
                _addTrackOperationLogItem.Title &= " - iTunes is busy"
                _addingTracksCopyGroup.addItem(_addTrackOperationLogItem)
                _iTunesRetryCount += 1

                ' Spins on the worker thread for about 1000 ms of TickCount before retrying.
                Dim _startTime As Long = Environment.TickCount
                While Environment.TickCount < _startTime + 1000
                    ' waste some time before trying again
                End While

                ' Retry.
                Return AddTrack(_trackIndex, _addingTracksCopyGroup)
            End If

        Catch ex As Exception
            ' Non-COM failures are logged and the track is skipped without a retry. _tracksAdded
            ' does not advance, so the next track shows the same number.
            _addingTracksCopyGroup.addItem(New CopyLogItem("Unexpected error: Failed to add """ & _fsTrack.File.Name & """ file may be corrupt", CopyLogItem.ItemStatus.kItemFailed))
            Return False
        End Try
    End Function

    ' Rebuilding Playlists

    Private Delegate Function ContinueTaskDelegate() As Boolean

    ''' <summary>
    ''' Works in three stages. First it pools the tracks of every collection flagged
    ''' RebuildPlaylists, turning special-playlist collections directly into playlists. Next it
    ''' builds one playlist per iPod playlist from the pooled tracks, then shows the selection
    ''' window. Finally it creates each playlist marked ShouldRebuild that has tracks and adds the
    ''' tracks' iTunes entries.
    ''' </summary>
    Private Sub RebuildPlaylists(ByVal _copyLogGroup As CopyLogGroup)
        Dim _collectionIndex As Integer = 0
        Dim _metaPlaylistTracks() As FSTrack = {}
        Dim _metaPlaylists() As FSPlaylist = {}

        ' Create Meta Playlists
        While _collectionIndex <= UBound(_fsTrackCollections)
            With _fsTrackCollections(_collectionIndex)
                If .RebuildPlaylists Then
                    If .IsSpecialPlaylist Then
                        ' Add the special playlists manualy
                        Dim _metaPlaylist As New FSPlaylist(.PlaylistName)
                        _metaPlaylist.FSTracks = .FSTracks
                        ' UBound of an empty array is -1, so the first item lands at index 0; the
                        ' array grows by one per item.
                        ReDim Preserve _metaPlaylists(UBound(_metaPlaylists) + 1)
                        _metaPlaylists(UBound(_metaPlaylists)) = _metaPlaylist
                    End If

                    Dim _trackIndex As Integer = 0
                    ' Every track of a flagged collection goes into the pool that iPod playlists
                    ' are matched against.
                    While _trackIndex < .FSTracks.Length
                        Dim _fsTrack As FSTrack = .FSTracks(_trackIndex)
                        ReDim Preserve _metaPlaylistTracks(UBound(_metaPlaylistTracks) + 1)
                        _metaPlaylistTracks(UBound(_metaPlaylistTracks)) = _fsTrack
                        _trackIndex += 1
                    End While
                End If
            End With
            _collectionIndex += 1
        End While

        ' Create iPod playlists
        ' and add FSTracks that are on the iPod
        ' to new Playlists
        For Each _iPodPlaylist As PUCore.Playlist In _iPod.Playlists
            ' Add all iPod tracks from the playlist
            ' to the new playlists
            Dim _fsPlaylist As New FSPlaylist(_iPodPlaylist.Name)

            ' For each iPod track the first pooled track that matches is added, in iPod order. For
            ' example, iPod tracks A, B, A with A and B pooled give A, B, A, and tracks with no
            ' match are left out.
            For Each _iPodTrack In _iPodPlaylist.Tracks
                For Each _fsTrack In _metaPlaylistTracks
                    If _fsTrack.FSTrackIsiPodTrack(_iPodTrack) Then
                        _fsPlaylist.AddFSTrack(_fsTrack)
                        Exit For
                    End If
                Next
            Next

            ' Ignore the playlist if there are no tracks to rebuild
            If _fsPlaylist.FSTracks.Length > 0 Then
                ' Only playlists with at least one match are offered.
                ReDim Preserve _metaPlaylists(UBound(_metaPlaylists) + 1)
                _metaPlaylists(UBound(_metaPlaylists)) = _fsPlaylist
            End If
        Next

        ' Let the user choose which playlists to rebuild

        If _metaPlaylists.Length > 0 Then
            ' Errors from the selection window are ignored, and building goes ahead with whatever
            ' ShouldRebuild values the playlists hold.
            Try
                Dim _createPlaylistsWindow As New CreatePlaylistsWindow(_metaPlaylists)
                ' The owner is set only while the progress view has a live handle; the window is
                ' shown modally from the worker thread.
                If _copyProgressView.IsHandleCreated AndAlso Not _copyProgressView.IsDisposed Then
                    _createPlaylistsWindow.Owner = _copyProgressView.ParentForm
                End If

                _createPlaylistsWindow.ShowDialog()
            Catch ex As Exception

            End Try
        End If

        ' Records whether any playlist was built, for the warning at the end.
        Dim _somePlaylistsRebuilt As Boolean = False

        For Each _fsPlaylist In _metaPlaylists
            ' Make new playlists in iTunes
            If _fsPlaylist.ShouldRebuild And _fsPlaylist.FSTracks.Length > 0 Then
                ' Each built playlist gets its own log group, which collects the tracks that could
                ' not be added.
                Dim _copyPlaylistGroup As New CopyLogGroup("Rebuilding playlist """ & _fsPlaylist.Name & """")
                _copyLogGroup.addGroup(_copyPlaylistGroup)
                _somePlaylistsRebuilt = True

                ' Create playlist and add tracks
                Dim _userPlaylist As iTunesLib.IITUserPlaylist = Nothing
                SetNumbers("Creating """ & _fsPlaylist.Name & """")
                ' Keeps calling until a playlist comes back or the cancel flag is set.
                While _userPlaylist Is Nothing
                    _userPlaylist = AddPlaylistToiTunes(_fsPlaylist)
                    If _taskShouldCancel Then
                        _copyLogGroup.addItem(New CopyLogItem("Cancelled", CopyLogItem.ItemStatus.kItemFailed))
                        ' The remaining playlists are left unbuilt, and ThreadedAddToiTunes then
                        ' reports completion.
                        Exit Sub
                    End If
                End While

                If Not _userPlaylist Is Nothing Then
                    For Each _fsTrack In _fsPlaylist.FSTracks
                        ' Tracks that failed to add have no iTunes track and are skipped without a
                        ' log entry.
                        If Not _fsTrack.iTunesTrack Is Nothing Then
                            ' Get the iTunesTrack for the fsTrack
                            Try
                                _userPlaylist.AddTrack(_fsTrack.iTunesTrack)
                            Catch ex As Exception
                                ' Reading Name is itself a COM call and may throw, so the fallback
                                ' message leaves the name out.
                                Try
                                    _copyPlaylistGroup.addItem(New CopyLogItem("Could not add """ & _fsTrack.iTunesTrack.Name & """  - " & ex.Message, CopyLogItem.ItemStatus.kItemFailed))
                                Catch ex2 As Exception
                                    _copyPlaylistGroup.addItem(New CopyLogItem("Could not add track  - " & ex.Message, CopyLogItem.ItemStatus.kItemFailed))
                                End Try
                            End Try
                        End If
                    Next
                End If
            End If
        Next

        ' Also logged when the user deselects every playlist or the window was never shown.
        If _somePlaylistsRebuilt = False Then
            _copyLogGroup.addItem(New CopyLogItem("No playlists selected to be rebuilt", CopyLogItem.ItemStatus.kItemWarning))
        End If
    End Sub

    ''' <summary>
    ''' Scans the first source's playlists by name, ignoring any whose Index is a SpecialKind value.
    ''' On any exception the user is asked: Continue scans again, while Cancel sets the cancel flag
    ''' and returns False.
    ''' </summary>
    Private Function PlaylistExists(ByVal _playlistName As String) As Boolean
        Try
            Dim _playlistsExists As Boolean = False
            Dim _iTunesPlaylistIndex As Integer = 0
            ' The count is read once, before the scan starts.
            Dim _totalPlaylistsInTheSource As Integer = iTunesApp.Sources.Item(1).Playlists.Count

            For _playlistIndex = 1 To _totalPlaylistsInTheSource Step 1
                ' VB's And evaluates both sides, so Index is read even when the name differs.
                If iTunesApp.Sources.Item(1).Playlists.Item(_playlistIndex).Name = _playlistName And _
                Not [Enum].IsDefined(GetType(SpecialKind), iTunesApp.Sources.Item(1).Playlists.Item(_playlistIndex).Index) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As System.Exception
            Dim _continueTaskDelegate As New ContinueTaskDelegate(AddressOf ContinueTask)
            If _continueTaskDelegate.Invoke() = False Then
                _taskShouldCancel = True
                Return False
            Else
                Return PlaylistExists(_playlistName)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Uses the same matching rule as PlaylistExists and returns the one-based position, or -1 when
    ''' none matches. It has no Catch, so COM errors reach AddPlaylistToiTunes's handler.
    ''' </summary>
    Private Function GetIndexOfPlaylist(ByVal _playlistName As String) As Integer
        For _playlistIndex = 1 To iTunesApp.Sources.Item(1).Playlists.Count Step 1
            If iTunesApp.Sources.Item(1).Playlists.Item(_playlistIndex).Name = _playlistName And _
            Not [Enum].IsDefined(GetType(SpecialKind), iTunesApp.Sources.Item(1).Playlists.Item(_playlistIndex).Index) Then
                Return _playlistIndex
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the iTunes playlist to fill, chosen by the saved preference when the name already
    ''' exists. It returns Nothing when cancelled, retrying COM failures the same way AddTrack does.
    ''' </summary>
    Private Function AddPlaylistToiTunes(ByVal _fsPlaylist As FSPlaylist) As iTunesLib.IITUserPlaylist
        Try
            Dim _userPlaylist As iTunesLib.IITUserPlaylist = Nothing
            ' A cancel set inside PlaylistExists skips both branches, so Nothing is returned.
            If PlaylistExists(_fsPlaylist.Name) = True And _taskShouldCancel = False Then
                ' Use the action chosen in the preferences
                Select Case Preferences.SharedInstance.GetInt("CopyingPlaylistExistsAction")
                    Case PreferenceKeys.PlaylistExistsActionEnum.kCreateNew
                        ' A second playlist with the same name is created beside the existing one.
                        _userPlaylist = iTunesApp.CreatePlaylist(_fsPlaylist.Name)
                    Case PreferenceKeys.PlaylistExistsActionEnum.kMerge
                        ' Merge reuses the existing playlist, so the tracks are appended to it.
                        _userPlaylist = iTunesApp.Sources.Item(1).Playlists.Item(GetIndexOfPlaylist(_fsPlaylist.Name))
                    Case PreferenceKeys.PlaylistExistsActionEnum.kRenameExisting
                        Dim _existingUserPlaylist As iTunesLib.IITUserPlaylist = iTunesApp.Sources.Item(1).Playlists.Item(GetIndexOfPlaylist(_fsPlaylist.Name))
                        ' For example, an existing "Road Trip" becomes "Road Trip (Previous)" and
                        ' a new "Road Trip" is created.
                        _existingUserPlaylist.Name = _existingUserPlaylist.Name & " (Previous)"
                        _userPlaylist = iTunesApp.CreatePlaylist(_fsPlaylist.Name)
                    Case PreferenceKeys.PlaylistExistsActionEnum.kRenameIncoming
                        ' The new playlist gets a suffix, and the existing one is left untouched.
                        _userPlaylist = iTunesApp.CreatePlaylist(_fsPlaylist.Name & " (From Music Rescue)")
                    Case PreferenceKeys.PlaylistExistsActionEnum.kReplace
                        Dim _existingUserPlaylist As iTunesLib.IITUserPlaylist = iTunesApp.Sources.Item(1).Playlists.Item(GetIndexOfPlaylist(_fsPlaylist.Name))
                        ' The existing playlist is deleted before a new one with the same name is
                        ' made.
                        _existingUserPlaylist.Delete()
                        _userPlaylist = iTunesApp.CreatePlaylist(_fsPlaylist.Name)
                End Select
            ElseIf _taskShouldCancel = False Then
                ' No playlist has this name, so a new one is created.
                _userPlaylist = iTunesApp.CreatePlaylist(_fsPlaylist.Name)
            End If
            ' A success clears the failures counted by either add path.
            _iTunesRetryCount = 0
            Return _userPlaylist
        Catch ex As System.Runtime.InteropServices.COMException
            ' The count is shared with AddTrack, so only consecutive failures across both paths
            ' lead here.
            If _iTunesRetryCount > 3 Then
                ' Prompt to continue or cancel
                Dim _continueTaskDelegate As New ContinueTaskDelegate(AddressOf ContinueTask)
                If _continueTaskDelegate.Invoke() = True Then
                    ' Wait till they click OK
                    Return AddPlaylistToiTunes(_fsPlaylist)
                Else
                    _taskShouldCancel = True
                    Return Nothing
                End If
            Else

                ' Falls through to a one-second wait and a silent retry.
                _iTunesRetryCount += 1

                Dim _startTime As Long = Environment.TickCount
                While Environment.TickCount < _startTime + 1000
                    ' waste some time before trying again
                End While

                ' Retry.
                Return AddPlaylistToiTunes(_fsPlaylist)
            End If
        End Try
    End Function

    ' *** CopyTask code ***

    ' Display

    Public Function copyConfigurationView() As System.Windows.Forms.Control Implements CopyTask.copyConfigurationView
        ' This task has no configuration view.
        Return Nothing
    End Function

    ''' <summary>
    ''' Created lazily and re-created if disposed; the Set* helpers all go through this method.
    ''' </summary>
    Public Function copyProgressView() As System.Windows.Forms.Control Implements CopyTask.copyProgressView
        If _copyProgressView Is Nothing OrElse _copyProgressView.IsDisposed Then
            _copyProgressView = New KNCopyableFileCopyProgress
        End If

        Return _copyProgressView
    End Function

    ''' <summary>
    ''' Uses the large icon of the iTunes executable; theType is not used, and any failure returns
    ''' Nothing.
    ''' </summary>
    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements CopyTask.Icon
        Try
            Dim _iTunesEXELocation As String = iTunesController.SharedInstance.iTunesEXELocation
            If Not _iTunesEXELocation Is Nothing AndAlso Not _iTunesEXELocation = "" Then
                Dim _fileInfo As New IO.FileInfo(_iTunesEXELocation)
                Return IconExtractor.GetLargeIcon(_fileInfo).ToBitmap
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    Public Sub isReadyChanged(ByVal state As Boolean) Implements CopyTask.isReadyChanged
    End Sub

    Public Function isReadyToCopy() As Boolean Implements CopyTask.isReadyToCopy
        ' Always False for this task.
        Return False
    End Function

    Public Function Name() As String Implements CopyTask.Name
        Return "iTunes"
    End Function

    ' Copying

    Public Property QueuedFiles As CopyableFile() Implements CopyTask.QueuedFiles
        Get
            Return Nothing
        End Get
        Set(ByVal value As CopyableFile())

        End Set
    End Property

    Public Property SelectedCopyDestination As CopyDestination Implements CopyTask.SelectedCopyDestination
        Get
            Return Nothing
        End Get
        Set(ByVal value As CopyDestination)

        End Set
    End Property

    Public Property SelectedSortingPreset As SortingPreset Implements CopyTask.SelectedSortingPreset
        Get
            Return Nothing
        End Get
        Set(ByVal value As SortingPreset)

        End Set
    End Property

    Public Property ShouldCopy As Boolean Implements CopyTask.ShouldCopy
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property ShouldRecopyPreviouslyCopied As Boolean Implements CopyTask.ShouldRecopyPreviouslyCopied
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property CopyTaskDelegate As CopyTaskDelegate Implements CopyTask.CopyTaskDelegate
        Get
            Return Nothing
        End Get
        Set(ByVal value As CopyTaskDelegate)

        End Set
    End Property

    ''' <summary>
    ''' The log group has to be created before the thread starts, because both ConnectToiTunes and
    ''' ThreadedAddToiTunes write to it.
    ''' </summary>
    Public Sub Start(ByRef _copyLog As CopyLog) Implements CopyTask.Start
        _iTunesCopyLogGroup = _copyLog.AddGroup("iTunes")

        If _totalTracksToAdd > 0 Then
            SetNumbers("Opening iTunes...")

            If iTunesController.SharedInstance.iTunesIsInstalled Then
                _fsTrackCollections = _fsTrackCollections

                ' Start returns at once, and the thread reports completion when it finishes.
                Dim _monitorThread As New Threading.Thread(AddressOf ThreadedAddToiTunes)
                _monitorThread.Start()
                Exit Sub
            Else
                _iTunesCopyLogGroup.addItem(New CopyLogItem("iTunes is not installed", CopyLogItem.ItemStatus.kItemFailed))
            End If
        Else
            _iTunesCopyLogGroup.addItem(New CopyLogItem("No tracks to add to iTunes", CopyLogItem.ItemStatus.kItemFailed))
        End If
        ' Reached only when no thread was started, so completion is reported synchronously.
        _CopyTaskDelegate.TaskHasCompleted(Me)
    End Sub

    Public Function Status() As String Implements CopyTask.Status
        Return Nothing
    End Function

    Public Property StatusDelegate As StatusDelegate Implements CopyTask.StatusDelegate
        Get
            Return Nothing
        End Get
        Set(ByVal value As StatusDelegate)

        End Set
    End Property

    ' Cancel

    Public Function AllowCancel() As Boolean Implements CopyTask.AllowCancel
        ' Stopping the task happens only through the dialogs that set _taskShouldCancel.
        Return False
    End Function

    Public Sub Cancel() Implements CopyTask.Cancel

    End Sub

    ' *** Thread Safe Property Setting Code ***

    Private Delegate Sub StringPropertyDelegate(ByVal _string As String)

    ''' <summary>
    ''' Each Set* helper re-calls itself through the view's Invoke when called off the view's
    ''' thread, which blocks until the update has run.
    ''' </summary>
    Private Sub SetNumbers(ByVal _string As String)
        If copyProgressView.InvokeRequired Then
            Dim _StringDelegate As New StringPropertyDelegate(AddressOf SetNumbers)
            copyProgressView.Invoke(_StringDelegate, New Object() {_string})
        Else
            _copyProgressView.Numbers = _string
        End If
    End Sub

    Private Sub SetFile(ByVal _string As String)
        If copyProgressView.InvokeRequired Then
            Dim _StringDelegate As New StringPropertyDelegate(AddressOf SetFile)
            copyProgressView.Invoke(_StringDelegate, New Object() {_string})
        Else
            _copyProgressView.File = _string
        End If
    End Sub

    Private Delegate Sub ProgressbarPropertyDelegate(ByVal _curInt As Integer, ByVal _totalInt As Integer)

    Private Sub SetProgressBar(ByVal _currentInt As Integer, ByVal _totalInt As Integer)
        If copyProgressView.InvokeRequired Then
            Dim _StringDelegate As New ProgressbarPropertyDelegate(AddressOf SetProgressBar)
            copyProgressView.Invoke(_StringDelegate, New Object() {_currentInt, _totalInt})
        Else
            ' Clamps so the bar never exceeds its maximum. With a total of 8, the first track
            ' shows 0 and the eighth shows 7.
            If _currentInt > _totalInt Then
                _currentInt = _totalInt
            End If

            _copyProgressView.ProgressMaximum = _totalInt
            _copyProgressView.ProgressValue = _currentInt - 1
        End If
    End Sub

    Private Sub SetTime(ByVal _string As String)
        If copyProgressView.InvokeRequired Then
            Dim _StringDelegate As New StringPropertyDelegate(AddressOf SetTime)
            copyProgressView.Invoke(_StringDelegate, New Object() {_string})
        Else
            _copyProgressView.TimeRemaing = _string
        End If

    End Sub

    Private Delegate Sub BooleanPropertyDelegate(ByVal _state As Boolean)

    ''' <summary>
    ''' Switches the bar between spinning, used while connecting and rebuilding, and counted, used
    ''' while adding tracks.
    ''' </summary>
    Private Sub SetProgressBarIndeterminateState(ByVal _state As Boolean)
        If copyProgressView.InvokeRequired Then
            Dim _BooleanDelegate As New BooleanPropertyDelegate(AddressOf SetProgressBarIndeterminateState)
            copyProgressView.Invoke(_BooleanDelegate, New Object() {_state})

        Else
            _copyProgressView.IndeterminateProgressBar = _state
        End If
    End Sub
End Class
