' Shows one playlist's tracks in a sortable, searchable table and, for a smart playlist, a
' read-only table of its rules; from there the user marks tracks for copying and starts playback.
' The constructor reads the tracks, turns smart-playlist rules into token rows, and sets up both
' tables with this class as their data source and delegate. Every row index in the tracks table
' refers to _filteredTracks, a copy that search replaces and header clicks re-sort, while
' _allPlaylistTracks keeps playlist order for numbering, queueing and export. Changes go out
' through the optional DataProviderDelegate and through the notification centre, which
' NotificationCentre must supply before any selection or play event posts to it.
Imports KNControls
Imports PUCore

Public Class KNPlaylistProviderView
    Implements KNTableViewDataSource
    Implements KNTableViewDelegate
    Implements DataProvider
    Implements PlayableMediaProvider

    ''' <summary>
    ''' Enter plays only the first selected row, because the loop exits after one post. It sends the
    ''' same "DataProvider_PlayMedia" notification as a double-click. If anything in the loop
    ''' throws, the exception is dropped and e.Handled stays False.
    ''' </summary>
    Private Sub TableViewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = System.Windows.Forms.Keys.Enter) Then
            Try
                For Each selectedTrackIndex As Integer In KnTableViewTracks.SelectedRows
                    Dim playTrack As PUCore.Track = _filteredTracks(selectedTrackIndex)
                    Dim infoDict As New Dictionary(Of String, Object)
                    infoDict.Add("provider", Me)
                    infoDict.Add("media", New PlayableMediaTrack(playTrack))
                    _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, infoDict)
                    e.Handled = True
                    Exit For
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Setup order matters. The track arrays, the rule rows and lblOptions are filled before the
    ''' table views are prepared, because the tables read these fields through ObjectForRow and
    ''' NumberOfItemsInTableView. _filteredTracks starts as a shallow clone of the playlist array,
    ''' so sorting or replacing it never reorders _allPlaylistTracks.
    ''' </summary>
    Public Sub New(ByVal _playlist As Playlist)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._playlist = _playlist

        ' Try to get playlist provider name
        Me._providerName = _playlist.Name

        ' get all the tracks
        _allPlaylistTracks = _playlist.Tracks

        '' Copy all tracks to be filtered
        _filteredTracks = _allPlaylistTracks.Clone

        ' add copy all of and unqueue all of
        Me.QueueAllToolStripMenuItem.Text = "Queue All of " & _providerName
        ' The menu captions use the playlist name read just above, so both items read, for
        ' example, "Queue All of Road Trip".
        Me.UnqueueAllToolStripMenuItem.Text = "Unqueue All of " & _providerName

        'If playlist is a smart playlist then parse the rules
        If TypeOf (_playlist) Is SmartPlaylist Then
            ' This fills lblOptions and _smartPlaylistRule first. PrepareRulesTableView then adds
            ' the only rules column, whose row count comes from _smartPlaylistRule.
            ProcessSmartPlaylist(Me._playlist)
            PrepareRulesTableView()
        ElseIf TypeOf (_playlist) Is PurchasedPlaylist Then
            ' Purchased tracks get a comparison result stored in the "isIniTunes" custom property.
            ' The iTunesStatus column reads it for its image, and the column sort uses it too.
            For Each trackInPurchasedPlaylist As Track In _playlist.Tracks
                trackInPurchasedPlaylist.CustomProperty("isIniTunes") = iTunesController.SharedInstance.compareiPodTrack(trackInPurchasedPlaylist)
            Next
        End If

        ' The top panel holds the options label and the rules table, so it is visible only for
        ' smart playlists.
        KnPanelTop.Visible = TypeOf (_playlist) Is SmartPlaylist

        ' The tracks table is prepared for every kind of playlist, after all the data it shows is
        ' in place.
        PrepareTrackListTableView()

        ' The KeyDown handler is attached by AddHandler here, not by a Handles clause, once the
        ' tracks table has been configured.
        AddHandler KnTableViewTracks.KeyDown, AddressOf TableViewKeyDown

    End Sub

    ''' <summary>
    ''' The playlist this view was built for, stored once by the constructor.
    ''' </summary>
    Private _playlist As Playlist
    ''' <summary>
    ''' Tracks in playlist order. The "#" column and the "#" sort number rows by position in this
    ''' array. QueueAll, UnqueueAll and a full export act on every entry here, including tracks
    ''' hidden by search.
    ''' </summary>
    Private _allPlaylistTracks As PUCore.Track() = {}
    ''' <summary>
    ''' Rows currently shown. Every row index in the tracks table, its selection and the playback
    ''' navigation methods indexes into this array. Search replaces it, and header clicks sort it in
    ''' place.
    ''' </summary>
    Private _filteredTracks As PUCore.Track() = {}
    ''' <summary>
    ''' These flags hold the enabled states that TracksList_SelectionChanged last pushed to the
    ''' context menu and the delegate.
    ''' </summary>
    Private _GetInfoEnabled As Boolean = False
    Private _SelectAllEnabled As Boolean = False
    Private _DeselectEnabled As Boolean = False
    Private _ExportTrackListEnabled As Boolean = False
    Private _InvertSelectionEnabled As Boolean = False
    ''' <summary>
    ''' Stays Nothing until NotificationCentre is called. Selection changes, double-clicks and Enter
    ''' post through it.
    ''' </summary>
    Private _notificationCentre As KNControls.KNNotificationCentre
    Private _genres As String() = {}
    Private _artists As String() = {}
    Private _albums As String() = {}
    Private _providerName As String = "Playlist"
    Private _displayBrowseList As Boolean = False
    ''' <summary>
    ''' Holds either "Search" or a count such as "3 of 10". UpdateInterface sends it again to the
    ''' delegate.
    ''' </summary>
    Private _searchLabel As String = "Search"

    ''' <summary>
    ''' Optional listener for menu states, status text and the search label. Every use checks it for
    ''' Nothing first.
    ''' </summary>
    Private myDelegate As DataProviderDelegate

    Private _firstDraw As Boolean = True

    '
    ' Get only
    '
    Public ReadOnly Property Playlist() As Playlist
        Get
            Return Me._playlist
        End Get
    End Property

    ''' <summary>
    ''' One entry per displayed rule. Each entry is an array mixing RuleToken objects and plain
    ''' strings, and the rules column's token field cell shows them in order.
    ''' </summary>
    Private _smartPlaylistRule As Object()() = {}
    ''' <summary>
    ''' Adds one line to lblOptions for each enabled option. If rules are enabled, it then turns
    ''' each rule into a row of parts. The rows are grown one slot at a time with ReDim Preserve;
    ''' because UBound of an empty array is -1, the first grow creates index 0.
    ''' </summary>
    Private Sub ProcessSmartPlaylist(ByVal _playlist As Playlist)

        Dim _smartPlaylist As SmartPlaylist = _playlist

        ' For example, a limit of 25 adds the line "- Limited to 25 ", then LimitString, then ",
        ' selected by " and SortString, ending with a line break.
        If _smartPlaylist.LimitsEnabled Then
            lblOptions.Text = lblOptions.Text & _
                "- Limited to " & _smartPlaylist.LimitValue & " " & _smartPlaylist.LimitString & ", selected by " & _smartPlaylist.SortString & vbCrLf
        End If

        If _smartPlaylist.OnlyMatchesCheckedTracks Then
            lblOptions.Text = lblOptions.Text & "- Only matches checked tracks" & vbCrLf
        End If

        If _smartPlaylist.LiveUpdating Then
            lblOptions.Text = lblOptions.Text & "- Live updating" & vbCrLf
        End If

        If _smartPlaylist.RulesEnabled Then
            For Each rule As SmartPlaylistRule In _smartPlaylist.Rules
                Dim rulePart As Object() = {}
                Dim ruleField As String = ""
                Select Case rule.Field
                    ' The container field, and any field not listed here, leaves ruleField empty,
                    ' but a token is still added for it.
                    ' Case PUCoreConstants.SmartPlaylistFieldType.kSmartPlaylistFieldContainer
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldAlbum
                        ruleField = "Album"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldAlbumArtist
                        ruleField = "Album Artist"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldArtist
                        ruleField = "Artist"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldBitrate
                        ruleField = "Bitrate"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldBPM
                        ruleField = "BPM"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldCategory
                        ruleField = "Category"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldComment
                        ruleField = "Comment"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldCompilation
                        ruleField = "Compilation"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldComposer
                        ruleField = "Composer"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldDateAdded
                        ruleField = "Date Added"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldDateModified
                        ruleField = "Modified"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldDescription
                        ruleField = "Description"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldDiscNumber
                        ruleField = "Disc Number"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldGenre
                        ruleField = "Genre"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldGrouping
                        ruleField = "Grouping"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldIsPodcast
                        ruleField = "Podcast"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldKind
                        ruleField = "Kind"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldLastPlayed
                        ruleField = "Last Played"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldLastSkipped
                        ruleField = "Last Skipped"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldMediaType
                        ruleField = "Media Type"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldPlaycount
                        ruleField = "Playcount"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldPlaylist
                        ruleField = "Playlist"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldRating
                        ruleField = "Rating"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldSampleRate
                        ruleField = "Sample Rate"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldSeasonNumber
                        ruleField = "Season Number"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldSize
                        ruleField = "Size"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldSkipCount
                        ruleField = "Skip Count"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldSongName
                        ruleField = "Song Name"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldTime
                        ruleField = "Time"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldTrackNumber
                        ruleField = "Track Number"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldTVShow
                        ruleField = "TV Show"
                    Case PUCoreConstants.SmartPlaylistFieldType.kFieldYear
                        ruleField = "Year"
                End Select

                ' Grows the row so it has a slot for the field token. On the first pass this
                ' creates index 0.
                ReDim Preserve rulePart(UBound(rulePart) + 1)

                rulePart(UBound(rulePart)) = New RuleToken(ruleField)

                ' Unlisted actions leave the text empty, so that part becomes a single space. Both
                ' the integer "is" action and the string-equal action render as "is".
                Dim ruleAction As String = ""
                Select Case rule.Action
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionAND
                        ruleAction = "and"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionDoesNotEndWith
                        ruleAction = "does not end with"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionDoesNotStartWith
                        ruleAction = "does not start with"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionEndsWith
                        ruleAction = "ends with"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionGreaterThan
                        ruleAction = "is greater than"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionGreaterThanOrEqual
                        ruleAction = "is greater than or equal to"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsInRange
                        ruleAction = "is between"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsInt
                        ruleAction = "is"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsInTheLast
                        ruleAction = "is in the last"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotGreaterThan
                        ruleAction = "is not greater than"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotGreaterThanOrEqual
                        ruleAction = "is not greater than or equal to"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotInRange
                        ruleAction = "is not in the range"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotInt
                        ruleAction = "is not"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotInTheLast
                        ruleAction = "is not in the last"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotLessThanOrEqual
                        ruleAction = "is not less than or equal to"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionLessThan
                        ruleAction = "is less than"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionStartWith
                        ruleAction = "starts with"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionStringContains
                        ruleAction = "contains"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionStringDoesNotContain
                        ruleAction = "does not contain"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionStringIsEqual
                        ruleAction = "is"
                    Case PUCoreConstants.SmartPlaylistRuleAction.kActionStringIsNotEqual
                        ruleAction = "is not equal to"
                End Select
                ' The action is stored as a plain string part, not a token. It ends in a space so
                ' that each branch below can append its value text directly.
                ReDim Preserve rulePart(UBound(rulePart) + 1)
                rulePart(UBound(rulePart)) = ruleAction & " "

                ' String rules append the quoted value to the action part. For example, a Song
                ' Name rule with contains and the value live becomes a Song Name token followed by
                ' the text contains "live".
                If rule.IsStringRule Then
                    rulePart(UBound(rulePart)) = rulePart(UBound(rulePart)).ToString & """" & rule.RuleValue & """"
                    ReDim Preserve _smartPlaylistRule(UBound(_smartPlaylistRule) + 1)
                    _smartPlaylistRule(UBound(_smartPlaylistRule)) = rulePart
                ElseIf rule.IsDateRule Then
                    Dim ruleDate As String = " not set"
                    ' For any other FromValue, FromValue and ToValue are taken as seconds added to
                    ' the base date built here, giving two absolute dates.
                    If rule.FromValue <> &H2DAE2DAE2DAE2DAEUL Then
                        Dim fromValue As DateTime = (New DateTime(1904, 1, 1, 0, 0, 0)).AddSeconds(rule.FromValue)
                        Dim toValue As DateTime = (New DateTime(1904, 1, 1, 0, 0, 0)).AddSeconds(rule.ToValue)
                        ' The two dates are compared as formatted short dates, so two times on the
                        ' same day show a single date. Different days show both dates joined by "
                        ' and ".
                        If fromValue.ToShortDateString = toValue.ToShortDateString Then
                            rulePart(UBound(rulePart)) = rulePart(UBound(rulePart)).ToString & fromValue.ToShortDateString
                        Else
                            rulePart(UBound(rulePart)) = rulePart(UBound(rulePart)).ToString & fromValue.ToShortDateString & " and " & toValue.ToShortDateString
                        End If
                    Else
                        ' Here the rule is relative. FromDate is negated for display, and FromUnit
                        ' picks a unit token. For example, FromDate -3 with FromUnit 604800 gives
                        ' "is in the last 3" followed by a Weeks token. Units not listed show
                        ' "Other".
                        rulePart(UBound(rulePart)) = rulePart(UBound(rulePart)).ToString & rule.FromDate * -1
                        ReDim Preserve rulePart(UBound(rulePart) + 1)
                        Select Case rule.FromUnit
                            Case 86400
                                rulePart(UBound(rulePart)) = New RuleToken("Days")
                            Case 604800
                                rulePart(UBound(rulePart)) = New RuleToken("Weeks")
                            Case 2628000
                                rulePart(UBound(rulePart)) = New RuleToken("Months")
                            Case Else
                                rulePart(UBound(rulePart)) = New RuleToken("Other")
                        End Select
                    End If
                    ReDim Preserve _smartPlaylistRule(UBound(_smartPlaylistRule) + 1)
                    _smartPlaylistRule(UBound(_smartPlaylistRule)) = rulePart
                Else
                    Dim fromValueString As String
                    Dim toValueString As String

                    ' Ratings are shown as whole stars by dividing the stored value by 20 and
                    ' rounding down. 60 gives "3 Stars", 50 gives "2 Stars", and 20 gives the
                    ' singular "1 Star".
                    If rule.Field = PUCoreConstants.SmartPlaylistFieldType.kFieldRating Then
                        fromValueString = Math.Floor(rule.FromValue / 20) & " Star" & IIf(Math.Floor(rule.FromValue / 20) = 1, "", "s").ToString
                        toValueString = Math.Floor(rule.ToValue / 20) & " Star" & IIf(Math.Floor(rule.ToValue / 20) = 1, "", "s").ToString
                    Else
                        fromValueString = rule.FromValue.ToString
                        toValueString = rule.ToValue.ToString
                    End If

                    ' When both bounds are equal, the value becomes its own token after the action
                    ' text. For example, Bitrate 128 to 128 gives a Bitrate token, "is ", then a
                    ' 128 token. For the podcast field, "0" shows as False and anything else as
                    ' True.
                    If rule.FromValue = rule.ToValue Then
                        Select Case rule.Field
                            Case PUCoreConstants.SmartPlaylistFieldType.kFieldIsPodcast
                                ReDim Preserve rulePart(UBound(rulePart) + 1)
                                Dim valueString As String = System.Boolean.FalseString
                                If Not fromValueString = "0" Then
                                    valueString = System.Boolean.TrueString
                                End If
                                rulePart(UBound(rulePart)) = New RuleToken(valueString)
                            Case Else
                                ReDim Preserve rulePart(UBound(rulePart) + 1)
                                rulePart(UBound(rulePart)) = New RuleToken(fromValueString)
                        End Select
                    Else
                        ' Rating ranges become three parts: a token, a plain "and", and a token.
                        ' For example, 20 to 100 gives "1 Star" and "5 Stars". Other ranges append
                        ' both numbers to the action text, such as "is between 100 and 200".
                        If rule.Field = PUCoreConstants.SmartPlaylistFieldType.kFieldRating Then
                            ReDim Preserve rulePart(UBound(rulePart) + 3)
                            rulePart(UBound(rulePart) - 2) = New RuleToken(fromValueString)
                            rulePart(UBound(rulePart) - 1) = "and"
                            rulePart(UBound(rulePart)) = New RuleToken(toValueString)
                        Else
                            rulePart(UBound(rulePart)) = rulePart(UBound(rulePart)).ToString & fromValueString & " and " & toValueString
                        End If
                    End If
                    ReDim Preserve _smartPlaylistRule(UBound(_smartPlaylistRule) + 1)
                    _smartPlaylistRule(UBound(_smartPlaylistRule)) = rulePart
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The tracks table takes its rows and its header-click handling from this class. The column
    ''' identifiers set here are the keys that ObjectForRow and ColumnHeaderClicked switch on, so
    ''' renaming a column means changing them in all three places. Columns appear in the order they
    ''' are added.
    ''' </summary>
    Private Sub PrepareTrackListTableView()
        KnTableViewTracks.DataSource = Me
        KnTableViewTracks.TableDelegate = Me

        ' "isPlaying" has no case in ObjectForRow or ColumnHeaderClicked. It therefore always gets
        ' Nothing as its value and SortOrder.None when its header is clicked.
        Dim iPoTColumn As New KNTableColumn("isPlaying", New KNImageCell, New KNLeopardStyleHeaderCell("", False, False, StringAlignment.Near), Nothing)
        iPoTColumn.Width = 12
        iPoTColumn.MinimumSize = iPoTColumn.Width
        iPoTColumn.MaximumSize = iPoTColumn.Width
        iPoTColumn.UserResizable = False
        KnTableViewTracks.AddColumn(iPoTColumn)

        Dim indexColumn As New KNTableColumn("#", Nothing, New KNLeopardStyleHeaderCell("#", True, True, StringAlignment.Near.Near), Nothing)
        indexColumn.Width = 38
        indexColumn.MinimumSize = indexColumn.Width
        indexColumn.MaximumSize = indexColumn.Width
        indexColumn.UserResizable = False
        KnTableViewTracks.AddColumn(indexColumn)

        'Add copy column
        Dim copyColumn As New KNTableColumn("shouldCopy", New KNCheckBoxCell, New KNLeopardStyleHeaderCell("", True, False, StringAlignment.Near), Nothing)
        copyColumn.Width = 32
        copyColumn.MinimumSize = copyColumn.Width
        copyColumn.MaximumSize = copyColumn.Width
        copyColumn.UserResizable = False
        KnTableViewTracks.AddColumn(copyColumn)

        'Add title column
        Dim titleHeaderCell As New KNLeopardStyleHeaderCell("Title", True, True, StringAlignment.Near.Near)
        titleHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim titleColumn As New KNTableColumn("title", Nothing, titleHeaderCell, Nothing)
        titleColumn.Width = 130
        titleColumn.MinimumSize = 73
        KnTableViewTracks.AddColumn(titleColumn)

        'Add time column
        Dim timeHeaderCell As New KNLeopardStyleHeaderCell("Time", True, True, StringAlignment.Far.Near)
        timeHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim TimeColumn As New KNTableColumn("time", Nothing, timeHeaderCell, Nothing)
        TimeColumn.Width = 60
        TimeColumn.MaximumSize = TimeColumn.Width
        TimeColumn.MinimumSize = TimeColumn.Width
        TimeColumn.UserResizable = False
        KnTableViewTracks.AddColumn(TimeColumn)

        'Add rating column
        Dim ratingHeaderCell As New KNLeopardStyleHeaderCell("Rating", True, True, StringAlignment.Near.Near)
        ratingHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim ratingColumn As New KNTableColumn("rating", New KNRatingCell(False), ratingHeaderCell, Nothing)
        ratingColumn.Width = 73
        ratingColumn.MinimumSize = ratingColumn.Width
        ratingColumn.MaximumSize = ratingColumn.Width
        ratingColumn.UserResizable = False
        KnTableViewTracks.AddColumn(ratingColumn)

        'Add artist column
        Dim artistHeaderCell As New KNLeopardStyleHeaderCell("Artist", True, True, StringAlignment.Near.Near)
        artistHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim artistColumn As New KNTableColumn("artist", Nothing, artistHeaderCell, Nothing)
        artistColumn.Width = 148
        artistColumn.MinimumSize = 73
        KnTableViewTracks.AddColumn(artistColumn)

        ''Add album column
        Dim albumHeaderCell As New KNLeopardStyleHeaderCell("Album", True, True, StringAlignment.Near.Near)
        albumHeaderCell.TextFont = Main._tableViewHeaderFont
        Dim albumColumn As New KNTableColumn("album", Nothing, albumHeaderCell, Nothing)
        albumColumn.Width = 150
        albumColumn.MinimumSize = 73
        KnTableViewTracks.AddColumn(albumColumn)

        ' The iTunes status column shows an image from the "isIniTunes" property. Clicking a cell
        ' opens an info window through CellAction.
        Dim iTunesColumn As New KNTableColumn("iTunesStatus", New KNImageActionCell, New KNLeopardStyleiTunesHeaderCell(True, True), Nothing)
        iTunesColumn.Width = 45
        iTunesColumn.MinimumSize = iTunesColumn.Width
        iTunesColumn.MaximumSize = iTunesColumn.Width
        iTunesColumn.UserResizable = False
        KnTableViewTracks.AddColumn(iTunesColumn)

        KnTableViewTracks.CornerCell = New KNLeopardCornerCell(False)

        ' Marks "#" as the initial ascending sort column, which matches the playlist order that
        ' _filteredTracks starts in.
        KnTableViewTracks.SetSortColumn(KnTableViewTracks.ColumnWithIdentifier("#"), SortOrder.Ascending)
    End Sub

    ''' <summary>
    ''' Builds the single full-width "rule" column. Its header says whether the rules are combined
    ''' with any or with all.
    ''' </summary>
    Private Sub PrepareRulesTableView()
        KnTableViewRules.TableDelegate = Me
        KnTableViewRules.DataSource = Me

        ' This conversion expects _playlist to be a SmartPlaylist. The constructor calls this
        ' method only in that case.
        Dim _smartPlaylist As SmartPlaylist = _playlist
        Dim headerTitle As String = IIf(_smartPlaylist.IsOr, "Matches Any Of The Rules", "Matches All Of The Rules").ToString

        Dim ruleHeaderCell As KNControls.KNLeopardStyleHeaderCell = New KNControls.KNLeopardStyleHeaderCell(headerTitle, False, False, StringAlignment.Near.Near)
        ruleHeaderCell.TextFont = Main._tableViewHeaderFont

        Dim ruleColumn As KNControls.KNTableColumn = New KNControls.KNTableColumn("rule", New KNControls.KNTokenFieldCell, ruleHeaderCell, Nothing)
        ruleColumn.Width = KnTableViewRules.Width
        KnTableViewRules.AddColumn(ruleColumn)

        KnTableViewRules.CornerCell = New KNControls.KNLeopardCornerCell(False)
    End Sub


    '
    '--------------------------------------------------------------------
    ' 
    ' Return Number of rows for tableView
    '
    '--------------------------------------------------------------------
    Private Function NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView

        ' Both tables share this data source, so the row count depends on which table asks. Any
        ' other table gets zero rows.
        If tableView Is KnTableViewTracks Then
            Return _filteredTracks.Length
        ElseIf tableView Is KnTableViewRules Then
            Return _smartPlaylistRule.Length
        Else
            Return 0
        End If

    End Function

    '
    '--------------------------------------------------------------------
    ' Method:       ColumnheaderClicked
    ' Purpose:      Sort column specified
    ' Parameters:   table view
    '               column
    '               suggested new sort order
    ' Returns:      The actual new sort order or SortOrder.None if this
    '               column is not sortable
    '--------------------------------------------------------------------
    Private Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked

        ' The selection is saved as track objects rather than row numbers, because sorting moves
        ' rows. Afterwards each saved track's new row is found by reference. Unsortable columns
        ' return SortOrder.None before the selection is cleared, so order and selection stay as
        ' they were.
        Dim comparer As IComparer
        If (tableView Is KnTableViewTracks) Then
            'Store which tracks are selected
            Dim selectedTracks As New ArrayList
            For Each row As Integer In KnTableViewTracks.SelectedRows
                selectedTracks.Add(_filteredTracks(row))
            Next

            Select Case column.Identifier
                Case "#"
                    comparer = New PlaylistIndexComparer(suggestedNewSortOrder)
                    ' The "#" comparer orders tracks by their position in _allPlaylistTracks,
                    ' which restores playlist order or its reverse.
                    DirectCast(comparer, PlaylistIndexComparer).SourceArray = _allPlaylistTracks
                Case "title"
                    comparer = New TrackComparer(TrackComparer.SortKey.Title, suggestedNewSortOrder)
                Case "artist"
                    comparer = New TrackComparer(TrackComparer.SortKey.Artist, suggestedNewSortOrder)
                Case "album"
                    comparer = New TrackComparer(TrackComparer.SortKey.Album, suggestedNewSortOrder)
                Case "rating"
                    comparer = New TrackComparer(TrackComparer.SortKey.Rating, suggestedNewSortOrder)
                Case "iTunesStatus"
                    comparer = New TrackComparer(TrackComparer.SortKey.iTunesStatus, suggestedNewSortOrder)
                Case "time"
                    comparer = New TrackComparer(TrackComparer.SortKey.Length, suggestedNewSortOrder)
                Case Else
                    Return SortOrder.None
            End Select

            KnTableViewTracks.SelectedRows.Clear()
            ' Array.Sort reorders _filteredTracks in place. _allPlaylistTracks is a separate
            ' array, so the "#" numbers shown for each track do not change.
            Array.Sort(_filteredTracks, comparer)

            'Select stored tracks
            For Each track As Track In selectedTracks
                KnTableViewTracks.SelectedRows.Add(Array.IndexOf(_filteredTracks, track))
            Next

            Return suggestedNewSortOrder
        End If
        Return System.Windows.Forms.SortOrder.None
    End Function


    '
    '--------------------------------------------------------------------
    ' 
    ' Get value for tableview, tablecolumn and row index
    '
    '--------------------------------------------------------------------
    Private Function ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow

        ' Track cells are looked up by row in _filteredTracks. A negative row index returns
        ' Nothing.
        If (tableView Is KnTableViewTracks) And (rowIndex >= 0) Then
            Dim _track As PUCore.Track = _filteredTracks(rowIndex)

            Select Case CStr(tableColumn.Identifier)
                Case "#"
                    ' The number shown is the track's 1-based playlist position, not its row. A
                    ' track at index 4 of _allPlaylistTracks shows "5" wherever search or sorting
                    ' places it. Finding it is a linear search on every call.
                    Return CStr(Array.IndexOf(_allPlaylistTracks, _track) + 1)
                Case "title"
                    Return _track.Title
                Case "artist"
                    Return _track.Artist
                Case "time"
                    Return iPodUtils.TimeString(_track.Length(), iPodUtils.TimeStringType.kSimple)
                Case "album"
                    Return _track.Album
                Case "rating"
                    Return _track.Rating
                Case "shouldCopy"
                    ' An unset "shouldCopy" property converts to False, so unmarked tracks show an
                    ' empty checkbox.
                    Return CBool(_track.CustomProperty("shouldCopy"))
                Case "iTunesStatus"
                    Select Case CType(_track.CustomProperty("isIniTunes"), iTunesController.TrackComparisonResult)
                        Case iTunesController.TrackComparisonResult.kTrackFound
                            ' Each call loads a new Bitmap from the embedded resource that sits
                            ' with this type.
                            Return New Bitmap(Me.GetType, "iTunesStatusFound.png")
                        Case iTunesController.TrackComparisonResult.kTrackSimilarFound
                            Return New Bitmap(Me.GetType, "iTunesStatusSimilar.png")
                        Case Else
                            Return New Bitmap(Me.GetType, "iTunesStatusNotFound.png")
                    End Select
                Case Else
                    Return Nothing
            End Select
        ElseIf (tableView Is KnTableViewRules) Then
            Select Case CStr(tableColumn.Identifier)
                Case "rule"
                    'send rule array
                    Dim CustomCell As KNControls.KNTokenFieldCell = tableColumn.CellForRow(rowIndex)
                    CustomCell.Editable = False
                    Return _smartPlaylistRule(rowIndex)
            End Select
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Handles clicks on action cells in the tracks table: the copy checkbox and the iTunes status
    ''' image.
    ''' </summary>
    Private Sub CellAction(ByVal row As Integer, ByRef column As KNControls.KNTableColumn, ByVal cell As KNControls.KNActionCell) Handles KnTableViewTracks.CellPerformedAction

        If column.Identifier = "shouldCopy" Then
            Dim stateIsOn As Boolean
            ' The checkbox's new state is applied through QueueSelection. Every selected row gets
            ' that state, not only the clicked row, and QueueSelection also refreshes the status
            ' text.
            If cell.State = KNCell.KNCellState.KNCellStateOn Then
                stateIsOn = True
            Else
                stateIsOn = False
            End If

            ' Which row was it on?
            Dim _track As Track = _filteredTracks(row)
            If Not (_track Is Nothing) Then
                QueueSelection(stateIsOn)
            End If

            'Reload
            KnTableViewTracks.ReloadData()

            QueueChanged()
        ElseIf column.Identifier = "iTunesStatus" Then
            ' Opens an info window for the clicked row's track, owned by the parent form so it
            ' stays with it.
            Dim iTunesMatchInformation As New InfoWindow
            iTunesMatchInformation.Owner = Me.ParentForm
            iTunesMatchInformation.Show(_filteredTracks(row), True)
        End If
    End Sub


    '
    '--------------------------------------------------------------------
    ' SelectionChaned
    '--------------------------------------------------------------------
    '
    Private Sub TracksList_SelectionChanged(ByVal rows As System.Collections.ArrayList) Handles KnTableViewTracks.SelectionChanged
        'update get info option
        _GetInfoEnabled = rows.Count = 1
        ' Get Info is enabled only when exactly one row is selected. Each flag goes to its menu
        ' item and, when a delegate is set, to the delegate.
        Me.GetInfoToolStripMenuItem.Enabled = _GetInfoEnabled
        If Not myDelegate Is Nothing Then
            myDelegate.getInfoState(Me, _GetInfoEnabled)
        End If

        'update select all option
        _SelectAllEnabled = rows.Count < _filteredTracks.Length
        ' Select All stays enabled while at least one shown row is unselected. With 10 shown rows
        ' and 10 selected, it is disabled.
        Me.SelectAllToolStripMenuItem.Enabled = _SelectAllEnabled
        If Not myDelegate Is Nothing Then
            myDelegate.selectAllState(Me, _SelectAllEnabled)
        End If

        'update dselect option
        _DeselectEnabled = rows.Count > 0
        ' Deselect needs at least one selected row.
        Me.DeselectStripMenuItem.Enabled = _DeselectEnabled
        If Not myDelegate Is Nothing Then
            myDelegate.deselectState(Me, _DeselectEnabled)
        End If

        'update invert selection
        _InvertSelectionEnabled = Me.KnTableViewTracks.SelectedRows.Count > 0 And Me.KnTableViewTracks.SelectedRows.Count < _filteredTracks.Length
        ' Invert needs at least one selected row and at least one unselected row. With 10 shown
        ' rows, 1 to 9 selected enables it.
        Me.InvertSelectionToolStripMenuItem.Enabled = _InvertSelectionEnabled
        If Not myDelegate Is Nothing Then
            myDelegate.invertSelectionState(Me, _InvertSelectionEnabled)
        End If

        'Redraw
        KnTableViewTracks.ReloadData()

        'Save selection
        Dim selectedTracks As Track() = {}
        Dim selectedTracksArray As CopyableTrack() = {}

        ' The selection is published as CopyableTrack wrappers around the selected tracks, in the
        ' order of the rows list.
        For Each row As Integer In rows
            ReDim Preserve selectedTracks(UBound(selectedTracks) + 1)
            selectedTracks(UBound(selectedTracks)) = _filteredTracks(row)

            ReDim Preserve selectedTracksArray(UBound(selectedTracksArray) + 1)
            selectedTracksArray(UBound(selectedTracksArray)) = New CopyableTrack(_filteredTracks(row))
        Next

        Dim infoDict As New Dictionary(Of String, Object)
        infoDict.Add("provider", Me)
        infoDict.Add("items", selectedTracksArray)
        ' This posts to _notificationCentre, so NotificationCentre must have been called before
        ' any selection change reaches here.
        _notificationCentre.PostNotificationWithName("DataProvider_SelectionChanged", Me, infoDict)
    End Sub

    Private Sub TrackList_ItemDoubleClicked(ByVal row As Integer, ByRef coloumn As KNControls.KNTableColumn) Handles KnTableViewTracks.RowDoubleClicked
        ' A double-click plays the clicked row's track through the same play notification that
        ' Enter sends.
        Dim playTrack As PUCore.Track = _filteredTracks(row)
        Dim infoDict As New Dictionary(Of String, Object)
        infoDict.Add("provider", Me)
        infoDict.Add("media", New PlayableMediaTrack(playTrack))
        _notificationCentre.PostNotificationWithName("DataProvider_PlayMedia", Me, infoDict)
    End Sub

    '
    '--------------------------------------------------------------------
    ' Method:       ShouldSelectRow           
    ' Purpose:      Only rows of the track list are selectable             
    ' Parameters:   table view
    '               row
    ' Returns:                        
    '--------------------------------------------------------------------
    '
    Public Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        ' Only track rows can be selected. Rule rows never can.
        If tableView Is KnTableViewTracks Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Browsing is not offered, which is why ToggleBrowse below does nothing.
    ''' </summary>
    Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
        Return False
    End Function

    ''' <summary>
    ''' theType tells Bitmap where to find the embedded image. The image is chosen by the playlist's
    ''' kind: smart, purchased or plain.
    ''' </summary>
    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements DataProvider.Icon
        If TypeOf (_playlist) Is SmartPlaylist Then
            Return New Bitmap(theType, "SourceSmartPlaylist.png")
        ElseIf TypeOf (_playlist) Is PurchasedPlaylist Then
            Return New Bitmap(theType, "SourcePurchased.png")
        Else
            Return New Bitmap(theType, "SourcePlaylist.png")
        End If
    End Function

    Private Function ProviderName() As String Implements DataProvider.ProviderName
        ' Returns the playlist name, read once in the constructor.
        Return _providerName
    End Function

    Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
        ' A playlist view has no sub-providers, so SubProviders returns Nothing.
        Return False
    End Function

    Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
        Return Nothing
    End Function

    '
    '--------------------------------------------------------------------
    ' Method:       SearchStringChanged
    ' Purpose:      The search string has changed for songs view, so we 
    '               must filter allSongs to get new browse results
    ' Parameters:   New search string
    ' Returns:                        
    '--------------------------------------------------------------------
    '
    Public Sub SearchStringChanged(ByVal _searchString As String) Implements DataProvider.SearchStringChanged
        'Search Allsongs to filter
        If (Not _searchString Is Nothing) AndAlso (Not _searchString.Equals(String.Empty)) AndAlso (_searchString <> "") Then
            ' filter tracks
            _filteredTracks = TrackSearcher.SearchTracks(_allPlaylistTracks, _searchString)
            ' The label counts filtered tracks against all tracks. For example, 3 matches in a
            ' 10-track playlist gives "3 of 10".
            _searchLabel = _filteredTracks.Length & " of " & _allPlaylistTracks.Length
        Else
            ' A null or empty search restores a fresh copy of every track in playlist order, and
            ' the label goes back to "Search".
            _filteredTracks = _allPlaylistTracks.Clone
            _searchLabel = "Search"
        End If

        If Not myDelegate Is Nothing Then
            ' Both branches send the same text as _searchLabel that was just set above.
            If _searchString Is Nothing OrElse _searchString = "" OrElse _searchString = System.String.Empty Then
                myDelegate.searchLabelChanged(Me, _searchLabel)
            Else
                myDelegate.searchLabelChanged(Me, _filteredTracks.Length & " of " & _allPlaylistTracks.Length)
            End If
        End If

        'Redraw
        KnTableViewTracks.ReloadData()

        ' update queue option enabled
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Does nothing, which matches AllowsBrowse returning False.
    ''' </summary>
    Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse
    End Sub

    '
    '--------------------------------------------------------------------
    ' 
    ' Update interface
    '
    '--------------------------------------------------------------------
    '
    Public Sub UpdateInterface() Implements DataProvider.UpdateInterface
        'Redraw
        KnTableViewTracks.ReloadData()

        ' update queue option
        QueueChanged()

        'redraw track / searchstring area
        If Not myDelegate Is Nothing Then
            ' UpdateInterface rebuilds everything derived from the current rows: the table, the
            ' queue count, the search label, and the selection flags and notification.
            myDelegate.searchLabelChanged(Me, _searchLabel)
        End If

        'Update selection
        TracksList_SelectionChanged(KnTableViewTracks.SelectedRows)

        Invalidate()
    End Sub

    'Delegate
    Public Property DataProviderDelegate() As DataProviderDelegate
        Get
            Return myDelegate
        End Get
        Set(ByVal Value As DataProviderDelegate)
            myDelegate = Value
        End Set
    End Property

    Public Sub Deselect() Implements DataProvider.Deselect
        ' Gives the table a new empty selection, then reruns the selection handler so the menus,
        ' delegate and listeners match.
        KnTableViewTracks.SelectedRows = New ArrayList
        TracksList_SelectionChanged(KnTableViewTracks.SelectedRows)
    End Sub

    Public Sub GetInfo() Implements DataProvider.GetInfo
        ' Opens one info window for each selected row, each owned by the parent form.
        For Each row As Integer In KnTableViewTracks.SelectedRows
            Dim iWindow As New InfoWindow
            iWindow.Owner = Me.ParentForm
            iWindow.Show(_filteredTracks(row), False)
        Next
    End Sub

    Public Sub InvertSelection() Implements DataProvider.InvertSelection
        Dim selectedTracks As New ArrayList

        ' The selection is cloned because SelectedRows is cleared on the next line. For example, 4
        ' rows with {1, 3} selected become {0, 2}.
        selectedTracks = DirectCast(KnTableViewTracks.SelectedRows.Clone, ArrayList)
        KnTableViewTracks.SelectedRows.Clear()

        For i As Integer = 0 To _filteredTracks.Length - 1
            If Not selectedTracks.Contains(i) Then
                KnTableViewTracks.SelectedRows.Add(i)
            End If
        Next

        'Redraw selection
        TracksList_SelectionChanged(KnTableViewTracks.SelectedRows)
    End Sub

    Public Sub SelectAll() Implements DataProvider.SelectAll
        ' With no rows shown, the selection is left alone, but the handler still runs to refresh
        ' the menus and notification.
        If _filteredTracks.Length > 0 Then
            KnTableViewTracks.SelectedRows.Clear()
            For i As Integer = 0 To _filteredTracks.Length - 1
                KnTableViewTracks.SelectedRows.Add(i)
            Next
        End If

        'Redraw selection
        TracksList_SelectionChanged(KnTableViewTracks.SelectedRows)
    End Sub

    Public Sub QueueAll() Implements DataProvider.QueueAll
        ' Marks every track in the playlist, including tracks hidden by search. The status text,
        ' however, counts only the shown tracks.
        For Each _track As Track In _allPlaylistTracks
            _track.CustomProperty("shouldCopy") = True
        Next

        'Redraw
        KnTableViewTracks.ReloadData()

        'Redraw queue button
        QueueChanged()
    End Sub

    Public Sub UnqueueAll() Implements DataProvider.UnqueueAll
        ' Clears the mark on every playlist track, whether shown or not.
        For Each _track As Track In _allPlaylistTracks
            _track.CustomProperty("shouldCopy") = False
        Next

        'Redraw
        KnTableViewTracks.ReloadData()

        'Redraw queue button
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Writes a header line and then one line per track. Each value is wrapped in double quotes,
    ''' and values are separated by a comma and a space. _visibleTracksOnly picks between the shown
    ''' rows in their current order and the whole playlist in playlist order.
    ''' </summary>
    Public Sub ExportTrackList(ByVal _filename As String, ByVal _visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList
        Dim exportTracks As PUCore.Track()
        Dim swOutFile As System.IO.StreamWriter = Nothing
        Try
            swOutFile = New System.IO.StreamWriter(_filename)
            swOutFile.WriteLine("Title, Artist, Album, Length, Size, Type")

            If _visibleTracksOnly Then
                exportTracks = _filteredTracks
            Else
                exportTracks = _allPlaylistTracks
            End If

            For Each _track As Track In exportTracks
                ' Quotes inside title, artist and album are doubled. A title of He said "hi" is
                ' written as "He said ""hi""". Length and size are formatted by iPodUtils first.
                swOutFile.WriteLine("""" & Replace(_track.Title, """", """""") & """, """ & Replace(_track.Artist, """", """""") & """, """ & Replace(_track.Album, """", """""") & """, """ & iPodUtils.TimeString(_track.Length, iPodUtils.TimeStringType.kSimple) & """, """ & iPodUtils.StorageString(_track.Size) & """, """ & _track.Type & """")
            Next
            swOutFile.Close()
            swOutFile.Dispose()
        Catch ex As Exception
            ' Any failure while opening or writing the file is reported in a dialog that includes
            ' the exception message, instead of being passed to the caller.
            Dim iDialog As TaskDialog = New TaskDialog
            iDialog.ShowDialog("Could not export track list", _
                                "An error occured exporting track list" & vbCrLf & vbCrLf & "More Information: " & ex.Message, _
                                TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, _
                                True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            iDialog.Dispose()
        Finally
            ' The writer is disposed whether the loop finishes or throws.
            If swOutFile IsNot Nothing Then
                swOutFile.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Counts the marked tracks among the shown rows only. With 12 shown and 3 marked, the text is
    ''' "In 12 tracks shown, 3 will be copied". A count of 0 or 1 uses the singular "track".
    ''' </summary>
    Private Sub QueueChanged()
        Dim numberToBeCopied As Integer = 0
        For Each track As Track In _filteredTracks
            If CBool(track.CustomProperty("shouldCopy")) Then
                numberToBeCopied = numberToBeCopied + 1
            End If
        Next
        If Not myDelegate Is Nothing Then
            myDelegate.bottomStatusChanged(Me, "In " & _filteredTracks.Length & " track" & CStr(IIf(_filteredTracks.Length > 1, "s", "")) & " shown, " & numberToBeCopied & " will be copied")
        End If
        KnTableViewTracks.ReloadData()
    End Sub

    ''' <summary>
    ''' Stores the shared notification centre and subscribes to track-show requests. The Disposed
    ''' handler removes that subscription.
    ''' </summary>
    Public Sub NotificationCentre(ByRef _documentNotificationCentre As KNControls.KNNotificationCentre) Implements DataProvider.NotificationCentre
        _notificationCentre = _documentNotificationCentre
        _notificationCentre.AddObserverForNotificationName(AddressOf Me.TrackShouldBeShown, "MediaPlayer_TrackShouldBeShown")
    End Sub

    Public Sub QueueSelection(ByVal state As Boolean) Implements DataProvider.QueueSelection
        ' Selected row numbers index _filteredTracks, so only the tracks shown in those rows
        ' change.
        For Each i As Integer In KnTableViewTracks.SelectedRows
            _filteredTracks(i).CustomProperty("shouldCopy") = state
        Next
        QueueChanged()
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        ' The menu handlers call the same public methods that the delegate's host uses, so both
        ' routes behave the same.
        SelectAll()
    End Sub

    Public Sub DeselectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeselectStripMenuItem.Click
        Deselect()
    End Sub

    Public Sub InvertSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InvertSelectionToolStripMenuItem.Click
        InvertSelection()
    End Sub

    Public Sub GetInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetInfoToolStripMenuItem.Click
        GetInfo()
    End Sub

    Public Sub ExportTrackListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportTrackListToolStripMenuItem.Click
        ' Exporting goes through the delegate. When no delegate is set, the menu item does
        ' nothing.
        If Not (myDelegate Is Nothing) Then
            myDelegate.exportTracks(Me)
        End If
    End Sub

    Private Sub QueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueAllToolStripMenuItem.Click
        QueueAll()
    End Sub

    Private Sub UnqueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnqueueAllToolStripMenuItem.Click
        UnqueueAll()
    End Sub

#Region "PlayableMediaProvider"

    ''' <summary>
    ''' Playback order follows the shown rows in their current sort. Searching or sorting changes
    ''' which item is first, next or previous.
    ''' </summary>
    Public Function FirstItem() As PlayableMedia Implements PlayableMediaProvider.FirstItem
        If _filteredTracks.Length > 0 Then
            Return New PlayableMediaTrack(_filteredTracks(0))
        Else
            Return Nothing
        End If
    End Function

    Public Function ItemAfter(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemAfter
        ' A track that is not shown (index -1) or is the last row gets Nothing. With 5 shown
        ' tracks, UBound is 4, so the track at index 3 gets index 4 and the track at 4 gets
        ' Nothing.
        If Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) <> -1 AndAlso _
            Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) < UBound(_filteredTracks) Then
            Return New PlayableMediaTrack(_filteredTracks(Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) + 1))
        Else
            Return Nothing
        End If
    End Function

    Public Function ItemBefore(ByVal _currentItem As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.ItemBefore
        ' A track in row 0, or one that is not shown (index -1), gets Nothing.
        If Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) > 0 Then
            Return New PlayableMediaTrack(_filteredTracks(Array.IndexOf(_filteredTracks, DirectCast(_currentItem, PlayableMediaTrack).Track) - 1))
        Else
            Return Nothing
        End If
    End Function

    Public Function LastItem() As PlayableMedia Implements PlayableMediaProvider.LastItem
        If _filteredTracks.Length > 0 Then
            ' UBound gives the last row. The Length check above guards the empty case, where
            ' UBound would be -1.
            Return New PlayableMediaTrack(_filteredTracks(UBound(_filteredTracks)))
        Else
            Return Nothing
        End If
    End Function

    Public Function RandomItemNotInList(ByVal _playedPlayableMedia() As PlayableMedia) As PlayableMedia Implements PlayableMediaProvider.RandomItemNotInList
        ' Candidates start as a copy of the shown rows. Already-played tracks are removed by
        ' reference, and Nothing entries in the played list are skipped.
        Dim _tempList As New ArrayList(_filteredTracks)

        For Each _playableMedia As PlayableMediaTrack In _playedPlayableMedia
            If (_playableMedia IsNot Nothing) AndAlso (_tempList.Contains(_playableMedia.Track)) Then
                _tempList.Remove(_playableMedia.Track)
            End If
        Next

        If _tempList.Count > 0 Then
            ' Reseeds the random generator before each pick.
            Randomize()
            ' Int truncates the scaled value, so the index stays within 0 to Count - 1 with each
            ' index equally likely. With a Count of 3, Rnd() * 3 gives 0 below 1, 1 from 1 to 2,
            ' and 2 above that.
            Dim index As Integer = CInt(Int(Rnd() * _tempList.Count))
            Return New PlayableMediaTrack(DirectCast(_tempList(index), Track))
        Else
            Return Nothing
        End If
    End Function

#End Region

    Public Sub TrackShouldBeShown(ByRef _notification As KNNotification) Implements PlayableMediaProvider.TrackShouldBeShown

        ' Reacts only to notifications whose "provider" entry is this view and that carry a
        ' non-null media item.
        If _notification.Properties.ContainsKey("provider") Then
            Dim _provider As DataProvider = _notification.Properties.Item("provider")
            If _provider Is Me Then
                If _notification.Properties.ContainsKey("media") AndAlso _
                    (_notification.Properties("media") IsNot Nothing) Then
                    Dim _trackToShow As Track = DirectCast(_notification.Properties("media"), PlayableMediaTrack).Track
                    ' A shown track is selected and scrolled into view at its current row.
                    If Array.IndexOf(_filteredTracks, _trackToShow) <> -1 Then
                        KnTableViewTracks.SetSelectedRow(Array.IndexOf(_filteredTracks, _trackToShow))
                        KnTableViewTracks.ScrollToRow(Array.IndexOf(_filteredTracks, _trackToShow))
                    ElseIf Array.IndexOf(_allPlaylistTracks, _trackToShow) <> -1 Then
                        ' A track hidden by search is found in the full playlist. Clearing the
                        ' search brings back every row, which also updates the label and status,
                        ' and then the track is selected at its new row.
                        SearchStringChanged("")
                        KnTableViewTracks.SetSelectedRow(Array.IndexOf(_filteredTracks, _trackToShow))
                        KnTableViewTracks.ScrollToRow(Array.IndexOf(_filteredTracks, _trackToShow))
                    End If
                End If
            End If
        End If


    End Sub

    Private Sub KnPanelRules_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles KnPanelRules.Paint
        ' Draws a one-pixel dark gray line along the top and the left edges of the rules panel.
        ' Each line is drawn only over the part of the edge inside the clip rectangle.
        Dim topRect As New Rectangle(0, 0, KnPanelRules.Width, 1)
        If e.ClipRectangle.IntersectsWith(topRect) Then
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
        End If
        Dim leftRect As New Rectangle(0, 0, 1, KnPanelRules.Height)
        If e.ClipRectangle.IntersectsWith(leftRect) Then
            e.Graphics.DrawLine(Pens.DarkGray, 0, e.ClipRectangle.Y, 0, e.ClipRectangle.Y + e.ClipRectangle.Height)
        End If
    End Sub

    Private Sub KNPlaylistProviderView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Unregisters this view from the notification centre it subscribed to in
        ' NotificationCentre, if a centre was ever supplied.
        If Not _notificationCentre Is Nothing Then
            _notificationCentre.RemoveObserver(Me)
        End If
    End Sub

End Class
