' Filters tracks by a case-insensitive substring match against their text fields and year, keeping
' matches in their original order.
Imports PUCore
Public Class TrackSearcher
    Public Shared Function SearchTracks(ByVal _tracks() As Track, ByVal _criteria As String) As Track()
        Dim _flatResults() As Track = New Track() {}
        ' A missing track array or missing criteria returns an empty array rather than Nothing.
        If Not _tracks Is Nothing And Not _criteria Is Nothing Then
            ' The criteria is upper-cased once and each field is upper-cased per track, so "beat"
            ' finds "The Beatles".
            _criteria = UCase(_criteria)
            For Each track As Track In _tracks
                If UCase(track.Album).Contains(_criteria) Or _
                   UCase(track.Artist).Contains(_criteria) Or _
                   UCase(track.Category).Contains(_criteria) Or _
                   UCase(track.Composer).Contains(_criteria) Or _
                   UCase(track.Comment).Contains(_criteria) Or _
                   UCase(track.Description).Contains(_criteria) Or _
                   UCase(track.Genre).Contains(_criteria) Or _
                   UCase(track.Grouping).Contains(_criteria) Or _
                   UCase(track.Title).Contains(_criteria) Or _
                   track.Year.ToString().Contains(_criteria) Then
                    ' The result grows by one slot per match, starting from an empty array whose
                    ' upper bound is -1.
                    ReDim Preserve _flatResults(UBound(_flatResults) + 1)
                    _flatResults(UBound(_flatResults)) = track
                End If
            Next
        End If
        Return _flatResults
    End Function
End Class
