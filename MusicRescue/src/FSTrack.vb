''' <summary>
''' Pairs a CopyableFile with the local file path it was given, and can hold an iTunes track that is
''' assigned after construction.
''' </summary>
Public Class FSTrack
    Private _file As CopyableFile
    Private _localFilePath As String
    Private _forceMetaData As Boolean = False
    Private _iTunesTrack As iTunesLib.IITTrack

    Public Sub New(ByVal _file As CopyableFile, ByVal _localFilePath As String)
        Me._file = _file
        Me._localFilePath = _localFilePath
    End Sub

    Public ReadOnly Property [File] As CopyableFile
        Get
            Return _file
        End Get
    End Property

    Public ReadOnly Property LocalFilePath As String
        Get
            Return _localFilePath
        End Get
    End Property

    Public Property iTunesTrack As iTunesLib.IITTrack
        Get
            Return _iTunesTrack
        End Get
        Set(value As iTunesLib.IITTrack)
            _iTunesTrack = value
        End Set
    End Property

    Public Function FSTrackIsiPodTrack(_track As PUCore.Track) As Boolean
        ' True only when the wrapped file is a CopyableTrack whose Track is the very same object
        ' passed in; reference identity is compared, not equality.
        Return TypeOf _file Is CopyableTrack AndAlso DirectCast(_file, CopyableTrack).Track Is _track
    End Function
End Class
