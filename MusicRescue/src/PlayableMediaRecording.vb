''' <summary>
''' Adapts an AudioRecording to the PlayableMedia interface. The title comes from the recording's
''' Name and the file path from its Path, both read on each call. The second and third info lines
''' are always Nothing, IsMovie always returns False, and Recording hands back the wrapped object.
''' </summary>
Public Class PlayableMediaRecording
    Implements PlayableMedia
    Private _audioRecording As AudioRecording

    Public Sub New(_audioRecording As AudioRecording)
        Me._audioRecording = _audioRecording
    End Sub

    Public Function Title() As String Implements PlayableMedia.Title
        Return _audioRecording.Name
    End Function

    Public Function InfoLine2() As String Implements PlayableMedia.InfoLine2
        Return Nothing
    End Function

    Public Function InfoLine3() As String Implements PlayableMedia.InfoLine3
        Return Nothing
    End Function

    Public Function IsMovie() As Boolean Implements PlayableMedia.IsMovie

        Return False
    End Function


    Public Function Recording() As AudioRecording
        Return _audioRecording
    End Function

    Public Function FilePath() As String Implements PlayableMedia.FilePath
        Return _audioRecording.Path
    End Function
End Class
