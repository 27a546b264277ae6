''' <summary>
''' Holds a smart playlist's settings on top of Playlist: live-update, rules and limits flags, limit
''' unit, value and sort, the matching operator, and a list of SmartPlaylistRule objects. The data
''' arrives either as a ready-made dictionary or as a SQLite container row. For a row, a flag
''' chooses between the older and the newer column layouts. Both row paths read the scalar flags by
''' column index and then hand the raw criteria blob to the parent device's
''' ParseSmartPlaylistRulesInData. That call returns a dictionary of the same shape as the
''' dictionary constructor's, from which the operator and rules are taken. The remaining members
''' expose these settings for editing and render the limit unit and sort order as text.
''' </summary>
Public Class SmartPlaylist
    Inherits Playlist

    ''' <summary>
    ''' All fields start at their type defaults (False, 0) and the rule list starts empty, so any
    ''' fill that stops early leaves the rest at those defaults.
    ''' </summary>
    Private _limitType As SmartPlaylistLimit
    Private _sortType As SmartPlaylistSortType
    Private _liveUpdating As Boolean
    Private _enableRules As Boolean
    Private _enableLimits As Boolean
    Private _matchChecked As Boolean
    Private _reverseLimitSort As Boolean
    Private _operatorOr As Boolean
    Private _limitValue As UInteger
    ''' <summary>
    ''' Rules are kept in an untyped ArrayList; the Rules property converts to and from a typed
    ''' array.
    ''' </summary>
    Private _rules As New ArrayList

    ''' <summary>
    ''' Reads the keys liveUpdating, enableRules, enableLimits, limitType, limitSort, limitValue,
    ''' matchChecked, reverseLimitSort, operatorOr and rules. Everything runs in one Try with an
    ''' empty Catch, so a missing key or failed conversion silently stops the fill at that point.
    ''' For example, with no matchChecked key, reverseLimitSort, operatorOr and the rules all keep
    ''' their defaults.
    ''' </summary>
    Friend Sub New(ByVal smartPlaylistData As Dictionary(Of String, Object))
        Try
            _liveUpdating = CBool(smartPlaylistData("liveUpdating"))
            _enableRules = CBool(smartPlaylistData("enableRules"))
            _enableLimits = CBool(smartPlaylistData("enableLimits"))
            _limitType = CInt(smartPlaylistData("limitType"))
            _sortType = CInt(smartPlaylistData("limitSort"))
            ' CUInt throws for a negative value; the Catch swallows it, and the fields after this
            ' one stay unset.
            _limitValue = CUInt(smartPlaylistData("limitValue"))
            _matchChecked = CBool(smartPlaylistData("matchChecked"))
            _reverseLimitSort = CBool(smartPlaylistData("reverseLimitSort"))
            _operatorOr = CBool(smartPlaylistData("operatorOr"))

            ' Each element of the rules value must be a Dictionary(Of String, Object). Rules added
            ' before a failing element stay in the list.
            For Each rule As Dictionary(Of String, Object) In CType(smartPlaylistData("rules"), IEnumerable)
                _rules.Add(New SmartPlaylistRule(rule))
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the reader's current row and does not advance it; the caller must already have
    ''' positioned it on a container row.
    ''' </summary>
    Friend Sub New(ByRef playlistRow As System.Data.SQLite.SQLiteDataReader, ByRef parentiPod As iPod, ByVal isFromiOS5Library As Boolean)
        If isFromiOS5Library Then
            FillFromiOS5SQLiteDB(playlistRow, parentiPod)
        Else
            FillFromLegacySQLiteDB(playlistRow, parentiPod)
        End If
    End Sub

    ''' <summary>
    ''' The scalar columns are read outside the Try, so a NULL or non-integer value there throws to
    ''' the caller. Only reading and parsing the criteria blob is guarded.
    ''' </summary>
    Private Sub FillFromiOS5SQLiteDB(ByRef playlistRow As System.Data.SQLite.SQLiteDataReader, ByRef parentiPod As iPod)
        Me.Name = playlistRow.GetString(kiOS5PlaylistNameColumn)
        Me.ID = playlistRow.GetInt64(kiOS5PlaylistPIDColumn)
        ' These flags count as true only when the column is exactly 1, while the enabled-only flag
        ' below is true for any nonzero value. A stored 2 therefore gives False here but True for
        ' _matchChecked.
        Me._liveUpdating = playlistRow.GetInt32(kiOS5PlaylistSmartIsDynamicColumn) = 1
        Me._enableRules = playlistRow.GetInt32(kiOS5PlaylistSmartIsFilteredColumn) = 1
        Me._enableLimits = playlistRow.GetInt32(kiOS5PlaylistSmartIsLimitedColumn) = 1
        Me._limitType = playlistRow.GetInt32(kiOS5PlaylistSmartLimitKindColumn)
        Me._sortType = playlistRow.GetInt32(kiOS5PlaylistSmartLimitOrderColumn)
        Me._limitValue = playlistRow.GetInt32(kiOS5PlaylistSmartLimitValueColumn)
        Me._matchChecked = playlistRow.GetInt32(kiOS5PlaylistSmartEnabledOnlyColumn) <> 0
        Me._reverseLimitSort = playlistRow.GetInt32(kiOS5PlaylistSmartReverseLimitOrderColumn) = 1
        Dim smartPlaylistRuleLength As Integer = 0
        Try
            If Not playlistRow.IsDBNull(kiOS5PlaylistSmartCriteriaColumn) Then
                ' Passing Nothing as the buffer makes the reader return the blob's length instead
                ' of copying bytes.
                smartPlaylistRuleLength = playlistRow.GetBytes(kiOS5PlaylistSmartCriteriaColumn, 0, Nothing, 0, 0)
                If smartPlaylistRuleLength > 0 Then
                    ' The value in parentheses is the upper index, so the array holds length + 1
                    ' bytes. A 120-byte blob gives indexes 0 to 120, and the last byte stays 0.
                    Dim smartPlaylistRuleData((smartPlaylistRuleLength)) As Byte
                    playlistRow.GetBytes(kiOS5PlaylistSmartCriteriaColumn, 0, smartPlaylistRuleData, 0, smartPlaylistRuleLength)
                    ' A non-Nothing result must carry operatorOr and rules entries. If the parser
                    ' returns Nothing, IsOr stays False and the rule list stays empty.
                    Dim parsedSmartPlaylistdata As Dictionary(Of String, Object) = parentiPod.ParseSmartPlaylistRulesInData(smartPlaylistRuleData)
                    If Not parsedSmartPlaylistdata Is Nothing Then
                        Me._operatorOr = CBool(parsedSmartPlaylistdata("operatorOr"))
                        ' A failure part-way through this loop keeps the rules already added.
                        For Each rule As Dictionary(Of String, Object) In CType(parsedSmartPlaylistdata("rules"), IEnumerable)
                            Me._rules.Add(New SmartPlaylistRule(rule))
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            'Unable to read smart playlist critera
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the newer-layout fill, but using the older container indexes (name at 1,
    ''' criteria at 14). The two routines must be kept in step when either one changes.
    ''' </summary>
    Private Sub FillFromLegacySQLiteDB(ByRef playlistRow As System.Data.SQLite.SQLiteDataReader, ByRef parentiPod As iPod)
        Me.Name = playlistRow.GetString(kContainerNameColumn)
        Me.ID = playlistRow.GetInt64(kContainerPidColumn)

        Me._liveUpdating = playlistRow.GetInt32(kContainerSmartIsDynamicColumn) = 1
        Me._enableRules = playlistRow.GetInt32(kContainerSmartIsFilteredColumn) = 1
        Me._enableLimits = playlistRow.GetInt32(kContainerSmartIsLimitedColumn) = 1
        Me._limitType = playlistRow.GetInt32(kContainerSmartLimitKindColumn)
        Me._sortType = playlistRow.GetInt32(kContainerSmartLimitOrderColumn)
        Me._limitValue = playlistRow.GetInt32(kContainerSmartLimitValueColumn)
        Me._matchChecked = playlistRow.GetInt32(kContainerSmartIsEnabledOnlyColumn) <> 0
        Me._reverseLimitSort = playlistRow.GetInt32(kContainerSmartReverseLimitOrderColumn) = 1
        Dim smartPlaylistRuleLength As Integer = 0
        Try
            If Not playlistRow.IsDBNull(kContainerSmartCriteriaColumn) Then
                smartPlaylistRuleLength = playlistRow.GetBytes(kContainerSmartCriteriaColumn, 0, Nothing, 0, 0)
                If smartPlaylistRuleLength > 0 Then
                    ' Also allocates length + 1 bytes, leaving a trailing zero byte after the
                    ' copied blob.
                    Dim smartPlaylistRuleData((smartPlaylistRuleLength)) As Byte
                    playlistRow.GetBytes(kContainerSmartCriteriaColumn, 0, smartPlaylistRuleData, 0, smartPlaylistRuleLength)
                    Dim parsedSmartPlaylistdata As Dictionary(Of String, Object) = parentiPod.ParseSmartPlaylistRulesInData(smartPlaylistRuleData)
                    If Not parsedSmartPlaylistdata Is Nothing Then
                        Me._operatorOr = CBool(parsedSmartPlaylistdata("operatorOr"))
                        For Each rule As Dictionary(Of String, Object) In CType(parsedSmartPlaylistdata("rules"), IEnumerable)
                            Me._rules.Add(New SmartPlaylistRule(rule))
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            'Unable to read smart playlist critera
        End Try
    End Sub

    Public Property LimitType() As SmartPlaylistLimit
        Get
            Return _limitType
        End Get
        Set(ByVal value As SmartPlaylistLimit)
            _limitType = value
        End Set
    End Property

    Public Property LimitSortType() As SmartPlaylistSortType
        Get
            Return _sortType
        End Get
        Set(ByVal value As SmartPlaylistSortType)
            _sortType = value
        End Set
    End Property

    ''' <summary>
    ''' Any limit type outside 1 to 5, such as a stored 0, falls through to unknown.
    ''' </summary>
    Public ReadOnly Property LimitString() As String
        Get
            Select Case LimitType
                Case PUCoreConstants.SmartPlaylistLimit.kLimitTypeMinutes
                    Return "minutes"
                Case PUCoreConstants.SmartPlaylistLimit.kLimitTypeMegabytes
                    Return "megabytes"
                Case PUCoreConstants.SmartPlaylistLimit.kLimitTypeSongs
                    Return "songs"
                Case PUCoreConstants.SmartPlaylistLimit.kLimitTypeHours
                    Return "hours"
                Case PUCoreConstants.SmartPlaylistLimit.kLimitTypeGigabytes
                    Return "gigabytes"
                Case Else
                    Return "unknown"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Only the rating, recently played, often played and recently added wordings depend on
    ''' LimitSortReversed; album, artist, genre, random and name ignore it. For example,
    ''' kSortTypeMostOftenPlayed (&amp;H14) with reversal set gives least often played.
    ''' </summary>
    Public ReadOnly Property SortString() As String
        Get
            Select Case LimitSortType
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeAlbum
                    Return "album"
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeArtist
                    Return "artist"
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeGenre
                    Return "genre"
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeRandom
                    Return "random"
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeSongName
                    Return "name"
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeHigestRating
                    If LimitSortReversed Then
                        Return "lowest rating"
                    Else
                        Return "highest rating"
                    End If
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeMostRecentlyPlayed
                    If LimitSortReversed Then
                        Return "least recently played"
                    Else
                        Return "most recently played"
                    End If
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeMostOftenPlayed
                    If LimitSortReversed Then
                        Return "least often played"
                    Else
                        Return "most often played"
                    End If
                Case PUCoreConstants.SmartPlaylistSortType.kSortTypeRecentlyAdded
                    If LimitSortReversed Then
                        Return "least recently added"
                    Else
                        Return "most recently added"
                    End If
                Case Else
                    Return "unknown"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The getter builds a new array on each call, so resizing or replacing entries in it leaves
    ''' the playlist unchanged, though the rule objects themselves are shared. The setter copies the
    ''' given array into a new ArrayList; passing Nothing throws ArgumentNullException.
    ''' </summary>
    Public Property Rules() As SmartPlaylistRule()
        Get
            Return CType(_rules.ToArray(GetType(SmartPlaylistRule)), SmartPlaylistRule())
        End Get
        Set(ByVal value As SmartPlaylistRule())
            _rules = New ArrayList(value)
        End Set
    End Property

    Public Property LiveUpdating() As Boolean
        Get
            Return _liveUpdating
        End Get
        Set(ByVal value As Boolean)
            _liveUpdating = value
        End Set
    End Property

    Public Property RulesEnabled() As Boolean
        Get
            Return _enableRules
        End Get
        Set(ByVal value As Boolean)
            _enableRules = value
        End Set
    End Property

    Public Property LimitsEnabled() As Boolean
        Get
            Return _enableLimits
        End Get
        Set(ByVal value As Boolean)
            _enableLimits = value
        End Set
    End Property

    Public Property OnlyMatchesCheckedTracks() As Boolean
        Get
            Return _matchChecked
        End Get
        Set(ByVal value As Boolean)
            _matchChecked = value
        End Set
    End Property

    ''' <summary>
    ''' SortString reads this flag to choose the reversed wording.
    ''' </summary>
    Public Property LimitSortReversed() As Boolean
        Get
            Return _reverseLimitSort
        End Get
        Set(ByVal value As Boolean)
            _reverseLimitSort = value
        End Set
    End Property

    ''' <summary>
    ''' Set only from the operatorOr entry of the dictionary or of the parsed criteria; no column of
    ''' the container row feeds it directly.
    ''' </summary>
    Public Property IsOr() As Boolean
        Get
            Return _operatorOr
        End Get
        Set(ByVal value As Boolean)
            _operatorOr = value
        End Set
    End Property


    ''' <summary>
    ''' Exposes the unsigned field as Integer. With the default overflow checking, a stored value
    ''' above Integer.MaxValue makes the getter throw, and assigning a negative value makes the
    ''' setter throw.
    ''' </summary>
    Public Property LimitValue() As Integer
        Get
            Return CInt(_limitValue)
        End Get
        Set(ByVal value As Integer)
            _limitValue = value
        End Set
    End Property

End Class
