''' <summary>
''' Tests one track attribute against a stored condition, and turns itself into a plain dictionary
''' and back so it can be saved. TrackConformsToRule picks the attribute by Key and passes it to a
''' string, number or library-status comparison. Each comparison reads Modifier as a position in the
''' matching modifier enum and reads Value(0), plus Value(1) for a range. The case-sensitivity flag
''' passed to TrackConformsToRule is stored in a field that StringCompare reads, so StringCompare
''' relies on that call having set it first. ToDictionary writes the same "key", "modifier" and
''' "value" entries that the dictionary constructor reads back.
''' </summary>
Public Class Rule
    Enum RuleKey
        kAlbum
        kArtist
        kBitrate
        kCompilation
        kComposer
        kFileSize
        kGenre
        kiTunesStatus
        kKind
        kPlayCount
        kRating
        kTitle
        kTrackNumber
        kYear
    End Enum
    Enum RuleBooleanModifier
        kIsTrue
        kIsFalse
    End Enum
    Enum RuleStringModifier
        kContains
        kDoesntContain
        kIs
        kIsnt
        kBeginsWith
        kEndsWith
    End Enum
    Enum RuleNumberModifier
        kIs
        kIsnt
        kIsMoreThan
        kIsLessThan
        kIsBetween '2 Values
    End Enum
    Enum RuleiTunesStatusModifer
        kIs
        kIsnt
    End Enum
    Enum RuleiTunesLibraryStatus
        kIsIniTunes
        kSimilarIniTunes
        kIsNotIniTunes
    End Enum

    Private _key As RuleKey = RuleKey.kAlbum
    ''' <summary>
    ''' Modifier is a plain integer whose meaning depends on Key: it is a position in
    ''' RuleStringModifier, RuleNumberModifier or RuleiTunesStatusModifer, and for kCompilation 0
    ''' means "is true" while any other value means "is false".
    ''' </summary>
    Private _modifier As Integer = 0
    ''' <summary>
    ''' Two slots: index 0 holds the compared value, and index 1 is read only as the second bound
    ''' for kIsBetween.
    ''' </summary>
    Private _value(1) As Object
    Public Sub New()
        Me._key = RuleKey.kAlbum
        Me._modifier = 0
    End Sub
    Public Sub New(ByVal Key As RuleKey, ByVal Modifier As Integer, ByVal Value() As Object)
        Me._key = Key
        Me._modifier = Modifier
        ' A Nothing array leaves the two empty slots in place, so later reads of Value(0) and
        ' Value(1) still have an array to index.
        If Not (Value Is Nothing) Then Me._value = Value
    End Sub
    Public Sub New(ByVal _ruleDict As Dictionary(Of String, Object))
        With _ruleDict
            ' ToDictionary stores these entries as plain integers, and the assignment here
            ' converts them back to RuleKey and Integer.
            If .ContainsKey("key") Then Me._key = .Item("key")
            If .ContainsKey("modifier") Then Me._modifier = .Item("modifier")
            If .ContainsKey("value") Then
                Dim mValue As ArrayList = .Item("value")
                ' Only the first two list entries are kept, and a shorter list leaves the
                ' remaining slots as Nothing.
                If mValue.Count > 0 Then Me._value(0) = mValue(0)
                If mValue.Count > 1 Then Me._value(1) = mValue(1)
            End If
        End With
    End Sub
    Property Key() As RuleKey
        Get
            Return Me._key
        End Get
        Set(ByVal val As RuleKey)
            Me._key = val
        End Set
    End Property
    Property Modifier() As Integer
        Get
            Return Me._modifier
        End Get
        Set(ByVal val As Integer)
            Me._modifier = val
        End Set
    End Property
    Property Value() As Object()
        Get
            Return Me._value
        End Get
        Set(ByVal val As Object())
            Me._value = val
        End Set
    End Property

    Private _caseSensitiveCompare As Boolean = False
    Function TrackConformsToRule(ByVal _track As PUCore.Track, ByVal caseSensitiveCompare As Boolean) As Boolean
        ' Stored so StringCompare can read it without an extra parameter; each call replaces the
        ' previous setting.
        _caseSensitiveCompare = caseSensitiveCompare
        Select Case Me._key
            Case RuleKey.kAlbum
                Return StringCompare(_track.Album)
            Case RuleKey.kArtist
                Return StringCompare(_track.Artist)
            Case RuleKey.kBitrate
                Return NumberCompare(_track.Bitrate)
            Case RuleKey.kCompilation
                If Me._modifier = 0 Then Return _track.Compilation Else Return Not _track.Compilation
            Case RuleKey.kComposer
                Return StringCompare(_track.Composer)
            Case RuleKey.kFileSize
                ' Bytes are turned into megabytes with at most two decimals before comparing, so
                ' 5,767,168 bytes becomes "5.5" and then 5.5, and 3,000,000 bytes becomes "2.86";
                ' an "is" rule therefore has to match the rounded figure.
                Return NumberCompare(Format(_track.Size / 1024 / 1024, "0.0#")) 'Format in MB with up to 2 decimal places
            Case RuleKey.kGenre
                Return StringCompare(_track.Genre)
            Case RuleKey.kiTunesStatus
                ' The status is read through the track's indexer, not a property, and is compared
                ' against the integer stored in Value(0).
                Return iTunesStatusCompare(_track("isIniTunes"))
            Case RuleKey.kKind
                Return StringCompare(_track.Type)
            Case RuleKey.kPlayCount
                Return NumberCompare(_track.Playcount)
            Case RuleKey.kRating
                Return NumberCompare(_track.Rating)
            Case RuleKey.kTitle
                Return StringCompare(_track.Title)
            Case RuleKey.kTrackNumber
                Return NumberCompare(_track.Track)
            Case RuleKey.kYear
                Return NumberCompare(_track.Year)
            ' A key outside the enum matches no track.
            Case Else
                Return False
        End Select
    End Function
    Private Function StringCompare(ByVal TrackString As String) As Boolean
        ' Treating a missing tag as empty lets "doesn't contain" and "isn't" match tracks that
        ' lack the tag.
        If TrackString Is Nothing = True Then TrackString = ""
        Dim result As Boolean
        Select Case Me._modifier
            Case 0 'Contains
                If Me._caseSensitiveCompare = True Then
                    If Not Me._value(0) Is Nothing Then
                        result = TrackString.Contains(Me._value(0))
                    Else
                        result = False
                    End If
                Else
                    ' Both sides are upper-cased, so a value of "beatles" matches "The Beatles".
                    result = UCase(TrackString).Contains(UCase(Me._value(0)))
                End If
            Case 1 'Doesn't contain
                If Me._caseSensitiveCompare = True Then
                    ' When no value is set, the case-sensitive "doesn't contain" matches every
                    ' track.
                    result = Me._value(0) Is Nothing OrElse Not TrackString.Contains(Me._value(0))
                Else
                    result = Not UCase(TrackString).Contains(UCase(Me._value(0)))
                End If
            Case 2 'Is
                If Me._caseSensitiveCompare = True Then
                    result = String.Equals(CStr(Me._value(0)), TrackString)
                Else
                    result = UCase(Me._value(0)).Equals(UCase(TrackString))
                End If
            Case 3 'Isn't
                If Me._caseSensitiveCompare = True Then
                    result = Not String.Equals(CStr(Me._value(0)), TrackString)
                Else
                    result = Not UCase(Me._value(0)).Equals(UCase(TrackString))
                End If
            Case 4 'Begins with
                If Me._caseSensitiveCompare = False Then
                    ' Only as many leading characters as the value has are taken: the value "The"
                    ' against "The Wall" compares "THE" with "THE" and matches, while a track
                    ' shorter than the value yields its whole shorter string, which cannot be
                    ' equal.
                    result = UCase(Me._value(0)).Equals(UCase(Left(TrackString, Len(Me._value(0)))))
                Else
                    result = String.Equals(CStr(Me._value(0)), Left(TrackString, Len(Me._value(0))))
                End If
            Case 5 'Ends with
                If Me._caseSensitiveCompare = False Then
                    ' The same approach from the right end: the value "mix" against "Club Mix"
                    ' compares the last three characters, "MIX" with "MIX".
                    result = UCase(Me._value(0)).Equals(UCase(Right(TrackString, Len(Me._value(0)))))
                Else
                    result = String.Equals(CStr(Me._value(0)), Right(TrackString, Len(Me._value(0))))
                End If
        End Select
        ' A modifier outside 0 to 5 never sets result, so it stays False.
        Return result
    End Function
    ''' <summary>
    ''' The stored value is converted with CDbl on each call, so a stored string such as "128"
    ''' compares as the number 128.
    ''' </summary>
    Private Function NumberCompare(ByVal TrackNumber As Double) As Boolean
        Select Case Me._modifier
            Case 0 'Is
                Return CDbl(Me._value(0)) = TrackNumber
            Case 1 'Isnt
                Return Not CDbl(Me._value(0)) = TrackNumber
            Case 2 'Is more than
                Return TrackNumber > CDbl(Me._value(0))
            Case 3 'Is less than
                Return TrackNumber < CDbl(Me._value(0))
            Case 4 'Is between
                ' Sorting puts the lower bound first, so the bounds may be entered in either
                ' order; values 10 and 2 give the inclusive range 2 to 10. The stored array is
                ' replaced by the bounds as numbers, sorted, so the saved order changes too.
                Me._value = New Object() {CDbl(Me._value(0)), CDbl(Me._value(1))}
                Array.Sort(Me._value)
                Return (TrackNumber >= CDbl(Me._value(0)) And TrackNumber <= CDbl(Me._value(1)))
            Case Else
                Return False
        End Select
    End Function
    Private Function iTunesStatusCompare(ByVal iTunesStatus As iTunesController.TrackComparisonResult) As Boolean
        Select Case Me._modifier
            Case 0 'Is
                ' Value(0) holds the status as an integer; any modifier other than 0 or 1 matches
                ' nothing.
                Return CInt(Me._value(0)) = iTunesStatus
            Case 1 'Isnt
                Return Not CInt(Me._value(0)) = iTunesStatus
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Overrides the standard ToString Function
    ''' </summary>
    ''' <returns>String representation of the rule: {key} - {modifier}</returns>
    Overrides Function ToString() As String
        Return Me.Key & " - " & Me.Modifier
    End Function
    Function ToDictionary() As Dictionary(Of String, Object)
        Dim _dict As New Dictionary(Of String, Object)
        With _dict
            ' The key is saved as an integer so the dictionary holds only plain values, and the
            ' dictionary constructor converts it back.
            .Add("key", CInt(Me._key))
            .Add("modifier", Me._modifier)
            ' The slot array is copied into an ArrayList with one entry per slot, normally two,
            ' and Nothing entries are included.
            .Add("value", New ArrayList(Me._value))
        End With
        Return _dict
    End Function
End Class
