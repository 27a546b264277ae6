' Embeds an ActiveX movie control and plays media items from a provider, with play/pause,
' next/previous, shuffle and repeat. Requests come from the player's own buttons and from a
' notification centre carrying play requests and overlay-window controls, and they all meet in
' PlayMedia. PlayMedia creates the movie control on first use, loads the item's file, fills the
' labels and sets the delegate's button states. A timer, switched on by SetButtons only while
' playing, polls the movie to update the time display and to repeat or advance at the end of a
' track. Movies are shown either inline or in a separate VideoWindow, and the control moves back
' here when that window closes.
#Region "Option Statements"

Option Explicit On
Option Strict On

#End Region

Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Math
Imports AxQTOControlLib
Imports QTOControlLib
Imports KNControls

Public Class KNMediaPlayer

    ''' <summary>
    ''' Once set by a failed control creation, PlayMedia returns at its first check, so no later
    ''' play attempt retries or shows the dialog again.
    ''' </summary>
    Private _mediaPlayerFailed As Boolean
    ''' <summary>
    ''' Repeat-one is checked only by the timer at the end of a track. Repeat-all is checked only
    ''' when next or previous runs off either end of the provider's list.
    ''' </summary>
    Enum RepeatMode
        kRepeatOff
        kRepeatOne
        kRepeatAll
    End Enum

#Region "Variables"


    Private _mediaPlayerDelegate As MediaPlayerDelegate
    Private _currentlyPlayingMedia As PlayableMedia
    Private _currentMediaProvider As PlayableMediaProvider
    Private _notificationCentre As KNNotificationCentre
    ''' <summary>
    ''' Shuffle history for the current provider. PlayMedia sets it to an empty array whenever the
    ''' provider changes. Next and Previous run only after PlayMedia has stored a track, so UBound
    ''' is never called on Nothing there.
    ''' </summary>
    Private _playedMedia() As PlayableMedia
    Private _playUpImg As Bitmap
    Private _playDownImg As Bitmap
    Private _pauseUpImg As Bitmap
    Private _pauseDownImg As Bitmap
    Private _mouseLoc As Point
    Private WithEvents _AXQTControl As AxQTControl
    Private _repeatMode As RepeatMode
    Private WithEvents _videoWindow As VideoWindow
    ''' <summary>
    ''' When true, PlayMedia shows an information dialog instead of loading anything and leaves the
    ''' current playback state alone.
    ''' </summary>
    Private _isAFCDevice As Boolean
    Private _isPlaying As Boolean
    Private _shuffle As Boolean

#End Region

#Region "Properties"

    Public Property MediaPlayerDelegate() As MediaPlayerDelegate
        Get
            Return _mediaPlayerDelegate
        End Get
        Set(ByVal value As MediaPlayerDelegate)
            _mediaPlayerDelegate = value
        End Set
    End Property


#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Subscribes this player to five named notifications, which must be posted on this same centre
    ''' to reach it. The centre is also reused for outgoing posts, and any existing video window
    ''' gets it too.
    ''' </summary>
    Public Sub NotificationCentre(ByVal _documentNotificationCentre As KNNotificationCentre)
        _notificationCentre = _documentNotificationCentre
        With _notificationCentre
            Dim notificationDelegate As KNNotificationDelegate
            notificationDelegate = AddressOf PlayMediaNotification
            .AddObserverForNotificationName(notificationDelegate, "DataProvider_PlayMedia")
            notificationDelegate = AddressOf OverlayChangeTrackBarValue
            .AddObserverForNotificationName(notificationDelegate, "OverlayWindow_UserChangedTrackbarValue")
            notificationDelegate = AddressOf OverlayFFClicked
            .AddObserverForNotificationName(notificationDelegate, "OverlayWindow_FFClicked")
            notificationDelegate = AddressOf OverlayREWClicked
            .AddObserverForNotificationName(notificationDelegate, "OverlayWindow_REWClicked")
            notificationDelegate = AddressOf OverlayPlayPauseClicked
            .AddObserverForNotificationName(notificationDelegate, "OverlayWindow_PlayPauseClicked")

        End With
        If Not _videoWindow Is Nothing Then _videoWindow.NotificationCentre = _documentNotificationCentre
    End Sub

#End Region

#Region "Playback"

    ''' <summary>
    ''' Playing pauses the movie. Paused resumes the loaded movie. With no movie loaded, it replays
    ''' the remembered track through PlayMedia. SetButtons then syncs the icon, the timer and the
    ''' posted state.
    ''' </summary>
    Public Sub PlayPauseClicked()
        If _isPlaying Then
            If Not _AXQTControl Is Nothing Then _AXQTControl.Movie.Pause()
            _isPlaying = False
        Else
            If Not _AXQTControl Is Nothing Then
                If Not _AXQTControl.Movie Is Nothing Then
                    _AXQTControl.Movie.Play()
                    _isPlaying = True
                Else
                    If Not _currentlyPlayingMedia Is Nothing And Not _currentMediaProvider Is Nothing Then
                        PlayMedia(_currentMediaProvider, _currentlyPlayingMedia)
                    End If
                End If
            End If
        End If
        SetButtons()
    End Sub

    ''' <summary>
    ''' In shuffle mode the provider picks an item not yet in the history. Otherwise it takes the
    ''' next item, wrapping to the first only under repeat-all. The pick is appended to the history
    ''' before PlayMedia, so PlayMedia's IndexOf check finds it and doesn't add it twice.
    ''' </summary>
    Public Sub NextTrackClicked()
        If Not _currentlyPlayingMedia Is Nothing Then
            Dim nextMedia As PlayableMedia
            If _shuffle Then
                nextMedia = _currentMediaProvider.RandomItemNotInList(_playedMedia)
            Else
                nextMedia = _currentMediaProvider.ItemAfter(_currentlyPlayingMedia)
                If nextMedia Is Nothing And _repeatMode = RepeatMode.kRepeatAll Then
                    nextMedia = _currentMediaProvider.FirstItem
                End If

            End If
            ReDim Preserve _playedMedia(UBound(_playedMedia) + 1)
            _playedMedia(UBound(_playedMedia)) = nextMedia
            PlayMedia(_currentMediaProvider, nextMedia)
        End If
    End Sub

    ''' <summary>
    ''' Shuffle steps back through the history. With [A,B,C] it picks B and trims the list to [A,B].
    ''' With a single entry it picks Nothing and leaves the list empty, and PlayMedia then shows the
    ''' nothing-playing state.
    ''' </summary>
    Public Sub PreviousTrackClicked()
        If Not _currentlyPlayingMedia Is Nothing Then
            Dim prevMedia As PlayableMedia
            If _shuffle Then
                If UBound(_playedMedia) <= 0 Then
                    prevMedia = Nothing
                Else
                    prevMedia = _playedMedia(UBound(_playedMedia) - 1)
                End If
                If UBound(_playedMedia) >= 0 Then ReDim Preserve _playedMedia(UBound(_playedMedia) - 1)
            Else
                ' Outside shuffle, the provider's list order decides. Stepping before the first
                ' item gives Nothing unless repeat-all wraps to the last item.
                prevMedia = _currentMediaProvider.ItemBefore(_currentlyPlayingMedia)
                If prevMedia Is Nothing And _repeatMode = RepeatMode.kRepeatAll Then
                    prevMedia = _currentMediaProvider.LastItem
                End If
            End If
            PlayMedia(_currentMediaProvider, prevMedia)
        End If
    End Sub

    ''' <summary>
    ''' The three repeat handlers only store the mode and mirror it to the delegate so its buttons
    ''' can reflect it.
    ''' </summary>
    Public Sub RepeatOffClicked()
        _repeatMode = RepeatMode.kRepeatOff
        If Not _mediaPlayerDelegate Is Nothing Then _mediaPlayerDelegate.RepeatMode(_repeatMode)
    End Sub

    Public Sub RepeatOneClicked()
        _repeatMode = RepeatMode.kRepeatOne
        If Not _mediaPlayerDelegate Is Nothing Then _mediaPlayerDelegate.RepeatMode(RepeatMode.kRepeatOne)
    End Sub

    Public Sub RepeatAllClicked()
        _repeatMode = RepeatMode.kRepeatAll
        If Not _mediaPlayerDelegate Is Nothing Then _mediaPlayerDelegate.RepeatMode(RepeatMode.kRepeatAll)
    End Sub

    ''' <summary>
    ''' Toggling shuffle doesn't clear the history, so items already played stay excluded from
    ''' random picks.
    ''' </summary>
    Public Sub ShuffleClicked()
        _shuffle = Not _shuffle
        If Not _mediaPlayerDelegate Is Nothing Then _mediaPlayerDelegate.ShuffleCheckedState(_shuffle)
    End Sub

    ''' <summary>
    ''' Posts the current provider and media so a listener can reveal the track. Both may be Nothing
    ''' before anything has played. This requires NotificationCentre to have been called, because
    ''' the field is used without a check.
    ''' </summary>
    Public Sub ShowCurrentTrackClicked()
        Dim _properties As New Dictionary(Of String, Object)
        _properties.Add("provider", _currentMediaProvider)
        _properties.Add("media", _currentlyPlayingMedia)
        _notificationCentre.PostNotificationWithName("MediaPlayer_TrackShouldBeShown", Me, _properties)
    End Sub


    Private Sub PlayMedia(ByVal _provider As PlayableMediaProvider, ByVal _media As PlayableMedia)
        ' The timer is stopped up front so it can't poll a movie that is being replaced.
        ' SetButtons turns it back on once playback starts.
        Me.Timer1.Enabled = False
        If _mediaPlayerFailed Then
            Return
        End If
        If _AXQTControl Is Nothing Then
            Try

                ' The control is created lazily on the first play and docked to fill this control.
                ' Any exception marks the player as failed for good.
                _AXQTControl = QTControlCreator.CreateAxQTControl
                If Not _AXQTControl Is Nothing Then
                    With _AXQTControl
                        Me.Controls.Add(_AXQTControl)
                        _AXQTControl.Dock = DockStyle.Fill

                    End With
                End If
            Catch ex As Exception
                _AXQTControl = Nothing
                _mediaPlayerFailed = True
                Dim _td As New TaskDialog
                _td.ShowDialog("Could Not Start Media Player", "The media player failed to start, please see the knowledgebase for more information." & vbCrLf & vbCrLf & "http://support.obsavex.co.uk/", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
                Return
            End Try
        End If
        If _isAFCDevice Then
            Dim _td As New TaskDialog
            _td.ShowDialog("Media Player Limitations", "The media player in Music Rescue 4 cannot preview media from the iPod Touch or iPhone.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Information, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            ' Restores the timer to the state it had before the early stop above, since nothing
            ' about playback changed.
            Me.Timer1.Enabled = _isPlaying
            Return
        End If
        'Stop Current Track
        If Not _AXQTControl Is Nothing AndAlso Not _AXQTControl.Movie Is Nothing Then _AXQTControl.Movie.Stop()
        ' A Nothing provider or media stops the current track and falls through to the empty state
        ' further down, which disables the delegate's transport buttons.
        _isPlaying = False
        If Not _provider Is Nothing AndAlso Not _media Is Nothing Then
            Me.lblNothingPlaying.Visible = False
            ' Provider identity is compared by reference. Switching to another provider instance
            ' starts a fresh shuffle history.
            If Not _provider Is _currentMediaProvider Then
                _playedMedia = New PlayableMedia() {}
                _currentMediaProvider = _provider
            End If
            _currentlyPlayingMedia = _media
            If Array.IndexOf(_playedMedia, _media) = -1 Then
                ReDim Preserve _playedMedia(UBound(_playedMedia) + 1)
                _playedMedia(UBound(_playedMedia)) = _media
            End If
            ' Each label is shown only when its text is non-empty, so blank info lines take no
            ' visible space.
            lblTitle.Visible = Not _currentlyPlayingMedia.Title Is Nothing AndAlso _currentlyPlayingMedia.Title <> String.Empty
            lblTitle.Text = _currentlyPlayingMedia.Title
            lblInfoLine2.Visible = Not _currentlyPlayingMedia.InfoLine2 Is Nothing AndAlso _currentlyPlayingMedia.InfoLine2 <> String.Empty
            lblInfoLine2.Text = _currentlyPlayingMedia.InfoLine2
            lblInfoLine3.Visible = Not _currentlyPlayingMedia.InfoLine3 Is Nothing AndAlso _currentlyPlayingMedia.InfoLine3 <> String.Empty
            lblInfoLine3.Text = _currentlyPlayingMedia.InfoLine3

            If Not _mediaPlayerDelegate Is Nothing Then
                With _mediaPlayerDelegate
                    .NextTrackEnabaledState(True)
                    .PlayPauseEnabledState(True)
                    .PreviousTrackEnabledState(True)
                    .ShowCurrentLocationEnabledState(True)
                End With
            End If


            Try
                If Not _AXQTControl Is Nothing Then
                    _AXQTControl.BackColor = Color.Black
                    _AXQTControl.MovieControllerVisible = False
                    _AXQTControl.Sizing = QTSizingModeEnum.qtMovieFitsControlMaintainAspectRatio
                    ' Assigning the URL loads the item's file into the control, and Play starts it
                    ' right away. Only after that does the player count as playing.
                    _AXQTControl.URL = _currentlyPlayingMedia.FilePath
                    _AXQTControl.Movie.Play()
                    _AXQTControl.BringToFront()
                    _isPlaying = True
                    SetButtons()
                    ' Movies go either to the separate window, when the
                    ' "GeneralSeperateVideoWindow" preference is set, or stay inline over the
                    ' black panel. Audio-only media hides both the control and the panel.
                    If _currentlyPlayingMedia.IsMovie Then
                        If Preferences.SharedInstance.GetBool("GeneralSeperateVideoWindow") Then
                            ShowVideoWindow()
                            pnlBlack.Visible = True
                        Else
                            If Not _videoWindow Is Nothing AndAlso _videoWindow.Visible Then _videoWindow.Close()
                            pnlBlack.Visible = True
                            _AXQTControl.Visible = True
                        End If
                    Else
                        If Not _videoWindow Is Nothing AndAlso _videoWindow.Visible Then _videoWindow.Close()
                        pnlBlack.Visible = False
                        _AXQTControl.Visible = False
                    End If
                End If
            Catch ex As Exception
                ' The movie is stopped only when a movie object exists. The error is always
                ' reported and the playback state reset.
                If Not _AXQTControl Is Nothing Then
                    If Not _AXQTControl.Movie Is Nothing Then
                        _AXQTControl.Movie.Stop()
                    End If
                    _isPlaying = False
                    SetButtons()
                    Dim _td As New TaskDialog
                    _td.ShowDialog("Could not play media", "An error occurred while attempting to play media " & _currentlyPlayingMedia.Title & "." & vbCrLf & ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
                    Return
                End If

            End Try
        Else
            Me.lblNothingPlaying.Visible = True
            If Not _videoWindow Is Nothing AndAlso _videoWindow.Visible Then _videoWindow.Close()
            pnlBlack.Visible = False
            If Not _AXQTControl Is Nothing Then _AXQTControl.Visible = False
            If Not _mediaPlayerDelegate Is Nothing Then
                With _mediaPlayerDelegate
                    .NextTrackEnabaledState(False)
                    .PlayPauseEnabledState(False)
                    .PreviousTrackEnabledState(False)
                    .ShowCurrentLocationEnabledState(False)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expects "provider" and "media" entries. If either is missing, nothing happens. A cast
    ''' failure, or any exception escaping PlayMedia, is caught here and reported as a start-up
    ''' failure.
    ''' </summary>
    Public Sub PlayMediaNotification(ByRef _Notification As KNNotification)
        Dim _properties As Dictionary(Of String, Object) = _Notification.Properties
        Try
            If _properties.ContainsKey("provider") And _properties.ContainsKey("media") Then
                PlayMedia(CType(_properties("provider"), PlayableMediaProvider), CType(_properties("media"), PlayableMedia))
            End If
        Catch ex As Exception
            Dim _td As New TaskDialog
            _td.ShowDialog("Could Not Start Media Player", "The media player failed to start, please see the knowledgebase for more information." & vbCrLf & vbCrLf & "http://support.obsavex.co.uk/", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' The overlay trackbar sends a fraction of the track in "value". It is routed to the same seek
    ''' as the local trackbar.
    ''' </summary>
    Public Sub OverlayChangeTrackBarValue(ByRef _Notification As KNNotification)
        Dim _properties As Dictionary(Of String, Object) = _Notification.Properties
        If _properties.ContainsKey("value") Then
            KnTrackbar1_UserChangedValue(CDbl(_properties("value")))
        End If
    End Sub
    ''' <summary>
    ''' The overlay's forward, rewind and play/pause notifications take the same paths as this
    ''' control's buttons, so shuffle, repeat and history behave the same either way.
    ''' </summary>
    Public Sub OverlayFFClicked(ByRef _Notification As KNNotification)
        NextTrackClicked()
    End Sub
    Public Sub OverlayREWClicked(ByRef _Notification As KNNotification)
        PreviousTrackClicked()
    End Sub
    Public Sub OverlayPlayPauseClicked(ByRef _Notification As KNNotification)
        PlayPauseClicked()
    End Sub


#End Region

#Region "Button handlers"

    Private Sub KnPlayerButtonForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnPlayerButtonForward.Click
        NextTrackClicked()
    End Sub

    Private Sub KnPlayerButtonBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnPlayerButtonBack.Click
        PreviousTrackClicked()
    End Sub


    Private Sub KnPlayerButtonPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnPlayerButtonPlay.Click
        PlayPauseClicked()
    End Sub

    ''' <summary>
    ''' Central place where playing state becomes visible. It swaps the play/pause images, runs the
    ''' polling timer only while playing, and posts "MediaPlayer_PlayingStateChanged" with the flag
    ''' for other views.
    ''' </summary>
    Private Sub SetButtons()
        If _isPlaying Then
            KnPlayerButtonPlay.Image = _pauseUpImg
            KnPlayerButtonPlay.MouseDownImage = _pauseDownImg
        Else
            KnPlayerButtonPlay.Image = _playUpImg
            KnPlayerButtonPlay.MouseDownImage = _playDownImg
        End If
        Timer1.Enabled = _isPlaying
        KnPlayerButtonPlay.Invalidate()
        If Not _notificationCentre Is Nothing Then
            Dim _Properties As New Dictionary(Of String, Object)
            _Properties.Add("isPlaying", _isPlaying)
            _notificationCentre.PostNotificationWithName("MediaPlayer_PlayingStateChanged", Me, _Properties)
        End If
    End Sub

#End Region

#Region "Timer Handlers"

    ''' <summary>
    ''' Self-stopping poll. It stops when the flag is cleared elsewhere, or when the movie's rate is
    ''' 0, which is treated as stopped.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not _isPlaying Then
            Timer1.Enabled = False
            SetButtons()
            Return
        End If
        If Not _AXQTControl Is Nothing AndAlso Not _AXQTControl.Movie Is Nothing Then
            If _AXQTControl.Movie.Rate = 0 Then
                _isPlaying = False
                SetButtons()
                Me.Timer1.Enabled = False
                Return
            End If
            Dim progress, duration, time As Double
            Dim strTime, strRemaining As String

            ' Time and Duration are in movie time units, and dividing by TimeScale gives seconds.
            ' With TimeScale 600, Time 3000 and Duration 12000, progress is 0.25, the elapsed time
            ' is 5 s and the duration is 20 s.
            progress = _AXQTControl.Movie.Time / _AXQTControl.Movie.Duration
            duration = _AXQTControl.Movie.Duration / _AXQTControl.Movie.TimeScale
            time = _AXQTControl.Movie.Time / _AXQTControl.Movie.TimeScale

            ' Minutes and seconds are each floored and zero-padded. An elapsed 125.4 s shows
            ' "02:05", and with a duration of 200 s the remaining 74.6 s shows "-01:14".
            strTime = Format(Math.Floor(time / 60), "00") & ":" & Format(Math.Floor(time Mod 60), "00")
            strRemaining = "-" & Format(Math.Floor((duration - time) / 60), "00") & ":" & Format(Math.Floor((duration - time) Mod 60), "00")

            KnTrackbar1.Value = progress
            If Not lblDuration.Visible Then lblDuration.Visible = True
            If Not lblRemaining.Visible Then lblRemaining.Visible = True

            lblDuration.Text = strTime
            lblRemaining.Text = strRemaining
            If Not _videoWindow Is Nothing Then
                _videoWindow.OverlayDuration = strTime
                _videoWindow.OverlayRemaining = strRemaining
                _videoWindow.OverlayProgress = progress
            End If
            ' Reaching the end starts the track again under repeat-one; otherwise it advances
            ' exactly as the Forward button would, following shuffle and repeat-all.
            If _AXQTControl.Movie.Duration - _AXQTControl.Movie.Time <= 0 Then
                If _repeatMode = RepeatMode.kRepeatOne Then
                    ' Rewinds in place, so the file isn't reloaded and the shuffle history is left
                    ' alone.
                    _AXQTControl.Movie.Time = 0
                Else
                    ' Without repeat-one this goes through NextTrackClicked. At the end of a
                    ' non-repeating list that gives Nothing and the player falls to its empty
                    ' state.
                    KnPlayerButtonForward_Click(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    Private Sub KnTrackbar1_UserChangedValue(ByVal _value As Double) Handles KnTrackbar1.UserChangedValue
        If Not _AXQTControl Is Nothing AndAlso Not _AXQTControl.Movie Is Nothing Then
            ' Converts the 0–1 fraction back into movie time units. For example, 0.333 of a
            ' 12000-unit track seeks to 3996.
            _AXQTControl.Movie.Time = CInt(_AXQTControl.Movie.Duration * _value)
        End If
    End Sub

#End Region

#Region "Video Window"

    ''' <summary>
    ''' Moves the movie control out of this control and into a new video window, or reuses the open
    ''' one. The window is sized to the movie's natural rectangle, with a minimum of half that. A
    ''' 640×480 movie opens at 640×480 and can shrink to 320×240.
    ''' </summary>
    Private Sub ShowVideoWindow()
        pnlBlack.Visible = True
        If Not _AXQTControl Is Nothing AndAlso _videoWindow Is Nothing OrElse _videoWindow.IsDisposed Then
            _videoWindow = New VideoWindow
            _videoWindow.Owner = Me.ParentForm
            If Not _notificationCentre Is Nothing Then _videoWindow.NotificationCentre = _notificationCentre
            If Me.Controls.Contains(_AXQTControl) Then
                Me.Controls.Remove(_AXQTControl)
                _videoWindow.Controls.Add(_AXQTControl)
                _AXQTControl.Visible = True
                _AXQTControl.Location = New Point(0, 0)
                _AXQTControl.Size = New Size(_videoWindow.Width, _videoWindow.Height)
                _AXQTControl.Dock = DockStyle.Fill
                _AXQTControl.Refresh()
            End If
        End If
        ' The window receives the control's handle, so it must be read after the control is
        ' parented to its final container.
        _videoWindow.QTHwd = _AXQTControl.Handle
        _videoWindow.ClientSize = New System.Drawing.Size(_AXQTControl.Movie.NaturalRect.right - _AXQTControl.Movie.NaturalRect.left, _AXQTControl.Movie.NaturalRect.bottom - _AXQTControl.Movie.NaturalRect.top)
        _videoWindow.MinimumSize = New System.Drawing.Size(CInt((_AXQTControl.Movie.NaturalRect.right - _AXQTControl.Movie.NaturalRect.left) / 2), CInt((_AXQTControl.Movie.NaturalRect.bottom - _AXQTControl.Movie.NaturalRect.top) / 2))
        _videoWindow.Show()
        SetButtons()
    End Sub

    ''' <summary>
    ''' Before the window really closes, the movie control is taken back, docked here and brought to
    ''' the front, so playback can continue inline. ForceClose then finishes the close.
    ''' </summary>
    Private Sub VideoWindowWillClose() Handles _videoWindow.WillClose
        If Not _AXQTControl Is Nothing Then
            If _videoWindow.Controls.Contains(_AXQTControl) Then
                _videoWindow.Controls.Remove(_AXQTControl)
            End If
            Me.Controls.Add(_AXQTControl)
            With _AXQTControl
                .Location = New Point(0, 0)
                .Size = New System.Drawing.Size(Me.Width, Me.Height)
                .Dock = DockStyle.Fill
                .BringToFront()
                .Refresh()
            End With
        End If
        _videoWindow.ForceClose()
    End Sub

    ''' <summary>
    ''' Set by the owner to flag a source that PlayMedia refuses to preview.
    ''' </summary>
    Public Property IsAFCDevice() As Boolean
        Get
            Return _isAFCDevice
        End Get
        Set(ByVal value As Boolean)
            _isAFCDevice = value
        End Set
    End Property
#End Region

End Class
