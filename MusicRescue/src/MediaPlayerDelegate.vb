' Contracts for media playback: the player reports which controls should be enabled or checked,
' and the repeat mode, through its delegate. It walks a media provider's items forwards, backwards
' or at random while avoiding already-played items. Each item supplies display lines, whether it
' is a movie, and its file path.
Imports KNControls, PUCore
Public Interface MediaPlayerDelegate
    Sub PlayPauseEnabledState(ByVal value As Boolean)
    Sub NextTrackEnabaledState(ByVal value As Boolean)
    Sub PreviousTrackEnabledState(ByVal value As Boolean)
    Sub ShowCurrentLocationEnabledState(ByVal value As Boolean)
    Sub ShuffleCheckedState(ByVal value As Boolean)
    Sub RepeatMode(ByVal value As KNMediaPlayer.RepeatMode)
End Interface

Public Interface PlayableMediaProvider
    Function FirstItem() As PlayableMedia
    Function LastItem() As PlayableMedia
    Function ItemAfter(ByVal _currentItem As PlayableMedia) As PlayableMedia
    Function ItemBefore(ByVal _currentItem As PlayableMedia) As PlayableMedia
    Function RandomItemNotInList(ByVal _playedPlayableMedia() As PlayableMedia) As PlayableMedia
    Sub TrackShouldBeShown(ByRef _notification As KNControls.KNNotification)
End Interface

Public Interface PlayableMedia
    Function Title() As String
    Function InfoLine2() As String
    Function InfoLine3() As String
    Function IsMovie() As Boolean
    Function FilePath() As String
End Interface
