' Orders CopyableTrack objects by artist, album or title for an IComparer-based sort, in ascending
' or descending order. When the "GeneralIgnoreThe" preference is on, a leading "The " is dropped
' from artist and album before comparing, and the preference is read again on every comparison.
' Missing values go after present ones in ascending order and before them in descending order. Any
' pair that is not two tracks is compared by its string form.
Imports System.Collections

Public Class CopyableTrackComparer
    Implements IComparer

    Public Enum SortKey
        Artist
        Album
        Title
    End Enum

    ''' <summary>
    ''' These defaults match the constructor's: artist, ascending.
    ''' </summary>
    Private _key As SortKey = SortKey.Artist
    Private _sortOrder As SortOrder = SortOrder.Ascending

    Sub New(ByVal key As SortKey, Optional order As SortOrder = SortOrder.Ascending)
        Me._key = key
        Me._sortOrder = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If TypeOf x Is CopyableTrack And TypeOf y Is CopyableTrack Then
            Dim track As CopyableTrack = x
            Dim track2 As CopyableTrack = CType(y, CopyableTrack)

            Dim comp1 As IComparable = Nothing
            Dim comp2 As IComparable = Nothing
            Select Case Me._key
                Case SortKey.Album
                    ' The prefix test upper-cases the first four characters, so "THE ", "The " and
                    ' "the " all match while "Theatre" does not. With the preference on, "The
                    ' Beatles" is compared as "Beatles".
                    If track.Track.Album IsNot Nothing AndAlso Preferences.SharedInstance().GetBool("GeneralIgnoreThe") AndAlso UCase(Microsoft.VisualBasic.Left(track.Track.Album, 4)).Equals("THE ") Then
                        ' IF IgnoreThe preference is set and Album start with "The " then 
                        comp1 = Microsoft.VisualBasic.Right(track.Track.Album, track.Track.Album.Length() - 4)
                    Else
                        comp1 = track.Track.Album
                    End If
                    If track2.Track.Album IsNot Nothing AndAlso Preferences.SharedInstance().GetBool("GeneralIgnoreThe") AndAlso UCase(Microsoft.VisualBasic.Left(track2.Track.Album, 4)).Equals("THE ") Then
                        ' IF IgnoreThe preference is set and Album start with "The " then 
                        comp2 = Microsoft.VisualBasic.Right(track2.Track.Album, track2.Track.Album.Length() - 4)
                    Else
                        comp2 = track2.Track.Album
                    End If
                Case SortKey.Artist
                    If track.Track.Artist IsNot Nothing AndAlso Preferences.SharedInstance().GetBool("GeneralIgnoreThe") AndAlso UCase(Microsoft.VisualBasic.Left(track.Track.Artist, 4)).Equals("THE ") Then
                        ' IF IgnoreThe preference is set and Artist start with "The " then 
                        comp1 = Microsoft.VisualBasic.Right(track.Track.Artist, track.Track.Artist.Length() - 4)
                    Else
                        comp1 = track.Track.Artist
                    End If
                    If track2.Track.Artist IsNot Nothing AndAlso Preferences.SharedInstance().GetBool("GeneralIgnoreThe") AndAlso UCase(Microsoft.VisualBasic.Left(track2.Track.Artist, 4)).Equals("THE ") Then
                        ' IF IgnoreThe preference is set and Artist start with "The " then 
                        comp2 = Microsoft.VisualBasic.Right(track2.Track.Artist, track2.Track.Artist.Length() - 4)
                    Else
                        comp2 = track2.Track.Artist
                    End If
                ' Titles are compared as they are, with no prefix stripping.
                Case SortKey.Title
                    comp1 = track.Track.Title
                    comp2 = track2.Track.Title
            End Select

            ' Two missing values count as equal. In ascending order a missing value returns 1,
            ' which moves it after present ones; descending flips the sign.
            If comp1 Is Nothing AndAlso comp2 Is Nothing Then
                Return 0
            ElseIf comp1 Is Nothing Then
                If Me._sortOrder = SortOrder.Ascending Then
                    Return 1
                Else
                    Return -1
                End If
            ElseIf comp2 Is Nothing Then
                If Me._sortOrder = SortOrder.Ascending Then
                    Return -1
                Else
                    Return 1
                End If

            Else
                ' Descending negates the ascending result: "Abba" against "Beatles" then gives a
                ' positive number, so Beatles sorts first.
                If Me._sortOrder = SortOrder.Descending Then
                    Return 0 - comp1.CompareTo(comp2)
                Else
                    Return comp1.CompareTo(comp2)
                End If
            End If
        Else
            ' Reached when either argument is not a CopyableTrack. Both are then compared by their
            ' ToString text.
            Return x.ToString().CompareTo(y.ToString())
        End If
    End Function

End Class
