Imports System.IO
Imports System.Text

''' <summary>
''' A disk-mode iPod (a volume holding iPod_Control) and its library, read at construction from the
''' binary iTunesDB: tracks, playlists and smart playlists, podcasts, and album art from the
''' ArtworkDB. AFCiPod derives from it and overrides the members that reach the device; the SQLite
''' loaders live in the other part of this class.
''' </summary>
Partial Public Class iPod

#Region "Instance variables"
    Private Const mhsdTypeTrackList As Integer = 1
    Private Const mhsdTypePlaylist As Integer = 2
    Private Const mhsdTypePodcastList As Integer = 3

    Protected _connected As Boolean
    Protected AutodetectedSerialNumber As String
    Protected AutodetectedType As PUCoreConstants.iPodType
    ''' <summary>
    ''' Extensions (without the dot) of files in the Music folders that are read from their ID3
    ''' tags when the database does not list them. Nothing scans nothing.
    ''' </summary>
    Protected TypesToScanForID3 As String()
    Protected myMusicFolders As String() = {}

    Private _reference As iPodReference
    Private _name As String
    ''' <summary>
    ''' The library as loaded; the loaders fill these, the public members hand out copies.
    ''' </summary>
    Friend _tracks As New List(Of Track)
    Friend _playlists As New List(Of Playlist)
    Friend _podcasts As New List(Of Podcast)
    Private _artworkFormats As New List(Of ImageFormat)
#End Region

#Region "Construction"
    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Reads the whole library. A missing iTunesDB throws FileNotFoundException and a truncated or
    ''' damaged one InvalidDataException; an unreadable ArtworkDB only loses the art and is reported
    ''' through PUCore's NonFatalExceptionRaised.
    ''' </summary>
    Public Sub New(ByVal ref As iPodReference, ByVal typesToID3Scan As String())
        MyBase.New()
        _reference = ref
        _connected = True
        AutodetectedSerialNumber = ref.SerialNumber
        AutodetectedType = ref.Type
        TypesToScanForID3 = typesToID3Scan
        If Directory.Exists(BasePath & "iPod_Control\Music") Then myMusicFolders = Directory.GetDirectories(BasePath & "iPod_Control\Music")

        Dim _dbPath As String = BasePath & "iPod_Control\iTunes\iTunesDB"
        If Not File.Exists(_dbPath) Then
            Throw New FileNotFoundException("This iPod has no music library: iPod_Control\iTunes\iTunesDB is missing.", _dbPath)
        End If
        Using _reader As New BinaryReader(New FileStream(_dbPath, FileMode.Open, FileAccess.Read, FileShare.Read))
            parseiTunesDB(BasePath, _reader)
        End Using
        AddUnlistedFilesFromID3()
        parseArtworkDB()
    End Sub
#End Region

#Region "Device"
    Public Overridable ReadOnly Property Type() As PUCoreConstants.iPodType
        Get
            Return AutodetectedType
        End Get
    End Property

    Public Overridable ReadOnly Property FriendlyType() As String
        Get
            If AutodetectedType = PUCoreConstants.iPodType.kiPodTypeUnknown Then Return "iPod"
            Return "iPod " & AutodetectedType.ToString().Substring("kiPodType".Length)
        End Get
    End Property

    Public Overridable Function SupportedForWriting() As Boolean
        Return True
    End Function

    Public Overridable Function SupportedForReading() As Boolean
        Return True
    End Function

    Public Overridable Function SupportedForSparseArtwork() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The FireWire GUID as 16 hex digits, or Nothing when SysInfo does not give it.
    ''' </summary>
    Public Overridable ReadOnly Property FWID() As String
        Get
            If _reference Is Nothing Then Return Nothing
            Return _reference.FWID
        End Get
    End Property

    ''' <summary>
    ''' The name iTunes gave the iPod (its library playlist), else the reference's name.
    ''' </summary>
    Public Overridable Property Name() As String
        Get
            If String.IsNullOrEmpty(_name) AndAlso _reference IsNot Nothing Then Return _reference.Name
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Overridable ReadOnly Property SerialNumber() As String
        Get
            Return AutodetectedSerialNumber
        End Get
    End Property

    ''' <summary>
    ''' In bytes, from the volume the iPod is mounted as; 0 when the volume cannot be read.
    ''' </summary>
    Public Overridable ReadOnly Property FreeSpace() As Long
        Get
            Dim _volume As DriveInfo = VolumeOf(BasePath)
            If _volume Is Nothing Then Return 0
            Return _volume.AvailableFreeSpace
        End Get
    End Property

    Public Overridable ReadOnly Property Capacity() As Long
        Get
            Dim _volume As DriveInfo = VolumeOf(BasePath)
            If _volume Is Nothing Then Return 0
            Return _volume.TotalSize
        End Get
    End Property

    Public Overridable ReadOnly Property UsedSpace() As Long
        Get
            Return Capacity - FreeSpace
        End Get
    End Property

    ''' <summary>
    ''' The volume root, with its trailing separator ("E:\").
    ''' </summary>
    Public Overridable ReadOnly Property BasePath() As String
        Get
            If _reference Is Nothing Then Return ""
            Return _reference.Location
        End Get
    End Property

    Public Overridable ReadOnly Property DirectorySeparator() As String
        Get
            Return "\"
        End Get
    End Property

    ''' <summary>
    ''' The same root as BasePath.
    ''' </summary>
    Public ReadOnly Property Drive() As String
        Get
            Return BasePath
        End Get
    End Property

    ''' <summary>
    ''' False once a disk iPod's volume is gone.
    ''' </summary>
    Public ReadOnly Property isConnected() As Boolean
        Get
            Return _connected AndAlso (_reference Is Nothing OrElse Directory.Exists(BasePath & "iPod_Control"))
        End Get
    End Property

    Public Overridable Function FileExists(ByVal path As String) As Boolean
        Return File.Exists(path)
    End Function

    Public Overridable Function DirectoryExists(ByVal path As String) As Boolean
        Return Directory.Exists(path)
    End Function

    Public Overridable Sub CreateDirectory(ByVal path As String)
        Directory.CreateDirectory(path)
    End Sub

    ''' <summary>
    ''' The mounted volume whose root is the longest prefix of path (on Windows the drive itself,
    ''' under Mono the mount point holding the folder), or Nothing.
    ''' </summary>
    Friend Shared Function VolumeOf(ByVal path As String) As DriveInfo
        Dim _best As DriveInfo = Nothing
        Try
            Dim _full As String = IO.Path.GetFullPath(path.Replace("\", IO.Path.DirectorySeparatorChar))
            For Each _drive As DriveInfo In DriveInfo.GetDrives()
                If _drive.IsReady AndAlso _full.StartsWith(_drive.RootDirectory.FullName, StringComparison.OrdinalIgnoreCase) AndAlso _
                        (_best Is Nothing OrElse _drive.RootDirectory.FullName.Length > _best.RootDirectory.FullName.Length) Then _best = _drive
            Next
        Catch ex As Exception
        End Try
        Return _best
    End Function
#End Region

#Region "Library"
    ''' <summary>
    ''' Every item (music, video, podcast, audiobook) as a new array.
    ''' </summary>
    Public ReadOnly Property Tracks() As Track()
        Get
            Return _tracks.ToArray()
        End Get
    End Property

    ''' <summary>
    ''' All playlists, the library (master) and podcasts playlists included.
    ''' </summary>
    Public ReadOnly Property Playlists() As Playlist()
        Get
            Return _playlists.ToArray()
        End Get
    End Property

    Public ReadOnly Property Podcasts() As Podcast()
        Get
            Return _podcasts.ToArray()
        End Get
    End Property

    Public ReadOnly Property TrackCount() As Integer
        Get
            Return _tracks.Count
        End Get
    End Property

    ''' <summary>
    ''' The playlists a user sees: the library and podcasts playlists are not counted.
    ''' </summary>
    Public ReadOnly Property PlaylistCount() As Integer
        Get
            Return _playlists.FindAll(Function(p) Not p.MasterPlaylist AndAlso Not p.PodcastsPlaylist).Count
        End Get
    End Property

    Public ReadOnly Property PodcastCount() As Integer
        Get
            Return _podcasts.Count
        End Get
    End Property

    ''' <summary>
    ''' Adds the template's playlist under name, after the loaded ones.
    ''' </summary>
    Public Function NewPlaylist(ByVal name As String, ByVal template As iPodPlaylist) As Playlist
        Dim _playlist As Playlist = template.NewPlaylist()
        _playlist.Name = name
        For Each _other As Playlist In _playlists
            If _other.ID >= _playlist.ID Then _playlist.ID = _other.ID + 1
        Next
        _playlists.Add(_playlist)
        Return _playlist
    End Function

    ''' <summary>
    ''' Adds the template's track to Tracks with a TrackID no other track has.
    ''' </summary>
    Public Function NewTrack(ByVal template As iPodTrack) As Track
        Dim _track As Track = template.NewTrack()
        _track.Parent = Me
        For Each _other As Track In _tracks
            If _other.TrackID >= _track.TrackID Then _track.TrackID = _other.TrackID + 1
        Next
        _tracks.Add(_track)
        Return _track
    End Function

    ''' <summary>
    ''' An empty artwork entry of this iPod; setting its Picture fits it to ArtworkImageFormats.
    ''' </summary>
    Public Function CreateArtwork() As AlbumArt
        Return New AlbumArt(0, 0, Me)
    End Function
#End Region

#Region "iTunesDB"
    ''' <summary>
    ''' Reads a binary iTunesDB from the reader's position to its end. basePath prefixes the files'
    ''' locations; empty uses BasePath. The track list is read before the playlists whatever their
    ''' order in the file.
    ''' </summary>
    Friend Sub parseiTunesDB(ByVal basePath As String, ByVal reader As BinaryReader)
        Try
            ParseLibrary(basePath, reader.ReadBytes(CInt(reader.BaseStream.Length - reader.BaseStream.Position)))
        Catch ex As Exception When TypeOf ex Is IndexOutOfRangeException OrElse TypeOf ex Is ArgumentException
            Throw New InvalidDataException("The music library on this iPod is damaged or incomplete.", ex)
        End Try
    End Sub

    Private Sub ParseLibrary(ByVal basePath As String, ByVal db As Byte())
        If db.Length < 12 OrElse Tag(db, 0) <> "mhbd" Then Throw New InvalidDataException("The music library on this iPod is not an iTunesDB.")
        Dim _dbEnd As Integer = ChunkEnd(db, 0, "mhbd", db.Length)
        Dim _root As String = If(String.IsNullOrEmpty(basePath), Me.BasePath, basePath)
        Dim _sets As New List(Of Integer)
        Dim _position As Integer = I32(db, 4)
        While _position < _dbEnd
            _sets.Add(_position)
            _position = ChunkEnd(db, _position, "mhsd", _dbEnd)
        End While
        Dim _byID As New Dictionary(Of Integer, Track)
        For Each _set As Integer In _sets
            If I32(db, _set + 12) = mhsdTypeTrackList Then ParseTrackList(db, _set + I32(db, _set + 4), ChunkEnd(db, _set, "mhsd", _dbEnd), _root, _byID)
        Next
        Dim _hasPodcastList As Boolean = _sets.Exists(Function(s) I32(db, s + 12) = mhsdTypePodcastList)
        For Each _set As Integer In _sets
            Dim _type As Integer = I32(db, _set + 12)
            If _type = mhsdTypePlaylist OrElse _type = mhsdTypePodcastList Then
                ParsePlaylistList(db, _set + I32(db, _set + 4), ChunkEnd(db, _set, "mhsd", _dbEnd), _type = mhsdTypePodcastList, _hasPodcastList, _byID)
            End If
        Next
        If _podcasts.Count = 0 Then GroupPodcastsByAlbum()
    End Sub

    ''' <summary>
    ''' The mhlt and its mhit records; key is the per-database track id that playlist items use.
    ''' </summary>
    Private Sub ParseTrackList(ByVal db As Byte(), ByVal position As Integer, ByVal setEnd As Integer, ByVal root As String, ByVal byID As Dictionary(Of Integer, Track))
        If position + 12 > setEnd OrElse Tag(db, position) <> "mhlt" Then Throw Damaged("mhlt", position)
        Dim _count As Integer = I32(db, position + 8)
        position += I32(db, position + 4)
        For _index As Integer = 1 To _count
            Dim _end As Integer = ChunkEnd(db, position, "mhit", setEnd)
            Dim _header As Integer = I32(db, position + 4)
            If _header < 156 Then Throw Damaged("mhit", position)
            Dim _track As New Track
            _track.Parent = Me
            _track.Compilation = db(position + 30) <> 0
            _track.Rating = db(position + 31)
            _track.LastModified = MacDate(db, position + 32)
            _track.Size = U32(db, position + 36)
            _track.Length = U32(db, position + 40)
            _track.Track = I32(db, position + 44)
            _track.TrackOf = I32(db, position + 48)
            _track.Year = I32(db, position + 52)
            _track.Bitrate = I32(db, position + 56)
            _track.SampleRate = CInt(U32(db, position + 60) >> 16)
            _track.Playcount = I32(db, position + 80)
            _track.Disc = I32(db, position + 92)
            _track.DiscOf = I32(db, position + 96)
            _track.TrackID = BitConverter.ToInt64(db, position + 112)
            _track.BPM = BitConverter.ToUInt16(db, position + 122)
            _track.DateReleased = MacDate(db, position + 140)
            ' The media type came with database version 0x0c; older files hold audio only, and 0
            ' (listed as both audio and video) counts as audio.
            If _header >= 212 AndAlso I32(db, position + 208) <> 0 Then _track.MediaType = CType(I32(db, position + 208), Track.MediaTypes)
            byID(I32(db, position + 16)) = _track

            Dim _child As Integer = position + _header
            For _string As Integer = 1 To I32(db, position + 12)
                Dim _childEnd As Integer = ChunkEnd(db, _child, "mhod", _end)
                Dim _text As String = MhodString(db, _child, _childEnd)
                Select Case I32(db, _child + 12)
                    Case 1 : _track.Title = _text
                    Case 2 : _track.Path = root & _text.TrimStart(":"c).Replace(":", DirectorySeparator)
                    Case 3 : _track.Album = _text
                    Case 4 : _track.Artist = _text
                    Case 5 : _track.Genre = _text
                    Case 6 : _track.Type = _text
                    Case 8 : _track.Comment = _text
                    Case 9 : _track.Category = _text
                    Case 12 : _track.Composer = _text
                    Case 13 : _track.Grouping = _text
                    Case 14 : _track.Description = _text
                    Case 22 : _track.AlbumArtist = _text
                End Select
                _child = _childEnd
            Next
            _tracks.Add(_track)
            position = _end
        Next
    End Sub

    ''' <summary>
    ''' The mhlp and its mhyp records. Children are walked one record at a time: an mhip is followed
    ''' by its own mhods (type 100 position, or type 1 naming a podcast group), whether or not its
    ''' length counts them. From the podcast list (mhsd type 3) only the podcast groups are taken;
    ''' the playlists come from the playlist list (type 2).
    ''' </summary>
    Private Sub ParsePlaylistList(ByVal db As Byte(), ByVal position As Integer, ByVal setEnd As Integer, ByVal isPodcastList As Boolean, ByVal hasPodcastList As Boolean, ByVal byID As Dictionary(Of Integer, Track))
        If position + 12 > setEnd OrElse Tag(db, position) <> "mhlp" Then Throw Damaged("mhlp", position)
        Dim _count As Integer = I32(db, position + 8)
        position += I32(db, position + 4)
        For _index As Integer = 1 To _count
            Dim _end As Integer = ChunkEnd(db, position, "mhyp", setEnd)
            Dim _isPodcasts As Boolean = db(position + 42) <> 0
            If isPodcastList AndAlso Not _isPodcasts Then
                position = _end
                Continue For
            End If
            Dim _name As String = Nothing
            Dim _smart As Dictionary(Of String, Object) = Nothing
            Dim _rules As Dictionary(Of String, Object) = Nothing
            Dim _members As New List(Of Track)
            Dim _groups As New List(Of Podcast)
            Dim _unnamedGroup As Podcast = Nothing
            Dim _child As Integer = position + I32(db, position + 4)
            While _child < _end
                If Tag(db, _child) = "mhip" Then
                    ChunkEnd(db, _child, "mhip", _end)
                    _unnamedGroup = Nothing
                    If (BitConverter.ToUInt16(db, _child + 16) And &H100) <> 0 Then
                        _unnamedGroup = New Podcast With {.ID = I32(db, _child + 20), .Timestamp_ = I32(db, _child + 28)}
                        _groups.Add(_unnamedGroup)
                    ElseIf byID.ContainsKey(I32(db, _child + 24)) Then
                        Dim _track As Track = byID(I32(db, _child + 24))
                        _members.Add(_track)
                        Dim _groupID As Integer = I32(db, _child + 32)
                        Dim _group As Podcast = _groups.Find(Function(g) g.ID = _groupID)
                        If _group IsNot Nothing Then _group.addTrack(_track)
                    End If
                    _child += I32(db, _child + 4)
                Else
                    Dim _childEnd As Integer = ChunkEnd(db, _child, "mhod", _end)
                    Select Case I32(db, _child + 12)
                        Case 1
                            If _unnamedGroup IsNot Nothing Then
                                _unnamedGroup.Name = MhodString(db, _child, _childEnd)
                                _unnamedGroup = Nothing
                            ElseIf _name Is Nothing Then
                                _name = MhodString(db, _child, _childEnd)
                            End If
                        Case 50
                            _smart = New Dictionary(Of String, Object) From {
                                {"liveUpdating", db(_child + 24) <> 0}, {"enableRules", db(_child + 25) <> 0}, {"enableLimits", db(_child + 26) <> 0},
                                {"limitType", CInt(db(_child + 27))}, {"limitSort", CInt(db(_child + 28))}, {"limitValue", U32(db, _child + 32)},
                                {"matchChecked", db(_child + 36) <> 0}, {"reverseLimitSort", db(_child + 37) <> 0}}
                        Case 51
                            Dim _data(_childEnd - _child - 25) As Byte
                            Array.Copy(db, _child + 24, _data, 0, _data.Length)
                            _rules = ParseSmartPlaylistRulesInData(_data)
                    End Select
                    _child = _childEnd
                End If
            End While

            If _isPodcasts AndAlso (isPodcastList OrElse Not hasPodcastList) Then
                For Each _group As Podcast In _groups
                    If _group.Name Is Nothing Then _group.Name = "Podcast"
                    If _group.trackCount > 0 Then _podcasts.Add(_group)
                Next
            End If
            If Not isPodcastList Then
                Dim _playlist As Playlist
                If _smart IsNot Nothing Then
                    _smart("operatorOr") = _rules IsNot Nothing AndAlso CBool(_rules("operatorOr"))
                    _smart("rules") = If(_rules Is Nothing, New List(Of Dictionary(Of String, Object)), _rules("rules"))
                    _playlist = New SmartPlaylist(_smart)
                Else
                    _playlist = New Playlist
                End If
                _playlist.Name = _name
                _playlist.ID = BitConverter.ToInt64(db, position + 28)
                _playlist.Timestamp_ = U32(db, position + 24)
                _playlist.isMaster = db(position + 20) <> 0
                _playlist.isPodcasts = _isPodcasts
                _playlist.Tracks = _members.ToArray()
                If _playlist.isMaster Then Name = _name
                _playlists.Add(_playlist)
            End If
            position = _end
        Next
    End Sub

    ''' <summary>
    ''' Parses smart-playlist criteria in the "SLst" form (big-endian after the tag), as held by
    ''' the rules mhod and by the smart_criteria column of the SQLite libraries. The result has
    ''' "operatorOr" and "rules", each rule carrying every key SmartPlaylistRule may read. Nothing
    ''' when the data is not SLst or ends early.
    ''' </summary>
    Friend Function ParseSmartPlaylistRulesInData(ByVal data As Byte()) As Dictionary(Of String, Object)
        Try
            If data Is Nothing OrElse data.Length < 136 OrElse Encoding.ASCII.GetString(data, 0, 4) <> "SLst" Then Return Nothing
            Dim _rules As New List(Of Dictionary(Of String, Object))
            Dim _position As Integer = 136
            For _index As Integer = 1 To BE32(data, 8)
                Dim _action As Integer = BE32(data, _position + 4)
                Dim _length As Integer = BE32(data, _position + 52)
                Dim _rule As New Dictionary(Of String, Object) From {
                    {"fieldType", BE32(data, _position)}, {"actionType", _action}, {"ruleValue", Nothing},
                    {"fromValue", 0UL}, {"fromDate", 0L}, {"fromUnits", 0UL}, {"toValue", 0UL}, {"toDate", 0L}, {"toUnits", 0UL}}
                If (_action And &H1000000) <> 0 Then
                    _rule("ruleValue") = Encoding.BigEndianUnicode.GetString(data, _position + 56, _length)
                Else
                    If _length < 48 Then Return Nothing
                    _rule("fromValue") = BE64(data, _position + 56)
                    _rule("fromDate") = BitConverter.ToInt64(BitConverter.GetBytes(BE64(data, _position + 64)), 0)
                    _rule("fromUnits") = BE64(data, _position + 72)
                    _rule("toValue") = BE64(data, _position + 80)
                    _rule("toDate") = BitConverter.ToInt64(BitConverter.GetBytes(BE64(data, _position + 88)), 0)
                    _rule("toUnits") = BE64(data, _position + 96)
                End If
                _rules.Add(_rule)
                _position += 56 + _length
            Next
            Return New Dictionary(Of String, Object) From {{"operatorOr", BE32(data, 12) = 1}, {"rules", _rules}}
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The name of the library (master) playlist, which is the name iTunes gave the iPod; Nothing
    ''' when the file cannot be read that far. Reads no tracks.
    ''' </summary>
    Friend Shared Function ReadLibraryName(ByVal path As String) As String
        Try
            Dim _db As Byte() = File.ReadAllBytes(path)
            Dim _dbEnd As Integer = ChunkEnd(_db, 0, "mhbd", _db.Length)
            Dim _set As Integer = I32(_db, 4)
            While _set < _dbEnd AndAlso I32(_db, _set + 12) <> mhsdTypePlaylist
                _set = ChunkEnd(_db, _set, "mhsd", _dbEnd)
            End While
            Dim _list As Integer = _set + I32(_db, _set + 4)
            Dim _playlist As Integer = _list + I32(_db, _list + 4)
            Dim _playlistEnd As Integer = ChunkEnd(_db, _playlist, "mhyp", _dbEnd)
            Dim _child As Integer = _playlist + I32(_db, _playlist + 4)
            While _child < _playlistEnd AndAlso Tag(_db, _child) = "mhod"
                Dim _childEnd As Integer = ChunkEnd(_db, _child, "mhod", _playlistEnd)
                If I32(_db, _child + 12) = 1 Then Return MhodString(_db, _child, _childEnd)
                _child = _childEnd
            End While
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
#End Region

#Region "Artwork"
    ''' <summary>
    ''' The thumbnail formats the ArtworkDB uses; one 140x140 format (F1016) when it names none, so
    ''' that pictures set through CreateArtwork still keep a rep.
    ''' </summary>
    Friend Function ArtworkImageFormats() As ImageFormat()
        If _artworkFormats.Count = 0 Then _artworkFormats.Add(New ImageFormat(1016, 140, 140))
        Return _artworkFormats.ToArray()
    End Function

    ''' <summary>
    ''' The thumbnail file of one format, opened for reading and writing (created when absent).
    ''' </summary>
    Friend Overridable Function StreamForImageFormat(ByRef format As ImageFormat) As Stream
        Return New FileStream(BasePath & "iPod_Control\Artwork\F" & format.Correlation & "_1.ithmb", FileMode.OpenOrCreate, FileAccess.ReadWrite)
    End Function

    Friend Overridable Sub parseArtworkDB()
        Dim _path As String = BasePath & "iPod_Control\Artwork\ArtworkDB"
        If Not File.Exists(_path) Then Exit Sub
        Try
            Using _reader As New BinaryReader(New FileStream(_path, FileMode.Open, FileAccess.Read, FileShare.Read))
                parseArtworkDBWithStream(_reader)
            End Using
        Catch ex As IOException
            ReportArtworkFailure(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the ArtworkDB record by record: each mhii is one picture of the track whose dbid it
    ''' names, each mhni inside it one rep (a thumbnail in F&lt;correlation&gt;_1.ithmb). A damaged
    ''' file loses all art but the library stays; the failure goes to NonFatalExceptionRaised.
    ''' </summary>
    Friend Sub parseArtworkDBWithStream(ByVal reader As BinaryReader)
        Try
            Dim _db As Byte() = reader.ReadBytes(CInt(reader.BaseStream.Length - reader.BaseStream.Position))
            Dim _end As Integer = ChunkEnd(_db, 0, "mhfd", _db.Length)
            Dim _byID As New Dictionary(Of Long, Track)
            For Each _track As Track In _tracks
                _byID(_track.TrackID) = _track
            Next
            Dim _art As AlbumArt = Nothing
            Dim _position As Integer = 0
            While _position < _end
                Dim _tag As String = Tag(_db, _position)
                Select Case _tag
                    Case "mhfd", "mhsd", "mhli", "mhla", "mhlf"
                        _position += I32(_db, _position + 4)
                    Case "mhii"
                        ChunkEnd(_db, _position, _tag, _end)
                        _art = New AlbumArt(U32(_db, _position + 16), BitConverter.ToInt64(_db, _position + 20), Me)
                        _art.IsInDB = True
                        If _byID.ContainsKey(_art.trackID) Then _byID(_art.trackID).AlbumArtwork = _art
                        _position += I32(_db, _position + 4)
                    Case "mhod"
                        Dim _kind As Integer = BitConverter.ToUInt16(_db, _position + 12)
                        _position = If(_kind = 2 OrElse _kind = 5, _position + I32(_db, _position + 4), ChunkEnd(_db, _position, _tag, _end))
                    Case "mhni"
                        ChunkEnd(_db, _position, _tag, _end)
                        Dim _rep As New ArtworkRep(Me)
                        _rep.Correlation = I32(_db, _position + 16)
                        _rep.Offset = I32(_db, _position + 20)
                        _rep.Length = I32(_db, _position + 24)
                        _rep.Height = BitConverter.ToUInt16(_db, _position + 32)
                        _rep.Width = BitConverter.ToUInt16(_db, _position + 34)
                        If _art IsNot Nothing Then _art.AddArtworkRep(_rep)
                        If Not _artworkFormats.Exists(Function(f) f.Correlation = _rep.Correlation) Then _artworkFormats.Add(New ImageFormat(_rep.Correlation, _rep.Width, _rep.Height))
                        _position += I32(_db, _position + 4)
                    Case "mhif", "mhia", "mhba"
                        _position = ChunkEnd(_db, _position, _tag, _end)
                    Case Else
                        Throw Damaged(_tag, _position)
                End Select
            End While
        Catch ex As Exception
            ReportArtworkFailure(ex)
        End Try
    End Sub

    Private Shared Sub ReportArtworkFailure(ByVal ex As Exception)
        ex.Source = PUCoreConstants.ArtworkDBExceptionSource
        Try
            PUCore.Core().RaiseNonFatalExeptionWithException(ex)
        Catch _noCore As Exception
        End Try
    End Sub
#End Region

#Region "ID3"
    ''' <summary>
    ''' Adds the files of the Music folders whose extension is in TypesToScanForID3 and which no
    ''' track points at, with the tags of their ID3 header (v2.3/2.4, else v1; the file name as title
    ''' when there is none).
    ''' </summary>
    Private Sub AddUnlistedFilesFromID3()
        If TypesToScanForID3 Is Nothing OrElse TypesToScanForID3.Length = 0 Then Exit Sub
        Dim _listed As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each _track As Track In _tracks
            If _track.Path IsNot Nothing Then _listed.Add(FolderAndName(_track.Path))
        Next
        Dim _nextID As Long = 1
        For Each _track As Track In _tracks
            _nextID = Math.Max(_nextID, _track.TrackID + 1)
        Next
        For Each _folder As String In myMusicFolders
            For Each _file As String In Directory.GetFiles(_folder)
                Dim _extension As String = Path.GetExtension(_file).TrimStart("."c)
                If Array.Exists(TypesToScanForID3, Function(e) String.Equals(e, _extension, StringComparison.OrdinalIgnoreCase)) AndAlso Not _listed.Contains(FolderAndName(_file)) Then
                    Dim _track As Track = ReadID3(_file)
                    _track.Parent = Me
                    _track.TrackID = _nextID
                    _nextID += 1
                    _tracks.Add(_track)
                End If
            Next
        Next
    End Sub

    Private Shared Function FolderAndName(ByVal path As String) As String
        Dim _parts() As String = path.Split("\"c, "/"c, ":"c)
        If _parts.Length < 2 Then Return path
        Return _parts(_parts.Length - 2) & "/" & _parts(_parts.Length - 1)
    End Function

    Private Shared Function ReadID3(ByVal fileName As String) As Track
        Dim _track As New Track With {.Path = fileName, .Size = New FileInfo(fileName).Length, .Type = "MPEG audio file"}
        Dim _data As Byte() = File.ReadAllBytes(fileName)
        If _data.Length > 10 AndAlso Encoding.ASCII.GetString(_data, 0, 3) = "ID3" AndAlso (_data(3) = 3 OrElse _data(3) = 4) Then
            Dim _end As Integer = Math.Min(_data.Length, 10 + Synchsafe(_data, 6))
            Dim _position As Integer = 10
            While _position + 10 <= _end AndAlso _data(_position) <> 0
                Dim _id As String = Encoding.ASCII.GetString(_data, _position, 4)
                Dim _size As Integer = If(_data(3) = 4, Synchsafe(_data, _position + 4), BE32(_data, _position + 4))
                If _size <= 0 OrElse _position + 10 + _size > _end Then Exit While
                Dim _text As String = ID3Text(_data, _position + 10, _size)
                Select Case _id
                    Case "TIT2" : _track.Title = _text
                    Case "TPE1" : _track.Artist = _text
                    Case "TALB" : _track.Album = _text
                    Case "TPE2" : _track.AlbumArtist = _text
                    Case "TCON" : _track.Genre = _text
                    Case "TCOM" : _track.Composer = _text
                    Case "TYER", "TDRC" : Integer.TryParse(Left(_text, 4), _track.Year)
                    Case "TRCK" : Integer.TryParse(_text.Split("/"c)(0), _track.Track)
                    Case "TPOS" : Integer.TryParse(_text.Split("/"c)(0), _track.Disc)
                End Select
                _position += 10 + _size
            End While
        ElseIf _data.Length >= 128 AndAlso Encoding.ASCII.GetString(_data, _data.Length - 128, 3) = "TAG" Then
            Dim _latin As Encoding = Encoding.GetEncoding(28591)
            _track.Title = _latin.GetString(_data, _data.Length - 125, 30).TrimEnd(Chr(0), " "c)
            _track.Artist = _latin.GetString(_data, _data.Length - 95, 30).TrimEnd(Chr(0), " "c)
            _track.Album = _latin.GetString(_data, _data.Length - 65, 30).TrimEnd(Chr(0), " "c)
            Integer.TryParse(_latin.GetString(_data, _data.Length - 35, 4), _track.Year)
        End If
        If String.IsNullOrEmpty(_track.Title) Then _track.Title = Path.GetFileNameWithoutExtension(fileName)
        Return _track
    End Function

    ''' <summary>
    ''' A text frame: its first byte names the encoding (0 Latin-1, 1 UTF-16 with BOM, 2 UTF-16BE,
    ''' 3 UTF-8).
    ''' </summary>
    Private Shared Function ID3Text(ByVal data As Byte(), ByVal start As Integer, ByVal size As Integer) As String
        Dim _encoding As Encoding
        Select Case data(start)
            Case 1 : _encoding = If(size > 2 AndAlso data(start + 1) = &HFE, Encoding.BigEndianUnicode, Encoding.Unicode)
            Case 2 : _encoding = Encoding.BigEndianUnicode
            Case 3 : _encoding = Encoding.UTF8
            Case Else : _encoding = Encoding.GetEncoding(28591)
        End Select
        Return _encoding.GetString(data, start + 1, size - 1).Trim(ChrW(&HFEFF), Chr(0))
    End Function

    Private Shared Function Synchsafe(ByVal data As Byte(), ByVal start As Integer) As Integer
        Return (CInt(data(start)) << 21) Or (CInt(data(start + 1)) << 14) Or (CInt(data(start + 2)) << 7) Or data(start + 3)
    End Function
#End Region

#Region "Reading records"
    Private Shared Function Tag(ByVal db As Byte(), ByVal position As Integer) As String
        If position < 0 OrElse position + 4 > db.Length Then Throw Damaged("record", position)
        Return Encoding.ASCII.GetString(db, position, 4)
    End Function

    Private Shared Function I32(ByVal db As Byte(), ByVal position As Integer) As Integer
        Return BitConverter.ToInt32(db, position)
    End Function

    Private Shared Function U32(ByVal db As Byte(), ByVal position As Integer) As UInteger
        Return BitConverter.ToUInt32(db, position)
    End Function

    Private Shared Function BE32(ByVal data As Byte(), ByVal position As Integer) As Integer
        Return (CInt(data(position)) << 24) Or (CInt(data(position + 1)) << 16) Or (CInt(data(position + 2)) << 8) Or data(position + 3)
    End Function

    Private Shared Function BE64(ByVal data As Byte(), ByVal position As Integer) As ULong
        Return (CULng(CUInt(BE32(data, position) And &HFFFFFFFFL)) << 32) Or CULng(CUInt(BE32(data, position + 4) And &HFFFFFFFFL))
    End Function

    ''' <summary>
    ''' Seconds since 1 January 1904 as a date; 0 (never) stays the empty date.
    ''' </summary>
    Private Shared Function MacDate(ByVal db As Byte(), ByVal position As Integer) As Date
        Dim _seconds As UInteger = U32(db, position)
        If _seconds = 0 Then Return Nothing
        Return (New Date(1904, 1, 1)).AddSeconds(_seconds)
    End Function

    ''' <summary>
    ''' Checks the record at position is a tag record lying wholly inside limit, and returns where it
    ''' ends.
    ''' </summary>
    Private Shared Function ChunkEnd(ByVal db As Byte(), ByVal position As Integer, ByVal expected As String, ByVal limit As Integer) As Integer
        If position + 12 > limit OrElse Tag(db, position) <> expected Then Throw Damaged(expected, position)
        Dim _header As Integer = I32(db, position + 4)
        Dim _total As Integer = I32(db, position + 8)
        If _header < 12 OrElse _total < _header OrElse _total > limit - position Then Throw Damaged(expected, position)
        Return position + _total
    End Function

    ''' <summary>
    ''' The text of a string mhod: UTF-16LE after a 16-byte sub-header (UTF-8 when its first field is
    ''' 2), or plain UTF-8 for the podcast URL types 15 and 16. Nothing for other kinds.
    ''' </summary>
    Private Shared Function MhodString(ByVal db As Byte(), ByVal position As Integer, ByVal mhodEnd As Integer) As String
        Dim _type As Integer = I32(db, position + 12)
        Dim _header As Integer = I32(db, position + 4)
        If _type = 15 OrElse _type = 16 Then Return Encoding.UTF8.GetString(db, position + _header, mhodEnd - position - _header)
        If _type >= 50 OrElse _type = 17 OrElse _type = 32 Then Return Nothing
        Dim _length As Integer = I32(db, position + _header + 4)
        If _length < 0 OrElse position + _header + 16 + _length > mhodEnd Then Throw Damaged("mhod", position)
        Return If(I32(db, position + _header) = 2, Encoding.UTF8, Encoding.Unicode).GetString(db, position + _header + 16, _length)
    End Function

    Private Shared Function Damaged(ByVal record As String, ByVal position As Integer) As InvalidDataException
        Return New InvalidDataException("The music library on this iPod is damaged or incomplete (" & record & " record at byte " & position & ").")
    End Function
#End Region

End Class
