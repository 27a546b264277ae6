''' <summary>
''' A playlist made outside the database. iPod.NewPlaylist asks it for the Playlist to name and add
''' to the library.
''' </summary>
Public Interface iPodPlaylist
    Function NewPlaylist() As Playlist
End Interface
