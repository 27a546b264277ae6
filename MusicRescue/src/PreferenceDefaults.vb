''' <summary>
''' Builds the factory-default value for each listed preference key, created on the first
''' SharedInstance call and reused afterwards. The constructor fills a dictionary keyed by
''' PreferenceKeys constants with booleans, integer enum positions, strings and a list of two
''' sorting presets. Preferences.SharedInstance installs this dictionary as the user-defaults
''' store's defaults, so a value set here is what the program reads when the user has not set one.
''' </summary>
Public Class PreferenceDefaults

    Shared _sharedInstance As PreferenceDefaults
    Shared Function SharedInstance() As PreferenceDefaults
        If _sharedInstance Is Nothing Then
            _sharedInstance = New PreferenceDefaults
        End If
        Return _sharedInstance
    End Function
    Private _values As Dictionary(Of String, Object)
    Function Values() As Dictionary(Of String, Object)
        ' Returns the live dictionary, not a copy, so a caller's edits change the defaults for
        ' everyone holding it.
        Return _values
    End Function
    Sub New()
        Dim sortingPresets As New ArrayList

        Dim musicPreset As New SortingPreset("Artist\Album\01 - Title.mp3")
        Dim basicPreset As New SortingPreset("Basic")
        With musicPreset
            ' Each element of folderTokens is one folder level, grown with ReDim Preserve.
            ' Starting from the empty array (UBound -1), the first ReDim creates index 0 for the
            ' artist level and the second creates index 1 for the album level.
            Dim folderTokens() As ArrayList = {}
            Dim fileTokens As New ArrayList

            Dim ts2 As New ArrayList
            ts2.Add(New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Artist, 0))
            ReDim Preserve folderTokens(UBound(folderTokens) + 1)
            folderTokens(UBound(folderTokens)) = ts2

            Dim ts1 As New ArrayList
            ts1.Add(New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Album, 0))
            ReDim Preserve folderTokens(UBound(folderTokens) + 1)
            folderTokens(UBound(folderTokens)) = ts1

            ' The file-name descriptor mixes tokens with literal strings: a track token, the
            ' literal " - ", a title token and an extension token, in that order.
            fileTokens.Add(New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Track, 1))
            fileTokens.Add(" - ")
            fileTokens.Add(New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Title, 0))
            fileTokens.Add(New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Extension, 0))

            .FolderDescriptors = folderTokens
            .FileNameDescriptor = fileTokens
        End With
        With basicPreset
            ' The basic preset sets no folder levels and builds its name from a single Filename
            ' token.
            Dim ts1 As New ArrayList
            ts1.Add(New KNControls.KNSortingPresetToken(KNControls.KNSortingPresetToken.TokenType.Filename, 0))
            .FileNameDescriptor = ts1
        End With
        ' Presets are stored as the dictionaries from ToDictionary, not as SortingPreset objects,
        ' so readers of the SortingPresets key receive an ArrayList of dictionaries.
        sortingPresets.Add(musicPreset.ToDictionary)
        sortingPresets.Add(basicPreset.ToDictionary)

        Dim retVal As New Dictionary(Of String, Object)
        ' Dictionary.Add throws on a duplicate key, so each key constant may appear only once in
        ' this list.
        retVal.Add(PreferenceKeys.GeneralSwitchToMediaPlayer, True)
        retVal.Add(PreferenceKeys.GeneralSeperateVideoWindow, True)
        retVal.Add(PreferenceKeys.GeneralIgnoreThe, True)
        ' Integer values follow the declaration order of the PreferenceKeys enums, which start at
        ' 0. Read as CopyFailAction, the 1 given to CopyingOnFailAction means SkipFileAndContinue.
        retVal.Add(PreferenceKeys.StartupOneiPodAction, 0)
        retVal.Add(PreferenceKeys.StartupQueueTracks, True)
        retVal.Add(PreferenceKeys.StartupScaniTunes, True)
        retVal.Add(PreferenceKeys.StartupiTunesLocationType, 0)
        retVal.Add(PreferenceKeys.StartupiTunesManualLocation, "")
        retVal.Add(PreferenceKeys.StartupWarnIfiPodTypeUnknown, True)
        retVal.Add(PreferenceKeys.CopyingDefaultAudiobooks, True)
        retVal.Add(PreferenceKeys.CopyingDefaultMusic, True)
        retVal.Add(PreferenceKeys.CopyingDefaultVideo, True)
        retVal.Add(PreferenceKeys.CopyingDefaultNotes, True)
        retVal.Add(PreferenceKeys.CopyingDefaultPodcasts, True)
        retVal.Add(PreferenceKeys.CopyingDefaultRecordings, True)
        retVal.Add(PreferenceKeys.CopyingCopyStatusInWindowTitle, False)
        retVal.Add(PreferenceKeys.CopyingCreatePlDefFile, True)
        retVal.Add(PreferenceKeys.CopyingOnFailAction, 1)
        retVal.Add(PreferenceKeys.CopyingTrackOrder, 0)
        retVal.Add(PreferenceKeys.CopyingPlaylistExistsAction, 0)
        retVal.Add(PreferenceKeys.CopyMusicRecopy, False)
        retVal.Add(PreferenceKeys.CopyMusicAddToiTunes, True)
        retVal.Add(PreferenceKeys.CopyMusicRebuildPlaylists, True)
        retVal.Add(PreferenceKeys.CopyMusicForceMetadata, True)
        retVal.Add(PreferenceKeys.CopyMoviesRecopy, False)
        retVal.Add(PreferenceKeys.CopyMoviesAddToiTunes, True)
        retVal.Add(PreferenceKeys.CopyMoviesForceMetadata, True)
        retVal.Add(PreferenceKeys.CopyMoviesRebuildPlaylists, True)
        retVal.Add(PreferenceKeys.CopyPodcastsAddToiTunes, True)
        retVal.Add(PreferenceKeys.CopyPodcastsRecopy, False)
        retVal.Add(PreferenceKeys.CopyPodcastsForceMetadata, True)
        retVal.Add(PreferenceKeys.CopyPodcastsRebuildPlaylists, True)
        retVal.Add(PreferenceKeys.CopyAudiobooksAddToiTunes, True)
        retVal.Add(PreferenceKeys.CopyAudiobooksRecopy, False)
        retVal.Add(PreferenceKeys.CopyAudiobooksForceMetadata, True)
        retVal.Add(PreferenceKeys.CopyAudiobooksRebuildPlaylists, True)
        retVal.Add(PreferenceKeys.CopyRecordingsAddToiTunes, True)
        retVal.Add(PreferenceKeys.CopyRecordingsRebuildPlaylists, True)
        retVal.Add(PreferenceKeys.CopyRecordingsPlaylistName, "Recordings from Music Rescue")
        retVal.Add(PreferenceKeys.SortingPresetsDeleteWarn, True)
        retVal.Add(PreferenceKeys.SortingPrests, sortingPresets)
        _values = retVal
    End Sub
End Class
