''' <summary>
''' Holds a named playlist as a growable FSTrack array plus a rebuild flag that starts True; tracks
''' are appended one at a time, or the whole array is swapped through FSTracks.
''' </summary>
Public Class FSPlaylist
    Private _playlistName As String
    Private _fsTracks() As FSTrack
    Private _rebuildPlaylist As Boolean

    Public Sub New(ByVal _name As String)
        _fsTracks = New FSTrack() {}
        _rebuildPlaylist = True
        _playlistName = _name
    End Sub

    Public Sub AddFSTrack(_fsTrack As FSTrack)
        ' Each call copies the array into one a slot larger; from the empty start UBound is -1, so
        ' the first track lands at index 0.
        ReDim Preserve _fsTracks(UBound(_fsTracks) + 1)
        _fsTracks(UBound(_fsTracks)) = _fsTrack
    End Sub

    Public Property FSTracks As FSTrack()
        Get
            Return _fsTracks
        End Get
        Set(value As FSTrack())
            _fsTracks = value
        End Set
    End Property

    Public ReadOnly Property Name As String
        Get
            Return _playlistName
        End Get
    End Property

    Public Property ShouldRebuild As Boolean
        Get
            Return _rebuildPlaylist
        End Get
        Set(value As Boolean)
            _rebuildPlaylist = value
        End Set
    End Property
End Class
