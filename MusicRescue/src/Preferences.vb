' Wraps the KNFoundation user-defaults store with typed getters and setters, and PreferenceKeys
' names the key strings and enums used with it. SharedInstance creates one Preferences on first
' use, and that constructor hands the PreferenceDefaults table to the store as its Defaults.
' SetValue writes to the store and calls Synchronise at once only when AutoWrite is on; otherwise
' Write must be called. The getters return an empty string, Nothing, 0 or False instead of raising
' for missing or unreadable values.
Imports KNControls.KNSortingPresetToken
Imports KNFoundation.KNUserDefaults

Public Class Preferences
    ''' <summary>
    ''' Off by default, so SetValue leaves the Synchronise call to an explicit Write.
    ''' </summary>
    Private _autoWrite As Boolean = False

    Private Shared _preferences As Preferences

    Shared Function SharedInstance() As Preferences
        If _preferences Is Nothing Then
            ' Only this path supplies defaults, and only on the first call.
            _preferences = New Preferences(PreferenceDefaults.SharedInstance.Values)
        End If
        Return _preferences
    End Function

    Public Property AutoWrite As Boolean
        Get
            Return _autoWrite
        End Get
        Set(value As Boolean)
            _autoWrite = value
        End Set
    End Property

    ''' <summary>
    ''' Installs no defaults; reads then depend on whatever Defaults the shared store already holds.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(defaultValues As Dictionary(Of String, Object))
        ' Assigns the shared PreferenceDefaults dictionary itself, so later edits through
        ' PreferenceDefaults.Values reach the same object.
        StandardUserDefaults().Defaults = defaultValues
    End Sub

    Sub SetValue(key As String, value As Object)
        ' The store takes the value first and the key second, the reverse of this method's
        ' parameters.
        StandardUserDefaults.SetValueForKey(value, key)
        If _autoWrite Then StandardUserDefaults.Synchronise()
    End Sub

    Function GetString(key As String) As String
        Dim retVal As Object = StandardUserDefaults.ValueForKey(key)
        ' A missing key gives an empty string, and any other value goes through ToString, so a
        ' stored True comes back as "True".
        If retVal Is Nothing Then
            Return ""
        Else
            Return retVal.ToString
        End If
    End Function
    Function GetValue(key As String) As Object
        ' Returns the stored object with its own type; the SortingPresets default, for example, is
        ' the ArrayList of preset dictionaries.
        Dim retVal As Object = StandardUserDefaults.ValueForKey(key)
        If retVal Is Nothing Then
            Return Nothing
        Else
            Return retVal
        End If
    End Function
    Function GetInt(key As String) As Integer
        Try
            ' Any exception from IntegerForKey is swallowed and 0 returned. 0 is also the first
            ' member of each PreferenceKeys enum, so a failed read of an enum setting falls back
            ' to that member.
            Return StandardUserDefaults.IntegerForKey(key)
        Catch ex As Exception
        End Try
        Return 0
    End Function
    Function GetBool(key As String) As Boolean
        Try
            ' Any exception from BoolForKey is swallowed and False is returned.
            Return StandardUserDefaults.BoolForKey(key)
        Catch ex As Exception
        End Try
        Return False
    End Function

    Function GetDictionary(key As String) As Dictionary(Of String, Object)
        Dim retVal As Object = StandardUserDefaults.ValueForKey(key)
        ' Only a Dictionary(Of String, Object) is returned; any other type, such as the ArrayList
        ' under SortingPresets, gives Nothing.
        If retVal IsNot Nothing AndAlso TypeOf retVal Is Dictionary(Of String, Object) Then
            Return CType(retVal, Dictionary(Of String, Object))
        End If
        Return Nothing
    End Function
    Sub Write()
        Try
            ' A failure is shown first as a message box with the exception text, then as a task
            ' dialog. It is not rethrown, so callers cannot tell the write failed.
            StandardUserDefaults.Synchronise()
        Catch ex As Exception
            MsgBox(ex.Message)
            Dim td As New TaskDialog
            td.ShowDialog("Could not save preferences", "An error occured attempting to save the Music Rescue 4 preferences file, and some data may have been lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        End Try
    End Sub
End Class

''' <summary>
''' Stored values are found by these strings, not by the constant names.
''' StartupWarnIfiPodTypeUnknown maps to "WarnIfiPodTypeUnknown" and SortingPrests maps to
''' "SortingPresets". Renaming a constant keeps saved values, while editing its string makes the
''' store look under a different key.
''' </summary>
Public Class PreferenceKeys
    ''' <summary>
    ''' Enum members count from 0 and settings store them as integers, so inserting a member before
    ''' existing ones shifts the meaning of saved values.
    ''' </summary>
    Enum CopyFailAction
        HaltCopyAndWarn
        SkipFileAndContinue
    End Enum

    Enum iTunesLocationType
        Automatic
        Manual
    End Enum

    Enum OneiPodActionEnum
        kAsk
        kOpen
        kQuickRecover
    End Enum

    Enum TrackCopyOrder
        [AZArtist]
        [AZAlbum]
        [AZTitle]
    End Enum


    Enum PlaylistExistsActionEnum
        kCreateNew
        kMerge
        kReplace
        kRenameExisting
        kRenameIncoming
    End Enum

    Public Const GeneralSwitchToMediaPlayer As String = "GeneralSwitchToMediaPlayer"
    Public Const GeneralSeperateVideoWindow As String = "GeneralSeperateVideoWindow"
    Public Const GeneralIgnoreThe As String = "GeneralIgnoreThe"
    Public Const StartupOneiPodAction As String = "StartupOneiPodAction"
    Public Const StartupQueueTracks As String = "StartupQueueTracks"
    Public Const StartupScaniTunes As String = "StartupScaniTunes"
    Public Const StartupiTunesLocationType As String = "StartupiTunesLocationType"
    Public Const StartupiTunesManualLocation As String = "StartupiTunesManualLocation"
    Public Const StartupWarnIfiPodTypeUnknown As String = "WarnIfiPodTypeUnknown"
    Public Const CopyingDefaultMusic As String = "CopyingDefaultMusic"
    Public Const CopyingDefaultVideo As String = "CopyingDefaultVideo"
    Public Const CopyingDefaultPodcasts As String = "CopyingDefaultPodcasts"
    Public Const CopyingDefaultAudiobooks As String = "CopyingDefaultAudiobooks"
    Public Const CopyingDefaultRecordings As String = "CopyingDefaultRecordings"
    Public Const CopyingDefaultNotes As String = "CopyingDefaultNotes"
    Public Const CopyingCopyStatusInWindowTitle = "CopyingCopyStatusInWindowTitle"
    Public Const CopyingCreatePlDefFile As String = "CopyingCreatePlDefFile"
    Public Const CopyingOnFailAction = "CopyingOnFailAction"
    Public Const CopyingTrackOrder = "CopyingTrackOrder"
    Public Const CopyingPlaylistExistsAction As String = "CopyingPlaylistExistsAction"
    ''' <summary>
    ''' CopyRecent0 to CopyRecent7, the two ComputerRegistration keys, Rulesets and CopyLogs have no
    ''' entry in PreferenceDefaults, so until they are set they get no default from it.
    ''' </summary>
    Public Const CopyRecent0 As String = "CopyRecent0"
    Public Const CopyRecent1 As String = "CopyRecent1"
    Public Const CopyRecent2 As String = "CopyRecent2"
    Public Const CopyRecent3 As String = "CopyRecent3"
    Public Const CopyRecent4 As String = "CopyRecent4"
    Public Const CopyRecent5 As String = "CopyRecent5"
    Public Const CopyRecent6 As String = "CopyRecent6"
    Public Const CopyRecent7 As String = "CopyRecent7"
    Public Const CopyMusicRecopy As String = "CopyMusicRecopy"
    Public Const CopyMusicAddToiTunes As String = "CopyMusicAddToiTunes"
    Public Const CopyMusicRebuildPlaylists As String = "CopyMusicRebuildPlaylists"
    Public Const CopyMusicForceMetadata As String = "CopyMusicForceMetadata"
    Public Const CopyMoviesRecopy As String = "CopyMoviesRecopy"
    Public Const CopyMoviesAddToiTunes As String = "CopyMoviesAddToiTunes"
    Public Const CopyMoviesForceMetadata As String = "CopyMoviesForceMetadata"
    Public Const CopyMoviesRebuildPlaylists As String = "CopyMoviesRebuildPlaylists"
    Public Const CopyPodcastsRecopy As String = "CopyPodcastsRecopy"
    Public Const CopyPodcastsAddToiTunes As String = "CopyPodcastsAddToiTunes"
    Public Const CopyPodcastsForceMetadata As String = "CopyPodcastsForceMetadata"
    Public Const CopyPodcastsRebuildPlaylists As String = "CopyPodcastsRebuildPlaylists"
    Public Const CopyAudiobooksRecopy As String = "CopyAudiobooksRecopy"
    Public Const CopyAudiobooksAddToiTunes As String = "CopyAudiobooksAddToiTunes"
    Public Const CopyAudiobooksForceMetadata As String = "CopyAudiobooksForceMetadata"
    Public Const CopyAudiobooksRebuildPlaylists As String = "CopyAudiobooksRebuildPlaylists"
    Public Const CopyRecordingsAddToiTunes As String = "CopyRecordingsAddToiTunes"
    Public Const CopyRecordingsRebuildPlaylists As String = "CopyRecordingsRebuildPlaylists"
    Public Const CopyRecordingsPlaylistName = "CopyRecordingsPlaylistName"
    Public Const ComputerRegistrationName As String = "ComputerRegistrationName"
    Public Const ComputerRegistrationKey As String = "ComputerRegistrationKey"
    Public Const SortingPresetsDeleteWarn As String = "SortingPresetsDeleteWarn"

    Public Const SortingPrests As String = "SortingPresets"

    Public Const Rulesets As String = "Rulesets"
    Public Const CopyLogs As String = "CopyLogs"

End Class
