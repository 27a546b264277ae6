''' <summary>
''' Adapts a PUCore.Track to PlayableMedia by forwarding title, artist, album and path to the track
''' on every call, so changes to the track show through. IsMovie decides from the track's media
''' type, and Track exposes the wrapped object.
''' </summary>
Public Class PlayableMediaTrack
    Implements PlayableMedia

    Private _track As PUCore.Track

    Public Sub New(_track As PUCore.Track)
        Me._track = _track
    End Sub

    Public Function Title() As String Implements PlayableMedia.Title
        Return _track.Title
    End Function

    Public Function InfoLine2() As String Implements PlayableMedia.InfoLine2
        Return _track.Artist
    End Function

    Public Function InfoLine3() As String Implements PlayableMedia.InfoLine3
        Return _track.Album
    End Function

    Public Function IsMovie() As Boolean Implements PlayableMedia.IsMovie
        ' Only media type codes 2, 6, 32, 64 and 96 count as movies; any other code, 0 included,
        ' gives False.
        Select Case _track.MediaType
            Case 2, 6, 32, 96, 64
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function FilePath() As String Implements PlayableMedia.FilePath
        Return _track.Path
    End Function

    Public ReadOnly Property Track As PUCore.Track
        Get
            Return _track
        End Get
    End Property
End Class
