''' <summary>
''' One item of the device's library (song, video, podcast episode or audiobook) with the tags its
''' database holds. Playlists and podcasts hold these same instances, so state kept through
''' CustomProperty is shared by every list the track appears in.
''' </summary>
Public Class Track

    ''' <summary>
    ''' The media-type bit flags of the iTunesDB (mhit offset 208), valued as the
    ''' PUCoreConstants.MediaType* constants. Movie is Video's value (2), the one a movie has in
    ''' the iTunesDB and the SQLite libraries. VideoPodcast is Video Or Podcast, SharedTVShow is
    ''' MusicVideo Or TVShow.
    ''' </summary>
    Public Enum MediaTypes As Integer
        Unknown = PUCoreConstants.MediaTypeUnknown
        Audio = PUCoreConstants.MediaTypeAudio
        Video = PUCoreConstants.MediaType5G
        Movie = PUCoreConstants.MediaType5G
        Podcast = PUCoreConstants.MediaTypePodcast
        VideoPodcast = PUCoreConstants.MediaType5GPodcast
        Audiobook = PUCoreConstants.MediaTypeAudiobook
        MusicVideo = PUCoreConstants.MediaTypeMusicVideo
        TVShow = PUCoreConstants.MediaTypeTVShow
        SharedTVShow = PUCoreConstants.MediaTypeSharedTVShow
    End Enum

    Private _customProperties As New Dictionary(Of String, Object)
    ''' <summary>
    ''' The device the file lives on; ReadStreamToFile reads through it. Set by the loaders and by
    ''' iPod.NewTrack.
    ''' </summary>
    Friend Parent As iPod

    ''' <summary>
    ''' The persistent 64-bit database id (mhit dbid), stable across syncs; album art is linked by it.
    ''' </summary>
    Public Property TrackID As Long
    Public Property Title As String
    Public Property Artist As String
    Public Property Album As String
    Public Property AlbumArtist As String
    Public Property Composer As String
    Public Property Genre As String
    Public Property Grouping As String
    Public Property Comment As String
    Public Property Category As String
    Public Property Description As String
    ''' <summary>
    ''' The kind text, such as "MPEG audio file".
    ''' </summary>
    Public Property Type As String
    ''' <summary>
    ''' The full path of the media file: a local path for a disk iPod, a device path for AFC.
    ''' </summary>
    Public Property Path As String
    ''' <summary>
    ''' In bytes.
    ''' </summary>
    Public Property Size As Long
    ''' <summary>
    ''' In milliseconds.
    ''' </summary>
    Public Property Length As Long
    ''' <summary>
    ''' Stars times 20, so 0 to 100.
    ''' </summary>
    Public Property Rating As Integer
    Public Property Playcount As Integer
    Public Property Year As Integer
    ''' <summary>
    ''' The track number, as the 9 of 9/15.
    ''' </summary>
    Public Property Track As Integer
    Public Property TrackOf As Integer
    Public Property Disc As Integer
    Public Property DiscOf As Integer
    Public Property BPM As Integer
    ''' <summary>
    ''' In kbit/s.
    ''' </summary>
    Public Property Bitrate As Integer
    ''' <summary>
    ''' In Hz.
    ''' </summary>
    Public Property SampleRate As Integer
    Public Property Compilation As Boolean
    Public Property LastModified As Date
    ''' <summary>
    ''' The release date a podcast episode shows.
    ''' </summary>
    Public Property DateReleased As Date
    Public Property MediaType As MediaTypes = MediaTypes.Audio
    ''' <summary>
    ''' Nothing when the track has no art.
    ''' </summary>
    Public Property AlbumArtwork As AlbumArt

    ''' <summary>
    ''' The file extension without its dot, as the path spells it ("mp3" for ...\ABCD.mp3).
    ''' </summary>
    Public ReadOnly Property Extension() As String
        Get
            If String.IsNullOrEmpty(Path) Then Return ""
            Dim _dot As Integer = Path.LastIndexOf("."c)
            If _dot < Path.LastIndexOfAny(New Char() {"\"c, "/"c, ":"c}) Then Return ""
            Return Path.Substring(_dot + 1)
        End Get
    End Property

    ''' <summary>
    ''' A store for the program's own per-track state ("shouldCopy", "hasCopied", "isIniTunes").
    ''' A key never set reads as Nothing.
    ''' </summary>
    Public Property CustomProperty(ByVal key As String) As Object
        Get
            Dim _value As Object = Nothing
            SyncLock _customProperties
                _customProperties.TryGetValue(key, _value)
            End SyncLock
            Return _value
        End Get
        Set(ByVal value As Object)
            SyncLock _customProperties
                _customProperties(key) = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' The same store as CustomProperty.
    ''' </summary>
    Default Public Property Item(ByVal key As String) As Object
        Get
            Return CustomProperty(key)
        End Get
        Set(ByVal value As Object)
            CustomProperty(key) = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the media file for reading, through AFC for an AFC device and from the volume
    ''' otherwise. The caller closes the stream.
    ''' </summary>
    Public Function ReadStreamToFile() As IO.Stream
        If TypeOf Parent Is AFCiPod Then
            Return iPhoneFile.OpenRead(DirectCast(Parent, AFCiPod).AFCProvider, Path)
        End If
        Return New IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
    End Function

End Class
