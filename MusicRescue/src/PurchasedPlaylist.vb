''' <summary>
''' Playlist subtype whose factory method always returns a new, empty PurchasedPlaylist.
''' </summary>
Public Class PurchasedPlaylist
    Inherits PUCore.Playlist
    Implements PUCore.iPodPlaylist

    Public Function NewPlaylist() As PUCore.Playlist Implements PUCore.iPodPlaylist.NewPlaylist
        Return New PurchasedPlaylist
    End Function

End Class
