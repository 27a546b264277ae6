' Holds one smart playlist rule: which track field it tests, the comparison to apply, and the
' operands, plus English labels for the field and the comparison. The options constructor reads
' fieldType and actionType first and sorts the field into one of three groups: text, plain number,
' or date stamp. It then reads only the dictionary keys that group needs. The parameterless
' constructor and the read/write properties let a caller build or change a rule piece by piece.
' RuleActionString and FieldString only read the current Field and Action, so they always reflect
' the latest property values.
Option Strict On

''' <summary>
''' Setting the properties never checks them against each other. Changing Field does not update
''' IsStringRule or IsDateRule, so a caller that edits Field must also set the matching flag and
''' operands.
''' </summary>
Public Class SmartPlaylistRule

    ''' <summary>
    ''' Every key read here must be present, or the Dictionary indexer throws KeyNotFoundException.
    ''' Values go through CInt, CStr, CULng or CLng, so a boxed number or numeric string is
    ''' accepted. For example, fieldType = kFieldYear, fromValue = 1990 and toValue = 1999 give
    ''' FromValue 1990, ToValue 1999, both flags False and RuleValue left Nothing.
    ''' </summary>
    Sub New(ByVal options As Dictionary(Of String, Object))
        ' CType to the enum does not check that the integer names a defined member. An unlisted
        ' number is stored as is, matches none of the groups below, and shows as "unknown" in
        ' FieldString.
        _fieldType = CType(CInt(options("fieldType")), PUCoreConstants.SmartPlaylistFieldType)
        _actionType = CType(CInt(options("actionType")), PUCoreConstants.SmartPlaylistRuleAction)

        ' These twelve fields compare by text, so only ruleValue is read for them. Both numeric
        ' flags keep their default False, and the From/To operands stay 0.
        Dim isStringRule As Boolean = (_fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldSongName _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldAlbum _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldAlbumArtist _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldArtist _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldCategory _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldComment _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldComposer _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldDescription _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldGenre _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldGrouping _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldKind _
                                   Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldTVShow)

        ' The flag is copied into the field so IsStringRule can report it after construction.
        If isStringRule Then
            _isStringRule = True
            _ruleValue = CStr(options("ruleValue"))
        Else
            _isStringRule = False


            ' These sixteen fields take a numeric range. Flag-like fields such as
            ' kFieldCompilation and kFieldIsPodcast are read the same way, as fromValue/toValue.
            Dim isNumericRule As Boolean = (_fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldBitrate _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldSampleRate _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldYear _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldTrackNumber _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldSize _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldTime _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldPlaycount _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldDiscNumber _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldRating _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldCompilation _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldBPM _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldIsPodcast _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldSeasonNumber _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldSkipCount _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldMediaType _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldPlaylist)

            ' CULng throws OverflowException on a negative or too-large value, so fromValue and
            ' toValue must fit an unsigned 64-bit number.
            If isNumericRule Then
                _fromValue = CULng(options("fromValue"))
                _toValue = CULng(options("toValue"))
                _numericRuleIsDateStamp = False
            Else

                ' A field in none of the three groups (only possible with an unlisted enum value)
                ' sets no operands. Both flags end False and every operand keeps its default.
                Dim isNumericDateStampRule As Boolean = (_fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldDateModified _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldDateAdded _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldLastPlayed _
                                       Or _fieldType = PUCoreConstants.SmartPlaylistFieldType.kFieldLastSkipped)
                ' Date-stamp rules read every numeric key: the two values, the two units and the
                ' two dates. An options dictionary for these fields must therefore hold all six
                ' keys.
                If isNumericDateStampRule Then
                    _fromValue = CULng(options("fromValue"))
                    _toValue = CULng(options("toValue"))
                    ' The dictionary keys are plural ("fromUnits", "toUnits"), while the
                    ' properties that expose them are FromUnit and ToUnit.
                    _fromUnit = CULng(options("fromUnits"))
                    _toUnit = CULng(options("toUnits"))
                    ' Unlike the ULong operands, the dates are converted with CLng and stored
                    ' signed, so negative values are accepted here.
                    _fromDate = CLng(options("fromDate"))
                    _toDate = CLng(options("toDate"))
                    _numericRuleIsDateStamp = True
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Leaves every field at its default: flags False, Field and Action at the enum's zero value,
    ''' operands 0 and RuleValue Nothing. The caller fills the rule in through the properties.
    ''' </summary>
    Sub New()


    End Sub

    ''' <summary>
    ''' True only when the constructor found a text field, or when a caller sets it. RuleValue is
    ''' the operand that matters in that case.
    ''' </summary>
    Public Property [IsStringRule]() As Boolean
        Get
            Return _isStringRule
        End Get
        Set(ByVal value As Boolean)
            _isStringRule = value
        End Set
    End Property


    ''' <summary>
    ''' Exposes _numericRuleIsDateStamp. True means FromUnit, ToUnit, FromDate and ToDate were read
    ''' along with FromValue and ToValue.
    ''' </summary>
    Public Property [IsDateRule]() As Boolean
        Get
            Return _numericRuleIsDateStamp
        End Get
        Set(ByVal value As Boolean)
            _numericRuleIsDateStamp = value
        End Set
    End Property

    ''' <summary>
    ''' The setter changes only the stored field. The group flags and operands chosen at
    ''' construction stay as they were.
    ''' </summary>
    Public Property [Field]() As PUCoreConstants.SmartPlaylistFieldType
        Get
            Return _fieldType
        End Get
        Set(ByVal value As PUCoreConstants.SmartPlaylistFieldType)
            _fieldType = value
        End Set
    End Property

    Public Property [Action]() As PUCoreConstants.SmartPlaylistRuleAction
        Get
            Return _actionType
        End Get
        Set(ByVal value As PUCoreConstants.SmartPlaylistRuleAction)
            _actionType = value
        End Set
    End Property

    ''' <summary>
    ''' The ULong properties are marked CLSCompliant(False) because unsigned 64-bit integers are not
    ''' part of the Common Language Specification.
    ''' </summary>
    <CLSCompliant(False)> Public Property [FromValue]() As ULong
        Get
            Return _fromValue
        End Get
        Set(ByVal value As ULong)
            _fromValue = value
        End Set
    End Property

    <CLSCompliant(False)> Public Property [ToValue]() As ULong
        Get
            Return _toValue
        End Get
        Set(ByVal value As ULong)
            _toValue = value
        End Set
    End Property

    <CLSCompliant(False)> Public Property [FromUnit]() As ULong
        Get
            Return _fromUnit
        End Get
        Set(ByVal value As ULong)
            _fromUnit = value
        End Set
    End Property

    <CLSCompliant(False)> Public Property [ToUnit]() As ULong
        Get
            Return _toUnit
        End Get
        Set(ByVal value As ULong)
            _toUnit = value
        End Set
    End Property

    ''' <summary>
    ''' Signed counterpart to the ULong operands, filled only for date-stamp fields.
    ''' </summary>
    Public Property [FromDate]() As Long
        Get
            Return _fromDate
        End Get
        Set(ByVal value As Long)
            _fromDate = value
        End Set
    End Property

    Public Property [ToDate]() As Long
        Get
            Return _toDate
        End Get
        Set(ByVal value As Long)
            _toDate = value
        End Set
    End Property

    ''' <summary>
    ''' Set by the options constructor only for text fields. Otherwise it stays Nothing unless a
    ''' caller assigns it.
    ''' </summary>
    Public Property [RuleValue]() As String
        Get
            Return _ruleValue
        End Get
        Set(ByVal value As String)
            _ruleValue = value
        End Set
    End Property

    ''' <summary>
    ''' Maps Action to its English phrase. Several actions share a phrase, so the text cannot be
    ''' mapped back to a unique action.
    ''' </summary>
    Public ReadOnly Property [RuleActionString]() As String
        Get
            Select Case Me.[Action]
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsInt : Return "is"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionGreaterThan : Return "is greater than"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionGreaterThanOrEqual : Return "is greater than or equal to"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionLessThan : Return "is less than"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionLessThanOrEqual : Return "is less than or equal to"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsInRange : Return "is in the range"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsInTheLast : Return "is in the last"
                ' kActionAND reads as "is", the same as kActionIsInt and kActionStringIsEqual.
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionAND : Return "is"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionStringIsEqual : Return "is"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionStringContains : Return "contains"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionStartWith : Return "starts with"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionEndsWith : Return "ends with"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotInt : Return "is not"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotGreaterThan : Return "is not greater than"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotGreaterThanOrEqual : Return "is not greater than or equal to"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotLessThan : Return "is not less than"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotLessThanOrEqual : Return "is not less than or equal to"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotInRange : Return "is not in the range"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionIsNotInTheLast : Return "is not in the last"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionStringIsNotEqual : Return "is not"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionStringDoesNotContain : Return "does not contain"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionDoesNotStartWith : Return "does not start with"
                Case PUCoreConstants.SmartPlaylistRuleAction.kActionDoesNotEndWith : Return "does not end with"
                ' Any action not listed, including an undefined enum value, reads as "unknown"
                ' rather than throwing.
                Case Else : Return "unknown"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Maps Field to a display label. Each of the 32 fields the constructor recognises has its own
    ''' label here.
    ''' </summary>
    Public ReadOnly Property [FieldString]() As String
        Get
            Select Case Me.[Field]
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldSongName : Return "Track name"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldAlbum : Return "Album"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldArtist : Return "Artist"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldBitrate : Return "Bitrate"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldSampleRate : Return "Sample rate"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldYear : Return "Year"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldGenre : Return "Genre"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldKind : Return "Kind"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldDateModified : Return "Date modified"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldTrackNumber : Return "Track number"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldSize : Return "Size"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldTime : Return "Time"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldComment : Return "Comment"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldDateAdded : Return "Date added"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldComposer : Return "Composer"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldPlaycount : Return "Play count"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldLastPlayed : Return "Last played"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldDiscNumber : Return "Disc number"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldRating : Return "Rating"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldCompilation : Return "Compilation"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldBPM : Return "BPM"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldGrouping : Return "Grouping"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldPlaylist : Return "Playlist"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldDescription : Return "Description"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldCategory : Return "Category"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldIsPodcast : Return "Podcast"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldMediaType : Return "Media type"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldTVShow : Return "TV show"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldSeasonNumber : Return "Season number"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldSkipCount : Return "Skip count"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldLastSkipped : Return "Last skipped"
                Case PUCoreConstants.SmartPlaylistFieldType.kFieldAlbumArtist : Return "Album artist"
                ' Undefined field values, which the constructor's CType lets through, fall to
                ' "unknown".
                Case Else : Return "unknown"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Backing fields. The constructor sets only those that belong to the field's group, and the
    ''' rest keep their type defaults.
    ''' </summary>
    Private _isStringRule As Boolean
    Private _numericRuleIsDateStamp As Boolean
    Private _fieldType As PUCoreConstants.SmartPlaylistFieldType
    Private _actionType As PUCoreConstants.SmartPlaylistRuleAction
    Private _fromValue As ULong
    Private _toValue As ULong
    Private _fromUnit As ULong
    Private _toUnit As ULong
    ''' <summary>
    ''' The dates are the only signed operands. The values and units use ULong.
    ''' </summary>
    Private _fromDate As Long
    Private _toDate As Long
    Private _ruleValue As String
End Class
