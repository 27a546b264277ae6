Imports System.Data.SQLite

''' <summary>
''' The loaders of the SQLite libraries of iPhones and iPods touch, for local copies of the files
''' (AFCiPod copies them off the device): MediaLibrary.sqlitedb from iOS 5, else the four .itdb
''' files of iTunes Library.itlp. Queries and column positions are PUCoreConstants'.
''' </summary>
Partial Public Class iPod

#Region "SQLite libraries"
    ''' <summary>
    ''' The libraries' dates count seconds from 1 January 2001 (UTC).
    ''' </summary>
    Private Shared ReadOnly SQLiteEpoch As New Date(2001, 1, 1, 0, 0, 0, DateTimeKind.Utc)

    ''' <summary>
    ''' Loads an iOS 5 MediaLibrary.sqlitedb (with its -shm and -wal beside it). False, with nothing
    ''' loaded, when the file is missing or is not such a library.
    ''' </summary>
    Protected Function loadFromLocaliOS5SQLiteDatabase(ByVal path As String) As Boolean
        ' Both public loaders hand their work to LoadSQLiteLibrary as a lambda, so the podcast
        ' grouping after a load and the cleanup after a failure are written once.
        Return LoadSQLiteLibrary(Sub() LoadiOS5Library(path))
    End Function

    ''' <summary>
    ''' Loads the legacy library: Library.itdb with Extras.itdb, Locations.itdb (file locations) and
    ''' Dynamic.itdb (play counts, ratings) attached to it. False, with nothing loaded, on failure.
    ''' </summary>
    Protected Function loadFromLocalLegacySQLiteDatabases(ByVal library As String, ByVal extras As String, ByVal locations As String, ByVal dynamic As String) As Boolean
        Return LoadSQLiteLibrary(Sub() LoadLegacyLibrary(library, extras, locations, dynamic))
    End Function

    ''' <summary>
    ''' Runs the given loader, then groups podcast episodes, and returns True. Only SQLiteException
    ''' and InvalidCastException are turned into False; any other exception type reaches the caller.
    ''' </summary>
    Private Function LoadSQLiteLibrary(ByVal load As Action) As Boolean
        Try
            load()
            ' Grouping runs only after the loader has finished, because it walks every track in
            ' _tracks and needs each one's MediaType already set.
            GroupPodcastsByAlbum()
            Return True
        Catch ex As Exception When TypeOf ex Is SQLiteException OrElse TypeOf ex Is InvalidCastException
            ' Clears the whole collections, not just the entries this load added, so a failed load
            ' leaves the library empty rather than half filled.
            _tracks.Clear()
            _playlists.Clear()
            _podcasts.Clear()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads every item with one open reader and, for each, runs several single-row lookups on the
    ''' same connection. Each track is also indexed by its pid so the playlist pass below can turn
    ''' stored pids back into tracks.
    ''' </summary>
    Private Sub LoadiOS5Library(ByVal path As String)
        Using _db As SQLiteConnection = OpenLibrary(path)
            Dim _byPid As New Dictionary(Of Long, Track)
            Using _command As New SQLiteCommand(kiOS5FetchItemsQuery, _db), _items As SQLiteDataReader = _command.ExecuteReader()
                While _items.Read()
                    Dim _pid As Long = _items.GetInt64(kiOS5ItemPIDColumn)
                    ' When an item has no extra or stats row, FirstRow gives an array of Nothing,
                    ' so the fields read from it become Nothing, or 0 through Number.
                    Dim _extra As Object() = FirstRow(_db, kiOS5FetchItemExtraQuery, _pid)
                    Dim _stats As Object() = FirstRow(_db, kiOS5ItemStatsQuery, _pid)
                    Dim _track As New Track With {.Parent = Me, .TrackID = _pid}
                    ' Each name lookup is keyed by a pid column of the item row; when the lookup
                    ' finds no row, the name comes out as Nothing.
                    _track.Artist = FirstRow(_db, kiOS5ItemArtistNameQuery, _items(kiOS5ItemArtistPIDColumn))(kiOS5ArtistNameColumn)
                    _track.Album = FirstRow(_db, kiOS5ItemAlbumNameQuery, _items(kiOS5ItemAlbumPIDColumn))(kiOS5AlbumNameColumn)
                    _track.AlbumArtist = FirstRow(_db, kiOS5ItemAlbumArtistNameQuery, _items(kiOS5ItemAlbumArtistPIDColumn))(kiOS5AlbumArtistNameColumn)
                    _track.Composer = FirstRow(_db, kiOS5ItemComposerNameQuery, _items(kiOS5ItemComposerPIDColumn))(kiOS5ComposerNameColumn)
                    _track.Genre = FirstRow(_db, kiOS5GenreNameQuery, _items(kiOS5ItemGenreIDColumn))(kiOS5GenreNameColumn)
                    _track.Type = FirstRow(_db, kiOS5KindNameQuery, _items(kiOS5ItemLocationKindIDColumn))(kiOS5KindNameColumn)
                    ' The full path joins the base location's folder with the file location kept
                    ' in the item's extra row; see LocationOnDevice.
                    _track.Path = LocationOnDevice(FirstRow(_db, kiOS5ItemBaseLocationQuery, _items(kiOS5ItemBaseLocationIDColumn))(kiOS5BaseLocationPathColumn), _extra(kiOS5ItemExtraLocationColumn))
                    _track.Disc = Number(_items(kiOS5ItemDiscNumberColumn))
                    _track.Track = Number(_items(kiOS5ItemTrackNumberColumn))
                    _track.Title = _extra(kiOS5ItemExtraTitleColumn)
                    _track.DiscOf = Number(_extra(kiOS5ItemExtraDiscCountColumn))
                    _track.TrackOf = Number(_extra(kiOS5ItemExtraTrackCountColumn))
                    _track.Size = Number(_extra(kiOS5ItemExtraFileSizeColumn))
                    _track.LastModified = SQLiteDate(_extra(kiOS5ItemExtraDateModifiedColumn))
                    _track.Year = Number(_extra(kiOS5ItemExtraYearColumn))
                    _track.Length = Number(_extra(kiOS5ItemExtraTotalTimeMSColumn))
                    _track.BPM = Number(_extra(kiOS5ItemExtraBPMColumn))
                    _track.Comment = _extra(kiOS5ItemExtraCommentColumn)
                    _track.Grouping = _extra(kiOS5ItemExtraGroupingColumn)
                    ' The long description wins; the short one is used only when the long one is
                    ' NULL, since FirstRow has turned NULL into Nothing. An empty long description
                    ' is kept as it is.
                    _track.Description = If(_extra(kiOS5ItemExtraLongDescriptionColumn), _extra(kiOS5ItemExtraDescriptionColumn))
                    ' Any nonzero value counts as a compilation, not only 1.
                    _track.Compilation = Number(_extra(kiOS5ItemExtraIsCompilationColumn)) <> 0
                    _track.SampleRate = Number(_extra(kiOS5ItemExtraSampleRateColumn))
                    _track.Bitrate = Number(_extra(kiOS5ItemExtraBitRateColumn))
                    SetMediaType(_track, Number(_extra(kiOS5ItemExtraMediaKindColumn)), Number(_extra(kiOS5ItemExtraIsPodcastColumn)) <> 0)
                    _track.Playcount = Number(_stats(kiOS5ItemStatsPlayCountUserColumn))
                    _track.Rating = Number(_stats(kiOS5ItemStatsUserRatingColumn))
                    _tracks.Add(_track)
                    ' A repeated pid keeps the later track in the index, while both tracks stay in
                    ' _tracks.
                    _byPid(_pid) = _track
                End While
            End Using

            ' A playlist's members are one blob of 64-bit item pids, in playlist order.
            Using _command As New SQLiteCommand(kiOS5FetchPlaylistsQuery, _db), _rows As SQLiteDataReader = _command.ExecuteReader()
                While _rows.Read()
                    Dim _playlist As Playlist = Playlist.CreatePlaylistFromiOS5SQLiteRow(_rows, Me)
                    ' Rows for which CreatePlaylistFromiOS5SQLiteRow returns Nothing are skipped
                    ' and never added to _playlists.
                    If _playlist Is Nothing Then Continue While
                    ' The members blob comes from a separate query keyed by the playlist's ID. If
                    ' there is no row or the blob is NULL, _data is Nothing and the playlist is
                    ' added with no tracks.
                    Dim _data As Byte() = FirstRow(_db, kiOS5FetchPlaylistItemsQuery, _playlist.ID)(kiOS5PlaylistItemDataColumn)
                    If _data IsNot Nothing Then
                        ' Walks the blob 8 bytes at a time, and a tail shorter than 8 bytes is
                        ' ignored. For example, a 20-byte blob is read at offsets 0 and 8 only. A
                        ' blob under 8 bytes gives no iterations. BitConverter reads in the
                        ' machine's byte order.
                        For _offset As Integer = 0 To _data.Length - 8 Step 8
                            Dim _member As Track = Nothing
                            ' Pids with no loaded track are dropped silently, and a pid listed
                            ' twice adds its track twice.
                            If _byPid.TryGetValue(BitConverter.ToInt64(_data, _offset), _member) Then _playlist.addTrack(_member)
                        Next
                    End If
                    _playlists.Add(_playlist)
                End While
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' All three extra files are attached to one connection under the schema names extras,
    ''' locations and dynamic, which the queries below can then use. The attaches must come before
    ''' any query.
    ''' </summary>
    Private Sub LoadLegacyLibrary(ByVal library As String, ByVal extras As String, ByVal locations As String, ByVal dynamic As String)
        Using _db As SQLiteConnection = OpenLibrary(library)
            Attach(_db, extras, "extras")
            Attach(_db, locations, "locations")
            Attach(_db, dynamic, "dynamic")
            ' Podcast pids are gathered before the item pass because SetMediaType needs to know,
            ' for each item, whether it is an episode.
            Dim _podcastPids As New HashSet(Of Long)
            Using _command As New SQLiteCommand(fetchPodcastTracksQuery, _db), _rows As SQLiteDataReader = _command.ExecuteReader()
                While _rows.Read()
                    _podcastPids.Add(_rows.GetInt64(kPodcastInfoPidColumn))
                End While
            End Using

            Dim _byPid As New Dictionary(Of Long, Track)
            Using _command As New SQLiteCommand(fetchItemsQuery, _db), _items As SQLiteDataReader = _command.ExecuteReader()
                While _items.Read()
                    Dim _pid As Long = _items.GetInt64(kItemPIDColumn)
                    Dim _location As Object() = FirstRow(_db, fetchLocationInfoQuery, _pid)
                    Dim _format As Object() = FirstRow(_db, fetchAvInfoQuery, _pid)
                    Dim _stats As Object() = FirstRow(_db, fetchItemStatsQuery, _pid)
                    ' Type is set to empty text because this library path has no kind-name lookup.
                    Dim _track As New Track With {.Parent = Me, .TrackID = _pid, .Type = ""}
                    _track.Title = Text(_items, kItemTitleColumn)
                    _track.Album = Text(_items, kItemAlbumColumn)
                    _track.Artist = Text(_items, kItemArtistColumn)
                    _track.AlbumArtist = Text(_items, kItemAlbumArtistColumn)
                    _track.Description = Text(_items, kItemTrackDescriptionColumn)
                    _track.Grouping = Text(_items, kItemGroupingColumn)
                    _track.Composer = Text(_items, kItemComposerColumn)
                    _track.Comment = Text(_items, kItemCommentColumn)
                    _track.Length = Number(_items(kItemTotalTimeMsColumn))
                    _track.Track = Number(_items(kItemTrackNumberColumn))
                    _track.TrackOf = Number(_items(kItemTrackTotalColumn))
                    _track.Year = Number(_items(kItemYearColumn))
                    _track.BPM = Number(_items(kItemBPMColumn))
                    _track.Disc = Number(_items(kItemDiscNumberColumn))
                    _track.DiscOf = Number(_items(kItemDiscTotalColumn))
                    ' Podcast status comes from membership in the set built above, not from a
                    ' column of the item row.
                    SetMediaType(_track, Number(_items(kItemMediaKindColumn)), _podcastPids.Contains(_pid))
                    _track.LastModified = SQLiteDate(_items(kItemDateModifiedColumn))
                    _track.Compilation = Number(_items(kItemIsCompilationColumn)) <> 0
                    _track.Genre = FirstRow(_db, fetchGenreInfoQuery, _items(kItemGenreIdColumn))(kGenreMapGenreNameColumn)
                    ' With no location row, both arguments are Nothing, so LocationOnDevice
                    ' returns Nothing and the track has no path.
                    _track.Path = LocationOnDevice(FirstRow(_db, fetchBaseLocationQuery, _location(kLocationBaseIdColumn))(kBaseLocationPathColumn), _location(kLocationLocationColumn))
                    _track.Size = Number(_location(kLocationFileSizeColumn))
                    _track.Bitrate = Number(_format(kAvFormatInfoBitrateColumn))
                    _track.SampleRate = Number(_format(kAvFormatInfoSamplerateColumn))
                    _track.Playcount = Number(_stats(kStatsUserPlayCountColumn))
                    _track.Rating = Number(_stats(kStatsRatingColumn))
                    _tracks.Add(_track)
                    _byPid(_pid) = _track
                End While
            End Using

            Using _command As New SQLiteCommand(fetchPlaylistsQuery, _db), _rows As SQLiteDataReader = _command.ExecuteReader()
                While _rows.Read()
                    Dim _playlist As Playlist = Playlist.CreatePlaylistFromSQLiteRow(_rows, Me)
                    If _playlist Is Nothing Then Continue While
                    ' Members are keyed by their physical order, so they are added in that order
                    ' whatever order the query returns them in. For example, rows (5, A) and (2,
                    ' B) give B and then A. A repeated order value keeps the last track read.
                    Dim _members As New SortedList(Of Long, Track)
                    Using _itemsCommand As New SQLiteCommand(fetchPlaylistItemsQuery, _db)
                        ' The parameter is unnamed, so it binds to the query's single positional
                        ' placeholder.
                        _itemsCommand.Parameters.Add(New SQLiteParameter With {.Value = _playlist.ID})
                        Using _items As SQLiteDataReader = _itemsCommand.ExecuteReader()
                            While _items.Read()
                                Dim _member As Track = Nothing
                                If _byPid.TryGetValue(_items.GetInt64(kItemToContainerItemPidColumn), _member) Then _members(_items.GetInt64(kItemToContainerPhysicalOrderColumn)) = _member
                            End While
                        End Using
                    End Using
                    For Each _member As Track In _members.Values
                        _playlist.addTrack(_member)
                    Next
                    ' The playlist is added even when none of its members matched a loaded track.
                    _playlists.Add(_playlist)
                End While
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Opens a library file, which must exist. The callers build Windows paths; under Mono the
    ''' file system layer maps their "\" but SQLite opens the file itself, so it gets "/".
    ''' </summary>
    Private Shared Function OpenLibrary(ByVal path As String) As SQLiteConnection
        ' Turns the Windows-style path into a Unix one only when the platform's separator is "/".
        ' On Windows the path is left untouched.
        If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
        ' FailIfMissing makes a missing file raise SQLiteException instead of creating an empty
        ' database, and LoadSQLiteLibrary turns that exception into False.
        Dim _db As New SQLiteConnection(New SQLiteConnectionStringBuilder With {.DataSource = path, .FailIfMissing = True}.ToString())
        _db.Open()
        Return _db
    End Function

    Private Shared Sub Attach(ByVal db As SQLiteConnection, ByVal path As String, ByVal name As String)
        If IO.Path.DirectorySeparatorChar = "/"c Then path = path.Replace("\"c, "/"c)
        ' Checked up front because SQLite's ATTACH creates a new empty database for a missing
        ' file. Raising SQLiteException makes the whole load fail through LoadSQLiteLibrary.
        If Not IO.File.Exists(path) Then Throw New SQLiteException("The library file " & path & " is missing.")
        ' A schema name cannot be bound as a parameter, so it is joined into the SQL text; only
        ' the fixed names from LoadLegacyLibrary are passed here.
        Using _command As New SQLiteCommand("ATTACH DATABASE ? AS " & name, db)
            _command.Parameters.Add(New SQLiteParameter With {.Value = path})
            _command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The first row query gives for the one parameter id, with NULLs as Nothing; all Nothing
    ''' when there is no row (or id is Nothing).
    ''' </summary>
    Private Shared Function FirstRow(ByVal db As SQLiteConnection, ByVal query As String, ByVal id As Object) As Object()
        Using _command As New SQLiteCommand(query, db)
            ' A Nothing id is sent as DBNull.
            _command.Parameters.Add(New SQLiteParameter With {.Value = If(id, DBNull.Value)})
            Using _reader As SQLiteDataReader = _command.ExecuteReader()
                ' The array is sized from FieldCount before reading, so callers can index it by
                ' column constant whether or not a row came back.
                Dim _row(_reader.FieldCount - 1) As Object
                ' Only the first row is read; any further rows are ignored.
                If _reader.Read() Then _reader.GetValues(_row)
                For _column As Integer = 0 To _row.Length - 1
                    ' DBNull becomes Nothing so that callers' If() fallbacks and Is Nothing checks
                    ' see missing values.
                    If IsDBNull(_row(_column)) Then _row(_column) = Nothing
                Next
                Return _row
            End Using
        End Using
    End Function

    Private Shared Function Text(ByVal reader As SQLiteDataReader, ByVal column As Integer) As String
        If reader.IsDBNull(column) Then Return Nothing
        Return reader.GetString(column)
    End Function

    ''' <summary>
    ''' A numeric column's value; 0 for NULL.
    ''' </summary>
    Private Shared Function Number(ByVal value As Object) As Long
        ' Any other value goes through Convert.ToInt64, so a real value such as 3.7 rounds to 4.
        If value Is Nothing OrElse IsDBNull(value) Then Return 0
        Return Convert.ToInt64(value)
    End Function

    ''' <summary>
    ''' The local date of a library timestamp; the empty date for NULL or 0 (never).
    ''' </summary>
    Private Shared Function SQLiteDate(ByVal value As Object) As Date
        ' Returning Nothing from a Date function gives the default date, Date.MinValue.
        If Number(value) = 0 Then Return Nothing
        ' For example, 86400 gives 2 January 2001 at 00:00 UTC, which is then shifted to local
        ' time.
        Return SQLiteEpoch.AddSeconds(Number(value)).ToLocalTime()
    End Function

    ''' <summary>
    ''' A file's device path from its base folder ("iTunes_Control/Music/F00") and location in it.
    ''' </summary>
    Private Function LocationOnDevice(ByVal baseFolder As String, ByVal location As String) As String
        ' Without a file location there is no path, whatever the base folder.
        If location Is Nothing Then Return Nothing
        ' Slashes at either end of the base folder are trimmed before joining. For example,
        ' "/iTunes_Control/Music/F00/" and "ABCD.mp3" give BasePath &
        ' "iTunes_Control/Music/F00/ABCD.mp3". Every "/" in the result, including any in BasePath,
        ' then becomes DirectorySeparator.
        Return (BasePath & If(baseFolder, "").Trim("/"c) & "/" & location).Replace("/", DirectorySeparator)
    End Function

    ''' <summary>
    ''' media_kind holds the iTunesDB media flags; podcast episodes also get the podcast flag.
    ''' </summary>
    Private Shared Sub SetMediaType(ByVal item As Track, ByVal mediaKind As Long, ByVal isPodcast As Boolean)
        ' A zero media kind leaves the track's current MediaType unchanged.
        If mediaKind <> 0 Then item.MediaType = CType(mediaKind, Track.MediaTypes)
        ' The podcast flag is ORed in, so the flags taken from media_kind are kept.
        If isPodcast Then item.MediaType = item.MediaType Or Track.MediaTypes.Podcast
    End Sub

    ''' <summary>
    ''' For a library without podcast groups (the SQLite ones, an iTunesDB without them): the
    ''' episodes are gathered into one Podcast per show (album).
    ''' </summary>
    Private Sub GroupPodcastsByAlbum()
        ' Shows are matched by exact album text through this local dictionary, so tracks whose
        ' albums differ only in case go to separate shows.
        Dim _shows As New Dictionary(Of String, Podcast)
        For Each _track As Track In _tracks
            If (_track.MediaType And Track.MediaTypes.Podcast) = 0 Then Continue For
            ' Episodes with no album are all filed under one show named "Podcasts".
            Dim _show As String = If(String.IsNullOrEmpty(_track.Album), "Podcasts", _track.Album)
            If Not _shows.ContainsKey(_show) Then
                ' IDs count from 1 in the order shows are first met in _tracks. For example,
                ' albums X, Y, X give X the ID 1 and Y the ID 2.
                _shows(_show) = New Podcast With {.Name = _show, .ID = _shows.Count + 1}
                _podcasts.Add(_shows(_show))
            End If
            _shows(_show).addTrack(_track)
        Next
    End Sub
#End Region

End Class
