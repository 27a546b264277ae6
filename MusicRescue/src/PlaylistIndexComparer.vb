' Provides two IComparer sort orders. PlaylistIndexComparer orders tracks by their position in
' SourceArray, which must be assigned before sorting, and reverses that order for Descending.
' PlaylistProviderComparer orders playlist views: those whose playlist has no name go last,
' purchased playlists come before the rest, then smart playlists, and remaining ties are broken by
' name.
Imports PUCore
Imports System.Collections

Public Class PlaylistIndexComparer
    Implements IComparer
    Private _SourceArray() As PUCore.Track = {}
    Private _sortOrder As SortOrder = SortOrder.Ascending

    Public Sub New(order As SortOrder)
        _sortOrder = order
    End Sub

    Property SourceArray() As PUCore.Track()
        Get
            Return _SourceArray
        End Get
        Set(value As PUCore.Track())
            _SourceArray = value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Array.IndexOf returns -1 for a track not in SourceArray, so unlisted tracks sort first
        ' in ascending order and last in descending. With the default empty array every index is
        ' -1 and all tracks compare equal. Each comparison scans the whole array, and CType throws
        ' if an item is not a Track.
        Dim x_index As Integer = Array.IndexOf(_SourceArray, CType(x, Track))
        Dim y_index As Integer = Array.IndexOf(_SourceArray, CType(y, Track))

        If _sortOrder = SortOrder.Descending Then
            ' Negating reverses the order: indices 2 and 5 give -1 ascending and 1 descending.
            Return 0 - x_index.CompareTo(y_index)
        End If

        Return x_index.CompareTo(y_index)

    End Function
End Class

    Public Class PlaylistProviderComparer
        Implements IComparer
        Public Function Compare(x As Object, y As Object) As Integer _
            Implements IComparer.Compare

            If x Is y Then
                Return 0
            ElseIf TypeOf x Is KNPlaylistProviderView And TypeOf y Is KNPlaylistProviderView Then
                Dim xPlaylist As Playlist = CType(x, KNPlaylistProviderView).Playlist
                Dim yPlaylist As Playlist = CType(y, KNPlaylistProviderView).Playlist
                Dim xName As IComparable = xPlaylist.Name
                Dim yName As IComparable = yPlaylist.Name

                ' A missing name sorts after a present one, and two missing names are equal,
                ' before the playlist type is even considered.
                If xName Is Nothing Then
                    Return If(yName Is Nothing, 0, 1)
                ElseIf yName Is Nothing Then
                    Return -1
                ElseIf TypeOf xPlaylist Is PurchasedPlaylist And Not TypeOf yPlaylist Is PurchasedPlaylist Then
                    Return -1
                ElseIf TypeOf yPlaylist Is PurchasedPlaylist And Not TypeOf xPlaylist Is PurchasedPlaylist Then
                    Return 1
                ElseIf TypeOf xPlaylist Is SmartPlaylist And Not TypeOf yPlaylist Is SmartPlaylist Then
                    Return -1
                ElseIf TypeOf yPlaylist Is SmartPlaylist And Not TypeOf xPlaylist Is SmartPlaylist Then
                    Return 1
                Else
                    Return xName.CompareTo(yName)
                End If
            Else
                Return 0
            End If
        End Function
    End Class
