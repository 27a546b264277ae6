' Runs the copying of a queued set of podcast files and reports on it to the surrounding copy
' manager. The constructor seeds the options from stored preferences, and the property setters
' write several of them back. Start builds a FileCopier from the chosen destination, sorting
' preset, queue and recopy flag, and registers this object as its delegate. The copier then calls
' back with start, progress, time-remaining, conflict, failure and completion events. Those events
' are marshalled onto the progress control's UI thread and forwarded to the status delegate and
' the CopyTaskDelegate. copyProgressView must have created the progress control, and
' CopyTaskDelegate must be set, before the copier starts calling back, because those callbacks use
' both without null checks.
Imports PUCore, KNFoundation

Public Class PodcastsCopyTask
    Implements CopyTask, CopyTaskWithiTunes, FileCopierDelegate

#Region "Podcasts Members"
    'User Preferences
    Private _ShouldAddToiTunes As Boolean
    Private _ShouldRecopyPreviouslyCopied As Boolean
    Private _ShouldForceMetaData As Boolean
    Private _ShouldRebuildPlaylists As Boolean

    ''' <summary>
    ''' IIf evaluates both branches, so both destination factories are called before one is picked.
    ''' The default is the iTunes destination only when iTunes is detected as installed.
    ''' </summary>
    Private _SelectedCopyDestination As CopyDestination = IIf(iTunesController.SharedInstance.iTunesIsInstalled(), CopyDestination.iTunesDestination(), CopyDestination.MusicFolderDestination())
    Private _SelectedSortingPreset As SortingPreset = SortingPreset.DefaultPreset
    ''' <summary>
    ''' Set from the dialog's checkbox each time a name conflict is asked about, and handed to the
    ''' copier through RemeberOnFileExistsAction.
    ''' </summary>
    Private _rememberExistsAction As Boolean = False

    'Function variables
    Private _queuedPodcastTracks As CopyableFile() = {}

    ''' <summary>
    ''' Has the same signature as HandleOnFileExistsAction, so that method can re-invoke itself on
    ''' the progress control's thread and return the user's choice.
    ''' </summary>
    Public Delegate Function OnFileExistsActionDelegate(ByVal _file As CopyableFile, ByVal _conflictingFile As String) _
        As FileCopier.OnFileExistsAction

    ' For CopyIsProgressing
    Public Delegate Sub CopyProgressingCallbackDelegate(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
    Public Delegate Sub TimeCallbackDelegate(ByVal _secondsRemaining As Double)


    'Config UI
    Private _PodcastCopyConfig As KNPodcastCopyConfiguration
    Public WithEvents _PodcastCopyProgress As KNCopyableFileCopyProgress

    'Is Copying Variables
    Private _userCancelled As Boolean = False
    Private _copyTaskDelegate As CopyTaskDelegate
    Private _myStatusDelegate As StatusDelegate
    ''' <summary>
    ''' Read once here and again in Start, so a preference changed between construction and starting
    ''' still takes effect.
    ''' </summary>
    Private _displayStatusInMainWindowTitle As Boolean = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")

    Private _isReadyToCopy As Boolean = False
    Private _fileCopier As FileCopier

    Private _shouldCopy As Boolean

    'Delegate Callback Variables
    Private _FSTracks As FSTrack() = {}

#End Region

#Region "Podcasts Interface"
    ''' <summary>
    ''' The parameter shadows the field of the same name, which is why the assignment below needs
    ''' Me. The three iTunes-related options are ANDed with the install check, so they start false
    ''' whenever iTunes is not installed, whatever is stored.
    ''' </summary>
    Public Sub New(ByVal _queuedPodcastTracks As CopyableFile())
        MyBase.New()

        Me._queuedPodcastTracks = _queuedPodcastTracks

        Dim iTunesIsInstalled As Boolean = iTunesController.SharedInstance.iTunesIsInstalled
        Dim theDefaults As Preferences = Preferences.SharedInstance
        _ShouldAddToiTunes = theDefaults.GetBool("CopyPodcastsAddToiTunes") And iTunesIsInstalled
        _ShouldRecopyPreviouslyCopied = theDefaults.GetBool("CopyPodcastsRecopy")
        _ShouldForceMetaData = theDefaults.GetBool("CopyPodcastsForceMetadata") And iTunesIsInstalled
        _ShouldRebuildPlaylists = theDefaults.GetBool("CopyPodcastsRebuildPlaylists") And iTunesIsInstalled
        ' An empty queue keeps the task switched off even if the default preference says to copy
        ' podcasts.
        _shouldCopy = theDefaults.GetBool("CopyingDefaultPodcasts") And _queuedPodcastTracks.Length > 0
    End Sub

    Public Property StatusDelegate() As StatusDelegate Implements CopyTask.StatusDelegate
        Get
            Return _myStatusDelegate
        End Get
        Set(ByVal value As StatusDelegate)
            _myStatusDelegate = value
        End Set
    End Property

    Public Function Name() As String Implements CopyTask.Name
        Return "Podcasts"
    End Function

    ''' <summary>
    ''' Picks one of three messages: not copying, no destination chosen, or a summary. For example,
    ''' three tracks give "3 podcasts totalling &lt;size&gt; be copied to &lt;destination&gt;.",
    ''' where the size is the Decimal sum of the track sizes passed to iPodUtils.StorageString.
    ''' </summary>
    Public Function Status() As String Implements CopyTask.Status
        Dim _statusText As String = ""

        If Not _shouldCopy Then
            _statusText = "Will not be copied."
            ' Appended after the first sentence, hence the leading space.
            If _queuedPodcastTracks.Length = 0 Then _statusText &= " There are no podcasts queued"
        ElseIf Not _SelectedCopyDestination Is Nothing Then 'is ready to copy
            Dim totalSize As Decimal = 0
            For Each cPodcastTrack As CopyableFile In _queuedPodcastTracks
                totalSize += cPodcastTrack.Size
            Next
            Dim podcastsSizeString As String = iPodUtils.StorageString(totalSize)
            _statusText = _queuedPodcastTracks.Length & " podcast" & IIf(_queuedPodcastTracks.Length = 1, "", "s") & " totalling " & podcastsSizeString & " be copied to " & _SelectedCopyDestination.ToString & "."
        Else
            _statusText = "Will not be copied. Choose a valid copy destination."
        End If
        Return _statusText
    End Function

    Public Function copyConfigurationView() As System.Windows.Forms.Control Implements CopyTask.copyConfigurationView
        ' Builds a fresh configuration control on every call and gives it this task, so the
        ' control can read and set the options below.
        _PodcastCopyConfig = New KNPodcastCopyConfiguration(Me)
        Return _PodcastCopyConfig

    End Function

    Public Function copyProgressView() As System.Windows.Forms.Control Implements CopyTask.copyProgressView
        ' Reuses the existing progress control unless it was never made or has been disposed. The
        ' copier callbacks below need this control to exist.
        If _PodcastCopyProgress Is Nothing OrElse _PodcastCopyProgress.IsDisposed Then
            _PodcastCopyProgress = New KNCopyableFileCopyProgress
        End If
        Return _PodcastCopyProgress
    End Function

    Public Function isReadyToCopy() As Boolean Implements CopyTask.isReadyToCopy
        Return Not _SelectedCopyDestination Is Nothing
    End Function

    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements CopyTask.Icon
        Return New Bitmap(theType, "CopyPodcast.png")
    End Function

    ''' <summary>
    ''' Stores the state and passes it on to the copy manager, if one is attached.
    ''' </summary>
    Public Sub isReadyChanged(ByVal state As Boolean) Implements CopyTask.isReadyChanged
        _isReadyToCopy = state
        If Not _copyTaskDelegate Is Nothing Then _copyTaskDelegate.TaskIsReadyToCopy(Me, state)
    End Sub

    Public Sub Start(ByRef _copyLog As CopyLog) Implements CopyTask.Start

        ' Resets the cancel flag so a cancel from an earlier run does not stop this one
        ' immediately through shouldCancelCopy.
        _userCancelled = False
        _displayStatusInMainWindowTitle = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")

        'Clear out Delegate callback variables
        _FSTracks = {}

        'Add a new log Group for this task and get a reference to it
        Dim podcastsLog As New CopyLogGroup("Podcasts")
        _copyLog.AddGroup(podcastsLog)

        'Setup Variables
        _fileCopier = New FileCopier(_SelectedCopyDestination, _SelectedSortingPreset, _queuedPodcastTracks, _ShouldRecopyPreviouslyCopied)
        _fileCopier.FileCopierDelegate = Me
        _fileCopier.Start(podcastsLog)
    End Sub

    Public Property CopyTaskDelegate() As CopyTaskDelegate Implements CopyTask.CopyTaskDelegate
        Get
            Return _copyTaskDelegate
        End Get
        Set(ByVal value As CopyTaskDelegate)
            _copyTaskDelegate = value
        End Set
    End Property

    Public Property ShouldCopy() As Boolean Implements CopyTask.ShouldCopy
        Get
            ' Re-checks the queue because the QueuedFiles setter can swap in an empty array
            ' without touching _shouldCopy. Once it drops to false, it stays false until the
            ' setter is called again.
            If _shouldCopy Then _shouldCopy = _queuedPodcastTracks.Length > 0
            Return _shouldCopy
        End Get
        Set(ByVal value As Boolean)
            ' Switching on only succeeds when something is queued. For example, setting True with
            ' an empty queue leaves the flag False.
            _shouldCopy = False
            If value Then
                If _queuedPodcastTracks.Length > 0 Then _shouldCopy = True
            End If
        End Set
    End Property

    Public Property SelectedCopyDestination() As CopyDestination Implements CopyTask.SelectedCopyDestination
        Get
            Return _SelectedCopyDestination
        End Get
        Set(ByVal value As CopyDestination)
            _SelectedCopyDestination = value
            ' Clearing the destination reports not-ready, and any non-null destination reports
            ' ready.
            isReadyChanged(_SelectedCopyDestination IsNot Nothing)
        End Set
    End Property

    Public Property SelectedSortingPreset() As SortingPreset Implements CopyTask.SelectedSortingPreset
        Get
            Return _SelectedSortingPreset
        End Get
        Set(ByVal value As SortingPreset)
            _SelectedSortingPreset = value
        End Set
    End Property

    Public Property ShouldRecopyPreviouslyCopied() As Boolean Implements CopyTask.ShouldRecopyPreviouslyCopied
        Get
            Return _ShouldRecopyPreviouslyCopied
        End Get
        Set(ByVal value As Boolean)
            _ShouldRecopyPreviouslyCopied = value
            ' Persisted under the same key the constructor reads, so the choice carries over to
            ' the next task.
            Preferences.SharedInstance.SetValue("CopyPodcastsRecopy", value)
        End Set
    End Property

    Public Property QueuedFiles() As CopyableFile() Implements CopyTask.QueuedFiles
        Get
            Return _queuedPodcastTracks
        End Get
        Set(ByVal value As CopyableFile())
            ' Does not update _shouldCopy. The ShouldCopy getter re-checks the queue length
            ' instead.
            _queuedPodcastTracks = value
        End Set
    End Property

    Public Function AllowCancel() As Boolean Implements CopyTask.AllowCancel
        Return True
    End Function

    Public Sub Cancel() Implements CopyTask.Cancel
        ' The copier learns of the cancel by polling shouldCancelCopy. The manager is told at
        ' once, so CopyTaskDelegate must be set before Cancel is called.
        _userCancelled = True
        _copyTaskDelegate.TaskHasCancelled(Me, False)
    End Sub

    Public Property ShouldAddToiTunes() As Boolean Implements CopyTaskWithiTunes.ShouldAddToiTunes
        'Add to iTunes is properly enabled if shouldAddToiTunes is true AND iTunesIsInstalled
        'when iTunesIsInstalled, the checkbox is hidden, forcing shouldAddToiTunes to always be true
        Get
            ' Reading this property switches it on whenever the destination is the same object
            ' that CopyDestination.iTunesDestination returns. The forced value is stored, so it
            ' stays on even if the destination later changes.
            _ShouldAddToiTunes = _ShouldAddToiTunes Or _SelectedCopyDestination Is CopyDestination.iTunesDestination
            Return _ShouldAddToiTunes
        End Get
        Set(ByVal value As Boolean)
            _ShouldAddToiTunes = value
            Preferences.SharedInstance.SetValue("CopyPodcastsAddToiTunes", value)
        End Set
    End Property

    Public Property ShouldForceMetaData() As Boolean Implements CopyTaskWithiTunes.ShouldForceMetaData
        Get
            Return _ShouldForceMetaData
        End Get
        Set(ByVal value As Boolean)
            _ShouldForceMetaData = value
            Preferences.SharedInstance.SetValue("CopyPodcastsForceMetadata", value)
        End Set
    End Property

    Public Property ShouldRebuildPlaylists() As Boolean Implements CopyTaskWithiTunes.ShouldRebuildPlaylists
        Get
            Return _ShouldRebuildPlaylists
        End Get
        Set(ByVal value As Boolean)
            _ShouldRebuildPlaylists = value
            Preferences.SharedInstance.SetValue("CopyPodcastsRebuildPlaylists", value)
        End Set
    End Property

    Public ReadOnly Property FSCopiedTracks() As FSTrackCollection Implements CopyTaskWithiTunes.FSCopiedTracks
        Get
            ' Reads the field rather than the property, so the forcing done by the
            ' ShouldAddToiTunes getter applies here only if that getter was read earlier. Returns
            ' Nothing when the tracks should not be added.
            If _ShouldAddToiTunes Then
                Return New FSTrackCollection(_FSTracks, ShouldForceMetaData, ShouldRebuildPlaylists, False, "")
            Else
                Return Nothing
            End If
        End Get

    End Property
#End Region

#Region "FileCopier Delegate Methods"
    Public Sub copyHasStarted() Implements FileCopierDelegate.copyHasStarted
        ' The window-title status is shown only when the preference read in Start is on and a
        ' status delegate is attached. The same check guards every status update below.
        If Not _myStatusDelegate Is Nothing And _displayStatusInMainWindowTitle Then
            _myStatusDelegate.SetStatusText("Copying Podcasts")
        End If
    End Sub

    ''' <summary>
    ''' On any exception, waits one second and retries once. If the retry also throws, that update
    ''' is dropped silently and control returns to the copier.
    ''' </summary>
    Public Sub copyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer) Implements FileCopierDelegate.copyIsProgressing
        Try
            handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
        Catch ex As Exception
            Try
                System.Threading.Thread.Sleep(1000)
                handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
            Catch ex2 As Exception

            End Try
        End Try

    End Sub

    Public Sub handleCopyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)

        ' Updates are skipped until the control has a window handle, since Invoke needs a handle.
        ' This also means updates sent before the control is shown are lost.
        If _PodcastCopyProgress.IsHandleCreated AndAlso Not _PodcastCopyProgress.IsDisposed Then
            If Me._PodcastCopyProgress.InvokeRequired Then
                ' Re-invokes this method on the control's thread. Invoke blocks the copier's
                ' thread until the UI update finishes.
                Dim d As New CopyProgressingCallbackDelegate(AddressOf handleCopyIsProgressing)
                Me._PodcastCopyProgress.Invoke(d, New Object() {_fileCurCopying, _curTrNum, _trSkipped, _totalTracks})
            Else
                CopyTaskDelegate.CopyIsProgressing(_curTrNum)
                ' Every queued file is assumed to be a CopyableTrack. Any other type throws here,
                ' which the retry wrapper in copyIsProgressing absorbs.
                Dim _trCurCopying As Track = DirectCast(_fileCurCopying, CopyableTrack).Track
                ' For example, current 3, total 10 and 2 skipped give "Copying 3 of 10 Podcasts (2
                ' Skipped)...". The skipped part is left out when nothing was skipped.
                _PodcastCopyProgress.Numbers = "Copying " & _curTrNum & " of " & _totalTracks & " Podcasts" & IIf(_trSkipped > 0, " (" + _trSkipped.ToString + " Skipped)", "").ToString & "..."
                ' In VB, comparing Nothing with "" is true, so a missing artist shows only the
                ' title and does not throw.
                _PodcastCopyProgress.File = _trCurCopying.Title & IIf(_trCurCopying.Artist Is Nothing Or _trCurCopying.Artist = "", "", " by " & _trCurCopying.Artist).ToString
                _PodcastCopyProgress.ProgressMaximum = _totalTracks
                ' Shows completed items rather than the current one. For example, copying the 3rd
                ' of 10 sets the bar to 2 of 10.
                _PodcastCopyProgress.ProgressValue = _curTrNum - 1
                If Not _myStatusDelegate Is Nothing And _displayStatusInMainWindowTitle Then
                    _myStatusDelegate.SetStatusText("Copying Podcasts: " & _curTrNum & " of " & _totalTracks)
                End If
            End If
        End If
    End Sub

    Public Sub copyTimeRemainingUpdated(ByVal _secondsRemaining As Double) Implements FileCopierDelegate.copyTimeRemainingUpdated

        If _PodcastCopyProgress.IsHandleCreated AndAlso Not _PodcastCopyProgress.IsDisposed Then
            If Me._PodcastCopyProgress.InvokeRequired Then
                Dim d As New TimeCallbackDelegate(AddressOf copyTimeRemainingUpdated)
                Me._PodcastCopyProgress.Invoke(d, New Object() {_secondsRemaining})
            Else
                Try
                    ' Seconds are converted to milliseconds, so 90.5 becomes 90500. If CLng or the
                    ' formatting throws, for example on NaN or an out-of-range value, the time
                    ' display is blanked instead.
                    _PodcastCopyProgress.TimeRemaing = iPodUtils.TimeString(CLng(_secondsRemaining * 1000), iPodUtils.TimeStringType.kApprox)
                Catch
                    _PodcastCopyProgress.TimeRemaing = Nothing
                End Try
            End If
        End If
    End Sub

    Public Sub copyHasCompleted(ByVal _copiedFSTracks As FSTrack()) Implements FileCopierDelegate.copyHasCompleted
        ' Stored before the manager is notified, so the manager can read FSCopiedTracks as soon as
        ' TaskHasCompleted is called.
        _FSTracks = _copiedFSTracks

        If Not _myStatusDelegate Is Nothing And _displayStatusInMainWindowTitle Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If

        If Not _copyTaskDelegate Is Nothing Then _copyTaskDelegate.TaskHasCompleted(Me)   'tell the Copy Manager 
    End Sub

    Public Sub copyFailedWithUnrecoverableError(ByVal _errorDescription As String) Implements FileCopierDelegate.copyFailedWithUnrecoverableError

        If Not _myStatusDelegate Is Nothing And _displayStatusInMainWindowTitle Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If

        Dim td As New TaskDialog()
        ' Shows a modal single-button dialog with the copier's error text. The task is then
        ' reported to the manager as cancelled rather than completed.
        td.ShowDialog("Could not copy Podcasts", _errorDescription, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        td.Dispose()
        _copyTaskDelegate.TaskHasCancelled(Me, False)
    End Sub

    Public Function shouldCancelCopy() As Boolean Implements FileCopierDelegate.shouldCancelCopy
        ' Polled by the copier; it becomes true only through Cancel.
        Return _userCancelled
    End Function

    ''' <summary>
    ''' Clears the title status and shows a single OK dialog. The dialog's result is handed straight
    ''' back to the copier.
    ''' </summary>
    Public Function FileFailedToCopy(ByVal _file As CopyableFile) As TaskDialog.CustomDialogResult Implements FileCopierDelegate.FileFailedToCopy
        If Not _myStatusDelegate Is Nothing And _displayStatusInMainWindowTitle Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If

        Dim td As New TaskDialog()
        Dim result As TaskDialog.CustomDialogResult = td.ShowDialog("Copying of Podcasts aborted", "Failed to copy the podcast " & _file.Name, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        td.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' Uses the same wait-and-retry-once pattern as copyIsProgressing. If both attempts throw, the
    ''' function ends without a Return, so VB returns the enum's default (zero) value.
    ''' </summary>
    Public Function OnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction Implements FileCopierDelegate.OnFileExistsAction
        Try
            Return HandleOnFileExistsAction(_file, _conflictingFile)
        Catch ex As Exception
            Try
                System.Threading.Thread.Sleep(1000)
                Return HandleOnFileExistsAction(_file, _conflictingFile)
            Catch ex2 As Exception
            End Try
        End Try
    End Function

    Public Function HandleOnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
        If _PodcastCopyProgress.InvokeRequired Then
            Dim d As New OnFileExistsActionDelegate(AddressOf HandleOnFileExistsAction)
            ' Invoke returns Object, and it is converted back to the enum on return. The copier
            ' thread waits here while the dialog is open.
            Return _PodcastCopyProgress.Invoke(d, New Object() {_file, _conflictingFile})
        Else
            Dim _trackToCopy As Track = DirectCast(_file, CopyableTrack).Track
            Dim td As New TaskDialog
            Dim customResult As TaskDialog.CustomDialogResult = td.ShowDialog("The Podcast episode " & _trackToCopy.Title & ", " & _trackToCopy.Artist & " hasn't been copied yet, but a similar file already exists in its copy location. What would you like to do?", _
                "This can happen if a different version of the track (live, studio, etc) with the same information as this one has already been copied.  It's also possible that this track was copied in a previous Music Rescue session." _
                    & vbNewLine & vbNewLine & "The conflicting file is: " & vbNewLine & _conflictingFile, TaskDialog.Buttons.ThreeButtons, TaskDialog.MessageType.Question, False, "&Use Unique Name", "&Skip File", "&Overwrite File", "&OK", True, "&Remember choice for Podcasts", False, "Music Rescue")
            ' Read on every dialog, so the most recent answer decides what
            ' RemeberOnFileExistsAction reports.
            _rememberExistsAction = td.CheckboxState
            td.Dispose()

            ' The buttons map in the order they were labelled: unique name, skip, overwrite. Any
            ' other result, such as closing the dialog, becomes kUnknown.
            Select Case customResult
                Case TaskDialog.CustomDialogResult.DialogButton1
                    Return FileCopier.OnFileExistsAction.kUniqueName
                Case TaskDialog.CustomDialogResult.DialogButton2
                    Return FileCopier.OnFileExistsAction.kSkipFile
                Case TaskDialog.CustomDialogResult.DialogButton3
                    Return FileCopier.OnFileExistsAction.kOverwrite
                Case Else
                    Return FileCopier.OnFileExistsAction.kUnknown
            End Select

        End If
    End Function

    Public Function RemeberOnFileExistsAction() As Boolean Implements FileCopierDelegate.RemeberOnFileExistsAction
        Return _rememberExistsAction
    End Function

#End Region

End Class
