''' <summary>
''' This class represents a podcast folder (Type=3 in mhsd). Individual podcasts are tagged as being in playlists.
''' </summary>
Public Class Podcast
    ''' <summary>
    ''' The name of this podcast folder
    ''' </summary>
    Public Name As String
    ''' <summary>
    ''' The ID of this podcast folder
    ''' </summary>
    Friend ID As Integer
    ''' <summary>
    ''' The timestamp of when this podcast folder was modified
    ''' </summary>
    Public Timestamp_ As Integer
    ''' <summary>
    ''' The date when this folder was last modified
    ''' </summary>
    Public Property DateModified() As Date
        Get
            ' Uses the same 1904 epoch as Playlist, but Timestamp_ is a signed Integer, so a
            ' negative value gives a date before 1904.
            Return (New Date(1904, "1", "1")).AddSeconds(Timestamp_)
        End Get
        Set(ByVal value As Date)
            ' Converts ticks to seconds as in Playlist. The Double is rounded on assignment and
            ' throws OverflowException outside the Integer range.
            Dim delta, DeviceEpoch As Long, newTimestamp As Double
            DeviceEpoch = (New Date(1904, 1, 1)).Ticks
            delta = value.Ticks - DeviceEpoch
            newTimestamp = delta / 10000000
            Timestamp_ = newTimestamp
        End Set
    End Property
    ''' <summary>
    ''' Filled only by addTrack, and getTracks hands out this same array.
    ''' </summary>
    Private Tracks() As Track

    Friend Sub New()
        ReDim Me.Tracks(-1)
    End Sub

    Public Sub addTrack(ByRef theTrack As Track)
        ReDim Preserve Me.Tracks(UBound(Me.Tracks) + 1)
        Me.Tracks(UBound(Me.Tracks)) = theTrack
    End Sub

    Public ReadOnly Property trackCount() As Integer
        Get
            Return UBound(Me.Tracks) + 1
        End Get
    End Property
    Public Function getTracks() As Track()
        Return Me.Tracks
    End Function
End Class
