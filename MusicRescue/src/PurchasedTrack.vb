''' <summary>
''' Track subtype whose factory method returns this same instance, not a copy.
''' </summary>
Public Class PurchasedTrack
    Inherits PUCore.Track
    Implements PUCore.iPodTrack

    Public Function NewTrack() As PUCore.Track Implements PUCore.iPodTrack.NewTrack
        Return Me
    End Function

End Class
