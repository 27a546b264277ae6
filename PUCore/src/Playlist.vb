''' <summary>
''' Class to represent a playlist, as stored in the mhsd [Type=2] block.
''' </summary>
''' <remarks></remarks>
Public Class Playlist
    ''' <summary>
    ''' This playlist's name
    ''' </summary>
    ''' <remarks></remarks>
    Public Name As String
    ''' <summary>
    ''' This playlist's ID
    ''' </summary>
    ''' <remarks></remarks>
    Friend ID As Long
    ''' <summary>
    ''' Is this the iTunes "Master" playlist?
    ''' </summary>
    ''' <remarks></remarks>
    Friend isMaster As Boolean
    ''' <summary>
    ''' Is this the iTunes Podcasts "Playlist"?
    ''' </summary>
    ''' <remarks></remarks>
    Friend isPodcasts As Boolean
    ''' <summary>
    ''' The timestamp (in seconds, beginning January 1st, 1904GMT) that this playlist was modified at
    ''' </summary>
    ''' <remarks></remarks>
    <CLSCompliant(False)> _
    Public Timestamp_ As UInteger
    ''' <summary>
    ''' The date this playlist was modified.
    ''' </summary>
    Public Property DateModified() As Date
        Get
            ' Timestamp_ counts seconds from midnight on 1 January 1904, so 86400 gives 2 January
            ' 1904. The result has an unspecified Kind.
            Return (New Date(1904, 1, 1)).AddSeconds(Timestamp_)
        End Get
        Set(ByVal value As Date)
            ' Ticks are 100 ns, so dividing by 10,000,000 gives seconds: 00:01:30 on 1 January
            ' 1904 is 900,000,000 ticks, stored as 90. The Double is rounded to a whole second on
            ' assignment, and a date before 1904 gives a negative value that throws
            ' OverflowException.
            Dim delta, DeviceEpoch As Long, newTimestamp As Double
            DeviceEpoch = (New Date(1904, 1, 1)).Ticks
            delta = value.Ticks - DeviceEpoch
            newTimestamp = delta / 10000000
            Timestamp_ = newTimestamp
        End Set
    End Property
    ''' <summary>
    ''' The type of this playlist (not actually supported by this file for reasons of stupidity)
    ''' </summary>
    ''' <remarks></remarks>
    Private [Type] As Integer
    ''' <summary>
    ''' The tracks in this playlist
    ''' </summary>
    ''' <remarks></remarks>
    Public Tracks() As Track

    Public ReadOnly Property MasterPlaylist() As Boolean
        Get
            Return Me.isMaster
        End Get
    End Property

    Public ReadOnly Property PodcastsPlaylist() As Boolean
        Get
            Return Me.isPodcasts
        End Get
    End Property

    ''' <summary>
    ''' Appends at the end. Each call copies the whole array, so adding many tracks one at a time
    ''' grows quadratically in cost.
    ''' </summary>
    Public Sub addTrack(ByRef theTrack As Track)
        ReDim Preserve Tracks(UBound(Tracks) + 1)
        Tracks(UBound(Tracks)) = theTrack
    End Sub

    ''' <summary>
    ''' Index runs from 0 to trackCount, and trackCount appends. Entries from Index onward move up
    ''' one slot.
    ''' </summary>
    Public Sub addTrack(ByRef theTrack As Track, ByVal Index As Integer)
        ReDim Preserve Tracks(UBound(Tracks) + 1)
        ' Walks downward so each entry is copied before the slot above it is overwritten.
        For count = UBound(Tracks) - 1 To Index Step -1
            Tracks(count + 1) = Tracks(count)
        Next
        Tracks(Index) = theTrack
    End Sub
    ''' <summary>
    ''' A row with column 3 non-zero or column 15 equal to 11 is never returned. Only the row with
    ''' column 3 equal to 1 and column 15 equal to 0 supplies the device name. Callers must skip
    ''' Nothing.
    ''' </summary>
    Public Shared Function CreatePlaylistFromSQLiteRow(ByRef playlistRow As System.Data.SQLite.SQLiteDataReader, ByRef parentiPod As iPod) As Playlist
        'This is Playlist flag - master for our use
        If (playlistRow.IsDBNull(3) = False AndAlso playlistRow.GetInt64(3) <> 0) OrElse (playlistRow.IsDBNull(15) = False AndAlso playlistRow.GetInt64(15) = 11) Then
            If playlistRow.GetInt64(15) = 0 AndAlso playlistRow.GetInt64(3) = 1 Then
                parentiPod.Name = playlistRow.GetString(1)
                Return Nothing
            Else
                Return Nothing
            End If
        End If
        ' A non-null column 5 makes the row a SmartPlaylist, built by its own constructor.
        If playlistRow.IsDBNull(5) = False Then
            Dim smartpl As SmartPlaylist = New SmartPlaylist(playlistRow, parentiPod, False)
            Return smartpl
        Else
            Dim suppl As Playlist = New Playlist
            suppl.Name = playlistRow.GetString(1)
            suppl.ID = playlistRow.GetInt64(0)
            Return suppl
        End If

    End Function
    ''' <summary>
    ''' Same rules as CreatePlaylistFromSQLiteRow on the iOS 5 column layout. Column 6 is the flag,
    ''' column 1 is tested against 0 and 11, column 4 is the name, and a non-null column 17 makes a
    ''' SmartPlaylist.
    ''' </summary>
    Public Shared Function CreatePlaylistFromiOS5SQLiteRow(ByRef playlistRow As System.Data.SQLite.SQLiteDataReader, ByRef parentiPod As iPod) As Playlist
        If playlistRow.GetInt64(6) = 1 OrElse playlistRow.GetInt64(1) = 11 Then
            If playlistRow.GetInt64(1) = 0 AndAlso playlistRow.GetInt64(6) = 1 Then
                parentiPod.Name = playlistRow.GetString(4)
                Return Nothing
            Else
                Return Nothing
            End If
        End If

        If playlistRow.IsDBNull(17) = False Then
            Dim smartpl As SmartPlaylist = New SmartPlaylist(playlistRow, parentiPod, True)
            Return smartpl
        Else
            Dim suppl As Playlist = New Playlist
            suppl.Name = playlistRow.GetString(4)
            suppl.ID = playlistRow.GetInt64(0)
            Return suppl
        End If

    End Function

    Public Sub New()
        ' Tracks starts empty rather than Nothing, so UBound returns -1 and trackCount and
        ' addTrack work on a new playlist.
        ReDim Tracks(-1)
    End Sub

    Public ReadOnly Property trackCount() As Integer
        Get
            Return UBound(Me.Tracks) + 1
        End Get
    End Property

    Public Function getTracks() As Track()
        ' Returns the playlist's own array, not a copy, so writing into it changes the playlist.
        Return Me.Tracks
    End Function

    ''' <summary>
    ''' Tracks match by TrackID, not by reference. From the first match onward each later entry
    ''' moves down one slot, then the array shrinks by one: removing B from A, B, C leaves A, C.
    ''' With no match nothing changes.
    ''' </summary>
    Public Sub RemoveTrack(ByVal theTrack As Track)
        Dim match As Boolean
        For count = 0 To Me.Tracks.Length - 1
            If Me.Tracks(count).TrackID = theTrack.TrackID Then
                Me.Tracks(count) = Nothing
                match = True
            End If
            If match And count < Me.Tracks.Length - 1 Then
                Me.Tracks(count) = Me.Tracks(count + 1)
            End If
        Next
        If match = True Then
            'We now have a Nothing entry either in the middle or at the end of the array (END IS NOT GARANTEED)
            ReDim Preserve Me.Tracks(0 To Me.Tracks.Length - 2)
        End If

    End Sub

End Class
