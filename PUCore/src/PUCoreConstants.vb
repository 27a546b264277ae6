''' <summary>
''' Gathers the shared codes and SQL text used to read a device's music databases. It holds enums
''' for device models and for smart-playlist rule actions, fields, sort orders and limit units, plus
''' media-type flags. It also holds two families of SELECT statements: one for the older multi-file
''' library layout and one, prefixed kiOS5, for the single-file MediaLibrary.sqlitedb layout. Each
''' query is paired with integer constants giving the zero-based position of each selected column,
''' so row readers index by constant rather than by column name. Queries ending in a ? placeholder
''' expect one bound parameter per execution. A small Friend region holds an image-size enum and the
''' registration message and key fields.
''' </summary>
Public Module PUCoreConstants
#Region "Visible Constants"
    ''' <summary>
    ''' Model codes are neither contiguous nor in declaration order: 8, 12 and 23 to 25 have no
    ''' member, and kiPodTypeShuffle3GPolishedSteel (82) is declared before the 77 to 81 shuffle
    ''' members. Code must therefore match on exact values, never on numeric ranges or member
    ''' ordering.
    ''' </summary>
    Public Enum iPodType As Integer
        ''' <summary>
        ''' Zero is the default value of an uninitialised iPodType variable, so a model that was
        ''' never set reads as unknown.
        ''' </summary>
        kiPodTypeUnknown = 0
        kiPodType1G = 1
        kiPodType2G = 2
        kiPodType3G = 3
        kiPodType4G = 4
        kiPodType4GU2 = 5
        kiPodType4GColour = 6
        kiPodType4GColourU2 = 7
        kiPodType5GBlack = 9
        kiPodType5GWhite = 10
        kiPodType5GU2 = 11
        kiPodTypeClassicBlack = 13
        kiPodTypeClassicSilver = 14
        kiPodTypeTouch = 15
        kiPodTypeiPhone = 16
        kiPodTypeShuffle1G = 17
        kiPodTypeShuffle2GSilver = 18
        kiPodTypeShuffle2GBlue = 19
        kiPodTypeShuffle2GGreen = 20
        kiPodTypeShuffle2GOrange = 21
        kiPodTypeShuffle2GPink = 22
        kiPodTypeShuffle25GPurple = 26
        kiPodTypeShuffle25GRed = 27
        kiPodTypeShuffle3GSilver = 72
        kiPodTypeShuffle3GBlack = 73
        kiPodTypeShuffle3GBlue = 74
        kiPodTypeShuffle3GGreen = 75
        kiPodTypeShuffle3GPink = 76
        kiPodTypeShuffle3GPolishedSteel = 82
        kiPodTypeShuffle4GSilver = 77
        kiPodTypeShuffle4GBlue = 78
        kiPodTypeShuffle4GGreen = 79
        kiPodTypeShuffle4GOrange = 80
        kiPodTypeShuffle4GPink = 81
        kiPodTypeMiniSilver = 28
        kiPodTypeMiniGold = 29
        kiPodTypeMiniBlue = 30
        kiPodTypeMiniGreen = 31
        kiPodTypeMiniPink = 32
        kiPodTypeNano1GBlack = 33
        kiPodTypeNano1GWhite = 34
        kiPodTypeNano2GSilver = 35
        kiPodTypeNano2GBlack = 36
        kiPodTypeNano2GBlue = 37
        kiPodTypeNano2GGreen = 38
        kiPodTypeNano2GPink = 39
        kiPodTypeNano2GRed = 40
        kiPodTypeNano3GSilver = 41
        kiPodTypeNano3GBlue = 42
        kiPodTypeNano3GBlack = 43
        kiPodTypeNano3GGreen = 44
        kiPodTypeNano3GRed = 45
        kiPodTypeNano3GPink = 46
        kiPodTypeNano4GSilver = 47
        kiPodTypeNano4GBlack = 48
        kiPodTypeNano4GPurple = 49
        kiPodTypeNano4GBlue = 50
        kiPodTypeNano4GGreen = 51
        kiPodTypeNano4GYellow = 52
        kiPodTypeNano4GOrange = 53
        kiPodTypeNano4GRed = 54
        kiPodTypeNano4GPink = 55
        kiPodTypeNano5GBlack = 56
        kiPodTypeNano5GSilver = 57
        kiPodTypeNano5GPurple = 58
        kiPodTypeNano5GBlue = 59
        kiPodTypeNano5GGreen = 60
        kiPodTypeNano5GYellow = 61
        kiPodTypeNano5GOrange = 62
        kiPodTypeNano5GRed = 63
        kiPodTypeNano5GPink = 64
        kiPodTypeNano6GSilver = 65
        kiPodTypeNano6GGraphite = 66
        kiPodTypeNano6GBlue = 67
        kiPodTypeNano6GGreen = 68
        kiPodTypeNano6GOrange = 69
        kiPodTypeNano6GPink = 70
        kiPodTypeNano6GRed = 71
    End Enum

    ''' <summary>
    ''' Values are bit patterns. The low bits pick the comparison (1, &amp;H10 to &amp;H400, or 1 to
    ''' 8 for string tests), and &amp;H1000000 appears on every string action. Adding &amp;H2000000
    ''' gives each negated action: kActionIsInRange &amp;H100 becomes kActionIsNotInRange
    ''' &amp;H2000100, and kActionStringContains &amp;H1000002 becomes kActionStringDoesNotContain
    ''' &amp;H3000002.
    ''' </summary>
    Public Enum SmartPlaylistRuleAction
        kActionIsInt = 1
        kActionGreaterThan = &H10
        kActionGreaterThanOrEqual = &H20
        kActionLessThan = &H40
        kActionLessThanOrEqual = &H80
        kActionIsInRange = &H100
        kActionIsInTheLast = &H200
        ''' <summary>
        ''' kActionAND has no negated counterpart in this enum.
        ''' </summary>
        kActionAND = &H400
        kActionStringIsEqual = &H1000001
        kActionStringContains = &H1000002
        kActionStartWith = &H1000004
        kActionEndsWith = &H1000008
        kActionIsNotInt = &H2000001
        kActionIsNotGreaterThan = &H2000010
        kActionIsNotGreaterThanOrEqual = &H2000020
        kActionIsNotLessThan = &H2000040
        kActionIsNotLessThanOrEqual = &H2000080
        kActionIsNotInRange = &H2000100
        kActionIsNotInTheLast = &H2000200
        kActionStringIsNotEqual = &H3000001
        kActionStringDoesNotContain = &H3000002
        kActionDoesNotStartWith = &H3000004
        kActionDoesNotEndWith = &H3000008
    End Enum

    ''' <summary>
    ''' Field codes are sparse hexadecimal values from &amp;H2 to &amp;H47 with gaps. A stored code
    ''' missing from this list still converts to the enum without error, but it matches no named
    ''' member.
    ''' </summary>
    Public Enum SmartPlaylistFieldType As Integer
        kFieldSongName = &H2
        kFieldAlbum = &H3
        kFieldArtist = &H4
        kFieldBitrate = &H5
        kFieldSampleRate = &H6
        kFieldYear = &H7
        kFieldGenre = &H8
        kFieldKind = &H9
        kFieldDateModified = &HA
        kFieldTrackNumber = &HB
        kFieldSize = &HC
        kFieldTime = &HD
        kFieldComment = &HE
        kFieldDateAdded = &H10
        kFieldComposer = &H12
        kFieldPlaycount = &H16
        kFieldLastPlayed = &H17
        kFieldDiscNumber = &H18
        kFieldRating = &H19
        kFieldCompilation = &H1F
        kFieldBPM = &H23
        kFieldGrouping = &H27
        kFieldPlaylist = &H28
        kFieldDescription = &H36
        kFieldCategory = &H37
        kFieldIsPodcast = &H39
        kFieldMediaType = &H3C
        kFieldTVShow = &H3E
        kFieldSeasonNumber = &H3F
        kFieldSkipCount = &H44
        kFieldLastSkipped = &H45
        kFieldAlbumArtist = &H47
    End Enum

    ''' <summary>
    ''' Sort codes are sparse, from 2 to &amp;H17. SmartPlaylist.SortString renders each member and
    ''' reports any other stored value as unknown.
    ''' </summary>
    Public Enum SmartPlaylistSortType
        kSortTypeRandom = 2
        kSortTypeSongName = 3
        kSortTypeAlbum = 4
        kSortTypeArtist = 5
        kSortTypeGenre = 7
        kSortTypeRecentlyAdded = &H10
        kSortTypeMostOftenPlayed = &H14
        kSortTypeMostRecentlyPlayed = &H15
        kSortTypeHigestRating = &H17
    End Enum

    ''' <summary>
    ''' Only the first member has an explicit value and the rest count up from it, giving Minutes 1,
    ''' Megabytes 2, Songs 3, Hours 4 and Gigabytes 5. A stored 0 therefore matches no member.
    ''' </summary>
    Public Enum SmartPlaylistLimit
        kLimitTypeMinutes = 1
        kLimitTypeMegabytes
        kLimitTypeSongs
        kLimitTypeHours
        kLimitTypeGigabytes
    End Enum

    ''' <summary>
    ''' These codes combine as bits: MediaType5GPodcast 6 is MediaType5G 2 Or MediaTypePodcast 4,
    ''' and MediaTypeSharedTVShow 96 is MediaTypeMusicVideo 32 Or MediaTypeTVShow 64. An equality
    ''' test against a single flag therefore misses combined values, while an And mask finds them.
    ''' </summary>
    Public Const MediaTypeUnknown As Integer = 0
    Public Const MediaTypeAudio As Integer = 1
    Public Const MediaType5G As Integer = 2
    Public Const MediaTypePodcast As Integer = 4
    Public Const MediaType5GPodcast As Integer = 6
    Public Const MediaTypeAudiobook As Integer = 8
    Public Const MediaTypeMusicVideo As Integer = 32
    Public Const MediaTypeTVShow As Integer = 64
    Public Const MediaTypeSharedTVShow As Integer = 96

    ''' <summary>
    ''' Source strings identifying two kinds of failure: artwork database parse errors and device
    ''' connection errors.
    ''' </summary>
    Public Const ArtworkDBExceptionSource As String = "com.obsavex.PUCore.ArtworkDBParseException"
    Public Const AFCDeviceConnectionExceptionSource As String = "com.obsavex.PUCore.AFCConnectionException"

    ''' <summary>
    ''' File names for the older library layout, whose row readers use the unprefixed query and
    ''' column constants that follow rather than the kiOS5 ones.
    ''' </summary>
    Public Const kLibrarySQLiteDatabaseName As String = "Library.itdb"
    Public Const kExtrasSQLiteDatabaseName As String = "Extras.itdb"
    Public Const kLocationsSQLiteDatabaseName As String = "Locations.itdb"
    Public Const kDynamicsSQLiteDatabaseName As String = "Dynamic.itdb"
    ''' <summary>
    ''' The column order in this SELECT fixes the kItem*Column indexes below: pid is 0 and genre_id
    ''' is 26. Adding, removing or reordering a selected column means renumbering every constant
    ''' after it.
    ''' </summary>
    Public Const fetchItemsQuery As String = "SELECT pid, title, album, artist, album_artist, description, grouping, composer, comment, eq_preset, total_time_ms, track_number, track_count, year, start_time_ms, stop_time_ms, bpm, disc_number, disc_count, relative_volume, media_kind, is_movie, album_pid, date_modified, is_user_disabled, is_compilation, genre_id FROM item"
    Public Const kItemPIDColumn As Integer = 0
    Public Const kItemTitleColumn As Integer = 1
    Public Const kItemAlbumColumn As Integer = 2
    Public Const kItemArtistColumn As Integer = 3
    Public Const kItemAlbumArtistColumn As Integer = 4
    Public Const kItemTrackDescriptionColumn As Integer = 5
    Public Const kItemGroupingColumn As Integer = 6
    Public Const kItemComposerColumn As Integer = 7
    Public Const kItemCommentColumn As Integer = 8
    Public Const kItemEQPresetColumn As Integer = 9
    Public Const kItemTotalTimeMsColumn As Integer = 10
    Public Const kItemTrackNumberColumn As Integer = 11
    Public Const kItemTrackTotalColumn As Integer = 12
    Public Const kItemYearColumn As Integer = 13
    Public Const kItemStartTimeColumn As Integer = 14
    Public Const kItemEndTimeColumn As Integer = 15
    Public Const kItemBPMColumn As Integer = 16
    Public Const kItemDiscNumberColumn As Integer = 17
    Public Const kItemDiscTotalColumn As Integer = 18
    Public Const kItemRelativeVolumeColumn As Integer = 19
    Public Const kItemMediaKindColumn As Integer = 20
    Public Const kItemIsMovieColumn As Integer = 21
    Public Const kItemAlbumIdColumn As Integer = 22
    Public Const kItemDateModifiedColumn As Integer = 23
    Public Const kItemUserDisabledColumn As Integer = 24
    Public Const kItemIsCompilationColumn As Integer = 25
    ''' <summary>
    ''' Last index of the 27 columns selected by fetchItemsQuery.
    ''' </summary>
    Public Const kItemGenreIdColumn As Integer = 26
    ''' <summary>
    ''' These container indexes are declared before their query but follow the column order of
    ''' fetchPlaylistsQuery, from pid at 0 to distinguished_kind at 15. SmartPlaylist's older-layout
    ''' path reads the smart_* flags and the smart_criteria blob (index 14) through them.
    ''' </summary>
    Public Const kContainerPidColumn As Integer = 0
    Public Const kContainerNameColumn As Integer = 1
    Public Const kContainerParentPidColumn As Integer = 2
    Public Const kContainerIsHiddenColumn As Integer = 3
    Public Const kContainerIsSmartFolderColumn As Integer = 4
    Public Const kContainerSmartIsDynamicColumn As Integer = 5
    Public Const kContainerSmartIsFilteredColumn As Integer = 6
    Public Const kContainerSmartIsGeniusColumn As Integer = 7
    Public Const kContainerSmartIsEnabledOnlyColumn As Integer = 8
    Public Const kContainerSmartIsLimitedColumn As Integer = 9
    Public Const kContainerSmartLimitKindColumn As Integer = 10
    Public Const kContainerSmartLimitOrderColumn As Integer = 11
    Public Const kContainerSmartLimitValueColumn As Integer = 12
    Public Const kContainerSmartReverseLimitOrderColumn As Integer = 13
    Public Const kContainerSmartCriteriaColumn As Integer = 14
    Public Const kContainerDistinguishedKindColumn As Integer = 15
    Public Const fetchPlaylistsQuery As String = "SELECT pid, name, parent_pid, is_hidden, smart_is_folder, smart_is_dynamic, smart_is_filtered, smart_is_genius, smart_enabled_only, smart_is_limited, smart_limit_kind, smart_limit_order, smart_limit_value, smart_reverse_limit_order, smart_criteria, distinguished_kind FROM container"
    ''' <summary>
    ''' Binds one container pid and returns one row per member item, with physical_order at index 1.
    ''' There is no ORDER BY, so a caller needing playlist order must sort on physical_order itself.
    ''' </summary>
    Public Const fetchPlaylistItemsQuery As String = "SELECT item_pid, physical_order FROM item_to_container WHERE container_pid=?"
    Public Const kItemToContainerItemPidColumn = 0
    Public Const kItemToContainerPhysicalOrderColumn = 1
    ''' <summary>
    ''' Unfiltered: returns the pid of every row in podcast_info as a single column.
    ''' </summary>
    Public Const fetchPodcastTracksQuery As String = "SELECT item_pid FROM podcast_info"
    Public Const kPodcastInfoPidColumn As Integer = 0
    ''' <summary>
    ''' Each per-item lookup below binds one id and reads the detail columns listed after it,
    ''' indexed from 0.
    ''' </summary>
    Public Const fetchVideoInfoQuery As String = "SELECT season_number FROM video_info WHERE item_pid=?"
    Public Const kVideoInfoSeasonNumberColumn As Integer = 0
    Public Const fetchGenreInfoQuery As String = "SELECT genre FROM genre_map WHERE id=?"
    Public Const kGenreMapGenreNameColumn As Integer = 0
    Public Const fetchAvInfoQuery As String = "SELECT bit_rate, sample_rate, volume_normalization_energy FROM avformat_info WHERE item_pid=?"
    Public Const kAvFormatInfoBitrateColumn As Integer = 0
    Public Const kAvFormatInfoSamplerateColumn As Integer = 1
    Public Const kAvFormatInfoVolumeNormalisationColumn As Integer = 2
    ''' <summary>
    ''' Returns base_location_id at index 0, the id that fetchBaseLocationQuery takes as its
    ''' parameter.
    ''' </summary>
    Public Const fetchLocationInfoQuery As String = "SELECT base_location_id, location, date_created, file_size FROM location WHERE item_pid=?"
    Public Const kLocationBaseIdColumn As Integer = 0
    Public Const kLocationLocationColumn As Integer = 1
    Public Const kLocationDateCreatedColumn As Integer = 2
    Public Const kLocationFileSizeColumn As Integer = 3
    Public Const fetchBaseLocationQuery As String = "SELECT path FROM base_location WHERE id=?"
    Public Const kBaseLocationPathColumn As Integer = 0
    ''' <summary>
    ''' Selects nine columns, but named indexes exist only for 0 to 7; user_rating_common at index 8
    ''' has no constant.
    ''' </summary>
    Public Const fetchItemStatsQuery As String = "SELECT has_been_played, date_played, play_count_user, play_count_recent, date_skipped, skip_count_user, skip_count_recent, user_rating, user_rating_common FROM item_stats WHERE item_pid=?"
    Public Const kStatsHasBeenPlayedColumn As Integer = 0
    Public Const kStatsDatePlayedColumn As Integer = 1
    Public Const kStatsUserPlayCountColumn As Integer = 2
    Public Const kStatsRecentPlayCountColumn As Integer = 3
    Public Const kStatsDateSkippedColumn As Integer = 4
    Public Const kStatsUserSkipCountColumn As Integer = 5
    Public Const kStatsRecentSkipCountColumn As Integer = 6
    Public Const kStatsRatingColumn As Integer = 7
    Public Const fetchAlbumQuery As String = "SELECT artwork_item_pid, season_number FROM album WHERE pid=?"
    Public Const kAlbumArtworkPidColumn As Integer = 0
    Public Const kAlbumSeasonNumberPidColumn As Integer = 1

    ''' <summary>
    ''' The newer layout keeps the library in one database file. The -shm and -wal names are
    ''' SQLite's shared-memory and write-ahead-log companion files, which may sit beside it when
    ''' write-ahead logging is in use. The -wal file holds committed changes not yet copied into the
    ''' main file.
    ''' </summary>
    Public Const kiOS5LibrarySQLiteDatabaseName As String = "MediaLibrary.sqlitedb"
    Public Const kiOS5LibrarySQLiteDatabaseOptionalSHMName As String = "MediaLibrary.sqlitedb-shm"
    Public Const kiOS5LibrarySQLiteDatabaseOptionalWALName As String = "MediaLibrary.sqlitedb-wal"
    ''' <summary>
    ''' Item rows in this schema hold ids instead of names. The kiOS5 name queries below each take
    ''' one of these ids (artist, album artist, album, composer, genre, location kind, base
    ''' location) as their parameter.
    ''' </summary>
    Public Const kiOS5FetchItemsQuery As String = "SELECT item_pid, media_type, item_artist_pid, album_pid, album_artist_pid, composer_pid, genre_id, disc_number, track_number, location_kind_id, base_location_id FROM item"
    Public Const kiOS5ItemPIDColumn As Integer = 0
    Public Const kiOS5ItemMediaTypeColumn As Integer = 1
    Public Const kiOS5ItemArtistPIDColumn As Integer = 2
    Public Const kiOS5ItemAlbumPIDColumn As Integer = 3
    Public Const kiOS5ItemAlbumArtistPIDColumn As Integer = 4
    Public Const kiOS5ItemComposerPIDColumn As Integer = 5
    Public Const kiOS5ItemGenreIDColumn As Integer = 6
    Public Const kiOS5ItemDiscNumberColumn As Integer = 7
    Public Const kiOS5ItemTrackNumberColumn As Integer = 8
    Public Const kiOS5ItemLocationKindIDColumn As Integer = 9
    Public Const kiOS5ItemBaseLocationIDColumn As Integer = 10
    ''' <summary>
    ''' Reads per-item extras from item_extra. Its 32 selected columns map to indexes 0 to 31 in
    ''' select order, from title to sort_title.
    ''' </summary>
    Public Const kiOS5FetchItemExtraQuery As String = _
        "SELECT title, disc_count, track_count, artwork_cache_id, location_type, location, date_created, file_size, file_type, media_kind, date_modified, year, is_user_disabled, exclude_from_shuffle, total_time_ms, bpm, comment, grouping, description, description_long, is_compilation, copyright, is_podcast, audio_format, sample_rate, season_number, bit_rate, eq_preset, start_time_ms, stop_time_ms, relative_volume, sort_title FROM item_extra WHERE item_pid=?"
    Public Const kiOS5ItemExtraTitleColumn As Integer = 0
    Public Const kiOS5ItemExtraDiscCountColumn As Integer = 1
    Public Const kiOS5ItemExtraTrackCountColumn As Integer = 2
    Public Const kiOS5ItemExtraArtworkCacheIdColumn As Integer = 3
    Public Const kiOS5ItemExtraLocationTypeColumn As Integer = 4
    Public Const kiOS5ItemExtraLocationColumn As Integer = 5
    Public Const kiOS5ItemExtraDateCreatedColumn As Integer = 6
    Public Const kiOS5ItemExtraFileSizeColumn As Integer = 7
    Public Const kiOS5ItemExtraFileTypeIDColumn As Integer = 8
    Public Const kiOS5ItemExtraMediaKindColumn As Integer = 9
    Public Const kiOS5ItemExtraDateModifiedColumn As Integer = 10
    Public Const kiOS5ItemExtraYearColumn As Integer = 11
    Public Const kiOS5ItemExtraIsUserDisabledColumn As Integer = 12
    Public Const kiOS5ItemExtraExcludeFromShuffleColumn As Integer = 13
    Public Const kiOS5ItemExtraTotalTimeMSColumn As Integer = 14
    Public Const kiOS5ItemExtraBPMColumn As Integer = 15
    Public Const kiOS5ItemExtraCommentColumn As Integer = 16
    Public Const kiOS5ItemExtraGroupingColumn As Integer = 17
    Public Const kiOS5ItemExtraDescriptionColumn As Integer = 18
    Public Const kiOS5ItemExtraLongDescriptionColumn As Integer = 19
    Public Const kiOS5ItemExtraIsCompilationColumn As Integer = 20
    Public Const kiOS5ItemExtraCopyrightColumn As Integer = 21
    Public Const kiOS5ItemExtraIsPodcastColumn As Integer = 22
    Public Const kiOS5ItemExtraAudioFormatColumn As Integer = 23
    Public Const kiOS5ItemExtraSampleRateColumn As Integer = 24
    Public Const kiOS5ItemExtraSeasonNumberColumn As Integer = 25
    Public Const kiOS5ItemExtraBitRateColumn As Integer = 26
    Public Const kiOS5ItemExtraEQSettingColumn As Integer = 27
    Public Const kiOS5ItemExtraStartTimeMSColumn As Integer = 28
    Public Const kiOS5ItemExtraEndTimeMSColumn As Integer = 29
    Public Const kiOS5ItemExtraRelativeVolumeColumn As Integer = 30
    Public Const kiOS5ItemExtraSortingTitleColumn As Integer = 31
    ''' <summary>
    ''' Unlike the older base-location query, this one filters on base_location_id rather than id.
    ''' </summary>
    Public Const kiOS5ItemBaseLocationQuery As String = "SELECT path FROM base_location WHERE base_location_id=?"
    Public Const kiOS5BaseLocationPathColumn As Integer = 0
    ''' <summary>
    ''' Each name lookup returns the display name at index 0 and, where the table has one, a sort
    ''' name at index 1. Genre and kind have no sort column.
    ''' </summary>
    Public Const kiOS5ItemArtistNameQuery As String = "SELECT item_artist, sort_item_artist FROM item_artist WHERE item_artist_pid=?"
    Public Const kiOS5ArtistNameColumn As Integer = 0
    Public Const kiOS5SortingArtistNameColumn As Integer = 1
    Public Const kiOS5ItemAlbumArtistNameQuery As String = "SELECT album_artist, sort_album_artist FROM album_artist WHERE album_artist_pid=?"
    Public Const kiOS5AlbumArtistNameColumn As Integer = 0
    Public Const kiOS5SortingAlbumArtistNameColumn As Integer = 1
    Public Const kiOS5ItemAlbumNameQuery As String = "SELECT album, sort_album FROM album WHERE album_pid=?"
    Public Const kiOS5AlbumNameColumn As Integer = 0
    Public Const kiOS5SortingAlbumNameColumn As Integer = 1
    Public Const kiOS5GenreNameQuery As String = "SELECT genre FROM genre WHERE genre_id=?"
    Public Const kiOS5GenreNameColumn As Integer = 0
    Public Const kiOS5ItemComposerNameQuery As String = "SELECT composer, sort_composer FROM composer WHERE composer_pid=?"
    Public Const kiOS5ComposerNameColumn As Integer = 0
    Public Const kiOS5SortingComposerNameColumn As Integer = 1
    Public Const kiOS5KindNameQuery As String = "SELECT kind FROM location_kind WHERE location_kind_id=?"
    Public Const kiOS5KindNameColumn As Integer = 0
    ''' <summary>
    ''' Selects only four statistics columns, against nine in the older fetchItemStatsQuery; skip
    ''' counts and dates are not read here.
    ''' </summary>
    Public Const kiOS5ItemStatsQuery As String = "SELECT date_played, play_count_user, play_count_recent, user_rating FROM item_stats WHERE item_pid=?"
    Public Const kiOS5ItemStatsDatePlayedColumn As Integer = 0
    Public Const kiOS5ItemStatsPlayCountUserColumn As Integer = 1
    Public Const kiOS5ItemStatsPlayCountRecentColumn As Integer = 2
    Public Const kiOS5ItemStatsUserRatingColumn As Integer = 3
    ''' <summary>
    ''' Column order differs from the older fetchPlaylistsQuery (name at 4 and smart_criteria at 17,
    ''' instead of 1 and 14). The two layouts therefore need separate index sets, which is why
    ''' SmartPlaylist has one fill routine per layout.
    ''' </summary>
    Public Const kiOS5FetchPlaylistsQuery As String = "SELECT container_pid, distinguished_kind, date_created, date_modified, name, parent_pid, is_hidden, smart_is_folder, smart_is_dynamic, smart_is_filtered, smart_is_genius, smart_enabled_only, smart_is_limited, smart_limit_kind, smart_limit_order, smart_limit_value, smart_reverse_limit_order, smart_criteria, play_order FROM container"
    Public Const kiOS5PlaylistPIDColumn As Integer = 0
    Public Const kiOS5PlaylistDistinguishedKindColumn As Integer = 1
    Public Const kiOS5PlaylistDateCreatedColumn As Integer = 2
    Public Const kiOS5PlaylistDateModifiedColumn As Integer = 3
    Public Const kiOS5PlaylistNameColumn As Integer = 4
    Public Const kiOS5PlaylistParentPIDColumn As Integer = 5
    Public Const kiOS5PlaylistIsHiddenColumn As Integer = 6
    Public Const kiOS5PlaylistIsFolderColumn As Integer = 7
    Public Const kiOS5PlaylistSmartIsDynamicColumn As Integer = 8
    Public Const kiOS5PlaylistSmartIsFilteredColumn As Integer = 9
    Public Const kiOS5PlaylistSmartIsGeniusColumn As Integer = 10
    Public Const kiOS5PlaylistSmartEnabledOnlyColumn As Integer = 11
    Public Const kiOS5PlaylistSmartIsLimitedColumn As Integer = 12
    Public Const kiOS5PlaylistSmartLimitKindColumn As Integer = 13
    Public Const kiOS5PlaylistSmartLimitOrderColumn As Integer = 14
    Public Const kiOS5PlaylistSmartLimitValueColumn As Integer = 15
    Public Const kiOS5PlaylistSmartReverseLimitOrderColumn As Integer = 16
    Public Const kiOS5PlaylistSmartCriteriaColumn As Integer = 17
    Public Const kiOS5PlaylistPlayOrderColumn As Integer = 18
    ''' <summary>
    ''' Membership is read from the item_pid_data column at index 0, not as item pid rows as in the
    ''' older item_to_container query.
    ''' </summary>
    Public Const kiOS5FetchPlaylistItemsQuery As String = "SELECT item_pid_data FROM container_items WHERE container_pid=?"
    Public Const kiOS5PlaylistItemDataColumn As Integer = 0
#End Region

#Region "Invisible Constants"
    ''' <summary>
    ''' Members count up from 0: FullSize 0, SmallSize 1, ThumbnailSize 2.
    ''' </summary>
    Friend Enum RepType
        FullSize
        SmallSize
        ThumbnailSize
    End Enum

    ''' <summary>
    ''' A Friend field rather than a Const, so code in the same assembly can change it at run time.
    ''' The text is three lines joined with vbCrLf, with a blank line before the last.
    ''' </summary>
    Friend kRegistrationMessage As String = "This program is using an unregistered version of the PUCore iPod library" + vbCrLf + _
                                            "by ObsaVex Software Limited." + vbCrLf + vbCrLf + _
                                            "Please contact the vendor of this program for an update to remove this warning."
    ''' <summary>
    ''' Also a mutable Friend field rather than a constant.
    ''' </summary>
    Friend kRegistrationKey As String = "YOUR_REGISTRATION_KEY"
#End Region
End Module
