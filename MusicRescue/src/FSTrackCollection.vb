''' <summary>
''' Holds one set of file-system tracks together with the options chosen for it: whether metadata is
''' forced, whether playlists are rebuilt, whether it is a special playlist, and its name. The
''' values are fixed at construction and only read afterwards, and the lookups map a PUCore track
''' back to the FSTrack that wraps it.
''' </summary>
Public Class FSTrackCollection

    Private _fsTracks() As FSTrack = {}
    Private _forceMeta As Boolean = False
    Private _rebuildPlaylists As Boolean = False
    Private _isSpecialPlaylist As Boolean = False
    Private _playlistName As String = ""

    Public Sub New(ByVal _fsTracks() As FSTrack, ByVal _forceMeta As Boolean, ByVal _rebuildPlaylists As Boolean, ByVal _isSpecialPlaylist As Boolean, Optional ByVal _playlistName As String = "")
        Me._fsTracks = _fsTracks
        Me._forceMeta = _forceMeta
        Me._rebuildPlaylists = _rebuildPlaylists
        Me._isSpecialPlaylist = _isSpecialPlaylist
        Me._playlistName = _playlistName
    End Sub

    Public ReadOnly Property FSTracks() As FSTrack()
        Get
            Return Me._fsTracks
        End Get
    End Property

    Public ReadOnly Property ForceMeta() As Boolean
        Get
            Return Me._forceMeta
        End Get
    End Property

    Public ReadOnly Property RebuildPlaylists() As Boolean
        Get
            Return Me._rebuildPlaylists
        End Get
    End Property

    Public ReadOnly Property IsSpecialPlaylist() As Boolean
        Get
            Return Me._isSpecialPlaylist
        End Get
    End Property

    Public ReadOnly Property PlaylistName() As String
        Get
            Return Me._playlistName
        End Get
    End Property

    Public Function ContainsTrack(ByVal _track As PUCore.Track) As Boolean
        Return (Me.GetFSTrackForTrack(_track) IsNot Nothing)
    End Function

    Public Function GetFSTrackForTrack(ByVal _track As PUCore.Track) As FSTrack

        ' This is a linear scan that considers only entries whose File is a CopyableTrack. It
        ' matches by reference identity (Is), not by equal contents, so the first entry wrapping
        ' that same Track object wins, and Nothing comes back when none does.
        For Each _fsTrack As FSTrack In Me._fsTracks
            If TypeOf _fsTrack.File Is CopyableTrack AndAlso DirectCast(_fsTrack.File, CopyableTrack).Track Is _track Then
                Return _fsTrack
            End If
        Next

        Return Nothing

    End Function

End Class
