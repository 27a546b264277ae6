' Orders tracks by one chosen key, in an ascending or descending order fixed at construction. When
' the GeneralIgnoreThe preference is on, a leading "The " on album or artist is ignored, so "The
' Beatles" sorts as "Beatles". Album and artist keys break ties through the other name, then disc,
' then track number. Missing values sort after present ones in ascending order and before them in
' descending order.
Imports PUCore
Public Class TrackComparer
    Implements IComparer
    Public Enum SortKey
        Title = 0
        Artist = 1
        Album = 2
        Rating = 3
        Length = 4
        iTunesStatus = 5
        DateReleased = 6
        Description = 7
    End Enum
    Private _key As SortKey = SortKey.Title
    Private _sortOrder As SortOrder = SortOrder.Ascending
    Public Sub New(ByVal key As SortKey, ByVal order As SortOrder)
        _key = key
        _sortOrder = order
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' The same reference, including two Nothing arguments, is equal without reading any
        ' fields.
        If Object.ReferenceEquals(x, y) Then Return 0
        ' Anything that is not a pair of tracks compares equal, so non-track items are treated as
        ' ties.
        If TypeOf x Is Track And TypeOf y Is Track Then
            Dim trX As Track = DirectCast(x, Track)
            Dim [trY] As Track = DirectCast(y, Track)
            Dim xCI As IComparable = Nothing
            Dim yCI As IComparable = Nothing
            Dim xAlbum As String
            Dim xArtist As String
            Dim yAlbum As String
            Dim yArtist As String
            ' The prefix test upper-cases the first four characters, so "the ", "THE " and "The "
            ' all match, while a bare three-character "The" does not and is kept whole.
            If (Not trX.Album Is Nothing) AndAlso (Preferences.SharedInstance().GetBool("GeneralIgnoreThe")) AndAlso (UCase(Left(trX.Album, 4)).Equals("THE ")) Then
                ' Right keeps everything after the four prefix characters: "The Wall" has 8
                ' characters and keeps 4, giving "Wall".
                xAlbum = Right(trX.Album, trX.Album.Length - 4)
            Else
                xAlbum = trX.Album
            End If
            If (Not [trY].Album Is Nothing) AndAlso (Preferences.SharedInstance().GetBool("GeneralIgnoreThe")) AndAlso (UCase(Left([trY].Album, 4)).Equals("THE ")) Then
                yAlbum = Right([trY].Album, [trY].Album.Length - 4)
            Else
                yAlbum = [trY].Album
            End If
            If (Not trX.Artist Is Nothing) AndAlso (Preferences.SharedInstance().GetBool("GeneralIgnoreThe")) AndAlso (UCase(Left(trX.Artist, 4)).Equals("THE ")) Then
                xArtist = Right(trX.Artist, trX.Artist.Length - 4)
            Else
                xArtist = trX.Artist
            End If
            If (Not [trY].Artist Is Nothing) AndAlso (Preferences.SharedInstance().GetBool("GeneralIgnoreThe")) AndAlso (UCase(Left([trY].Artist, 4)).Equals("THE ")) Then
                yArtist = Right([trY].Artist, [trY].Artist.Length - 4)
            Else
                yArtist = [trY].Artist
            End If
            Select Case _key
                Case TrackComparer.SortKey.Album
                    xCI = xAlbum : yCI = yAlbum
                    ' A tie-break happens only when both names are present and equal; if either is
                    ' Nothing, the names stay as the compared values and the null ordering below
                    ' decides.
                    If Not xCI Is Nothing And Not yCI Is Nothing AndAlso xCI.CompareTo(yCI) = 0 Then
                        xCI = xArtist : yCI = yArtist
                        If Not xCI Is Nothing And Not yCI Is Nothing AndAlso xCI.CompareTo(yCI) = 0 Then
                            xCI = trX.Disc : yCI = [trY].Disc
                            If xCI.CompareTo(yCI) = 0 Then
                                xCI = trX.Track : yCI = [trY].Track
                            End If
                        End If
                    End If
                Case TrackComparer.SortKey.Artist
                    xCI = xArtist : yCI = yArtist
                    ' Same cascade as the album key with the names swapped: artist first, then
                    ' album, disc and track.
                    If Not xCI Is Nothing And Not yCI Is Nothing AndAlso xCI.CompareTo(yCI) = 0 Then
                        xCI = xAlbum : yCI = yAlbum
                        If Not xCI Is Nothing And Not yCI Is Nothing AndAlso xCI.CompareTo(yCI) = 0 Then
                            xCI = trX.Disc : yCI = [trY].Disc
                            If xCI.CompareTo(yCI) = 0 Then
                                xCI = trX.Track : yCI = [trY].Track
                            End If
                        End If
                    End If
                Case TrackComparer.SortKey.Rating
                    xCI = trX.Rating : yCI = [trY].Rating
                Case TrackComparer.SortKey.Title
                    xCI = trX.Title : yCI = [trY].Title
                Case TrackComparer.SortKey.Length
                    xCI = trX.Length : yCI = [trY].Length
                Case TrackComparer.SortKey.iTunesStatus
                    ' The isIniTunes custom property is converted to an integer, so tracks group
                    ' by that status.
                    xCI = CInt(trX.CustomProperty("isIniTunes")) : yCI = CInt([trY].CustomProperty("isIniTunes"))
                Case TrackComparer.SortKey.DateReleased
                    xCI = trX.DateReleased : yCI = [trY].DateReleased
                Case TrackComparer.SortKey.Description
                    xCI = trX.Description : yCI = [trY].Description
            End Select
            ' An unrecognised key leaves both values Nothing and lands here as a tie.
            If xCI Is Nothing AndAlso yCI Is Nothing Then
                Return 0
            ElseIf xCI Is Nothing Then
                ' A missing x goes after y when ascending and before it when descending, mirroring
                ' the branch below for a missing y.
                If _sortOrder = SortOrder.Ascending Then
                    Return 1
                Else
                    Return -1
                End If
            ElseIf yCI Is Nothing Then
                If _sortOrder = SortOrder.Ascending Then
                    Return -1
                Else
                    Return 1
                End If
            Else
                ' Descending negates the natural comparison, so a value that compares greater,
                ' such as a longer length, is placed first.
                If _sortOrder = SortOrder.Descending Then
                    Return -(xCI.CompareTo(yCI))
                Else
                    Return xCI.CompareTo(yCI)
                End If
            End If
        Else
            Return 0
        End If
    End Function

End Class
