''' <summary>
''' Runs the copy of the queued music tracks and serves as the callback target of the FileCopier
''' that does the work. The constructor takes the track queue and seeds its options from saved
''' preferences. The option setters write each change back to preferences, and the destination
''' setter reports readiness to the CopyTaskDelegate. Start builds a FileCopier from the current
''' destination, sorting preset, queue and recopy flag, then registers this object as its delegate.
''' The copier then calls back with progress, time remaining, file conflicts, failures and
''' completion, and these callbacks marshal onto the UI thread of the progress control. Because the
''' callbacks use that control without a null check, copyProgressView must have created it before
''' Start.
''' </summary>
Public Class MusicCopyTask : Implements CopyTask, CopyTaskWithiTunes, FileCopierDelegate


    Public Enum PlaylistExistsActionEnum
        kCreateNew = 0
        kMerge = 1
        kReplace = 2
        kRenameExisting = 4
        kRenameIncoming = 5
    End Enum

    Private _ShouldAddToiTunes As Boolean
    Private _ShouldRebuildPlaylists As Boolean
    Private _ShouldRecopyPreviouslyCopied As Boolean
    Private _ShouldForceMetaData As Boolean

    ''' <summary>
    ''' Picked once, when the object is created: the iTunes destination if iTunes is installed,
    ''' otherwise the music folder. When this stays the iTunes destination, the ShouldAddToiTunes
    ''' getter forces adding to iTunes on.
    ''' </summary>
    Private _SelectedCopyDestination As CopyDestination = IIf(iTunesController.SharedInstance().iTunesIsInstalled, CopyDestination.iTunesDestination, CopyDestination.MusicFolderDestination)
    Private _SelectedSortingPreset As SortingPreset = SortingPreset.DefaultPreset

    ''' <summary>
    ''' Holds the checkbox state from the most recent file-conflict dialog, and the copier reads it
    ''' through RemeberOnFileExistsAction.
    ''' </summary>
    Private _rememberExistsAction As Boolean = False
    Private _queuedMusicTracks As CopyableFile() = {}

    Private _MusicCopyConfig As KNMusicCopyConfiguration

    ''' <summary>
    ''' Created lazily by copyProgressView and reused until it is disposed. Every callback that
    ''' touches the UI, and every Invoke used to reach the UI thread, goes through this control.
    ''' </summary>
    Public WithEvents _MusicCopyProgress As KNCopyableFileCopyProgress

    ''' <summary>
    ''' Set by Cancel and cleared by Start. The copier polls it through shouldCancelCopy.
    ''' </summary>
    Private _userCancelled As Boolean = False

    Private _copyTaskDelegate As CopyTaskDelegate
    Private _myStatusDelegate As StatusDelegate

    ''' <summary>
    ''' Read here at construction and read again at each Start, so a preference change takes effect
    ''' on the next run.
    ''' </summary>
    Private _displayStatusInMainWindowTitle As Boolean = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")

    Private _isReadyToCopy As Boolean = False
    Private _fileCopier As FileCopier

    Private _shouldCopy As Boolean


    ''' <summary>
    ''' Filled by copyHasCompleted and emptied at Start, so a run that has not completed exposes no
    ''' tracks.
    ''' </summary>
    Private _FSTracks() As FSTrack = {}

    ''' <summary>
    ''' The parameter shadows the field of the same name, so Me is needed to assign the field. The
    ''' three iTunes-related options are forced off when iTunes is not installed, and copying is on
    ''' by default only when the preference allows it and at least one track is queued.
    ''' </summary>
    Public Sub New(ByVal _queuedMusicTracks As CopyableFile())

        MyBase.New()
        Me._queuedMusicTracks = _queuedMusicTracks

        Dim iTunesInstalled As Boolean = iTunesController.SharedInstance.iTunesIsInstalled
        With Preferences.SharedInstance()
            _ShouldAddToiTunes = .GetBool("CopyMusicAddToiTunes") And iTunesInstalled
            _ShouldRebuildPlaylists = .GetBool("CopyMusicRebuildPlaylists") And iTunesInstalled
            _ShouldRecopyPreviouslyCopied = .GetBool("CopyMusicRecopy")
            _ShouldForceMetaData = .GetBool("CopyMusicForceMetadata") And iTunesInstalled
            _shouldCopy = .GetBool("CopyingDefaultMusic") And (_queuedMusicTracks.Length > 0)
        End With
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
        Return "Music"
    End Function

    ''' <summary>
    ''' Picks one of three messages: not copying (with a note when the queue is empty), a summary of
    ''' the copy, or a request for a destination. For example, 1 queued track gives "1 track
    ''' totalling &lt;size&gt; will be copied to &lt;destination&gt;.", where the "s" is dropped
    ''' only when the count is exactly 1.
    ''' </summary>
    Public Function Status() As String Implements CopyTask.Status
        Dim str As String = ""

        If Not _shouldCopy Then
            str = "Will not be copied."
            If (_queuedMusicTracks.Length = 0) Then
                str &= " There are no tracks queued"
            End If
        ElseIf (_SelectedCopyDestination IsNot Nothing) Then

            'Compute the size of the files we've queued

            Dim musicSize As Decimal = 0

            ' File sizes are summed as Decimal, so a large queue cannot overflow the total.
            For Each file As CopyableFile In _queuedMusicTracks
                musicSize += file.Size
            Next

            Dim musicSizeString As String = iPodUtils.StorageString(musicSize)

            str = (_queuedMusicTracks.Length & " track" & CStr(IIf(_queuedMusicTracks.Length = 1, "", "s"))) & " totalling " & musicSizeString & _
                " will be copied to " & _SelectedCopyDestination.ToString & "."
        Else
            str = "Will not be copied. Choose a valid copy destination."
        End If

        Return str
    End Function

    Public Function copyConfigurationView() As Windows.Forms.Control Implements CopyTask.copyConfigurationView
        ' Builds a new configuration control on each call and hands it this task, so it can read
        ' and set the properties below.
        _MusicCopyConfig = New KNMusicCopyConfiguration(Me)
        Return _MusicCopyConfig
    End Function

    Public Function copyProgressView() As Windows.Forms.Control Implements CopyTask.copyProgressView
        If _MusicCopyProgress Is Nothing OrElse _MusicCopyProgress.IsDisposed Then
            _MusicCopyProgress = New KNCopyableFileCopyProgress()
        End If
        Return _MusicCopyProgress
    End Function

    ''' <summary>
    ''' Readiness depends only on a destination being chosen, whether or not anything is queued.
    ''' </summary>
    Public Function isReadyToCopy() As Boolean Implements CopyTask.isReadyToCopy
        Return _SelectedCopyDestination IsNot Nothing
    End Function

    Public Function Icon(ByVal theType As Type) As System.Drawing.Image Implements CopyTask.Icon
        Return (New System.Drawing.Bitmap(theType, "CopyMusic.png"))
    End Function

    ''' <summary>
    ''' Stores the state and, when a task delegate is set, forwards it so the owner can enable or
    ''' disable copying.
    ''' </summary>
    Public Sub isReadyChanged(ByVal state As Boolean) Implements CopyTask.isReadyChanged
        Me._isReadyToCopy = state
        If _copyTaskDelegate IsNot Nothing Then _copyTaskDelegate.TaskIsReadyToCopy(Me, state)
    End Sub

    ''' <summary>
    ''' Resets the per-run state first, so that a cancel or set of results from an earlier run does
    ''' not carry over. The delegate is assigned before the copier starts, so that the copier's
    ''' first callbacks already reach this object.
    ''' </summary>
    Public Sub Start(ByRef _copyLog As CopyLog) Implements CopyTask.Start
        _userCancelled = False
        Me._displayStatusInMainWindowTitle = Preferences.SharedInstance().GetBool("CopyingCopyStatusInWindowTitle")
        _FSTracks = {}

        Dim copyGroup As CopyLogGroup = New CopyLogGroup("Music")
        _copyLog.AddGroup(copyGroup)

        _fileCopier = New FileCopier(_SelectedCopyDestination, _SelectedSortingPreset, _queuedMusicTracks, _ShouldRecopyPreviouslyCopied)
        _fileCopier.FileCopierDelegate = Me
        _fileCopier.Start(copyGroup)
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
            ' Latches to False once the queue becomes empty, for instance after QueuedFiles is
            ' replaced with an empty array.
            If _shouldCopy Then _shouldCopy = (_queuedMusicTracks.Length > 0)
            Return _shouldCopy
        End Get
        Set(ByVal value As Boolean)
            ' Setting True succeeds only with a non-empty queue. In that case readiness is
            ' reported first. For example, setting True with zero tracks leaves the value False
            ' and sends no notification.
            _shouldCopy = False
            If value Then
                If _queuedMusicTracks.Length > 0 Then
                    isReadyChanged(isReadyToCopy)
                    _shouldCopy = True
                End If
            End If
        End Set
    End Property

    Public Property SelectedCopyDestination() As CopyDestination Implements CopyTask.SelectedCopyDestination
        Get
            Return _SelectedCopyDestination
        End Get
        Set(ByVal value As CopyDestination)
            _SelectedCopyDestination = value
            ' Every change of destination is reported, including a change to Nothing, which makes
            ' the task not ready.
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
            ' Persisted under the same key the constructor reads, so the next task starts with
            ' this choice.
            Preferences.SharedInstance().SetValue("CopyMusicRecopy", value)
        End Set
    End Property

    Public Property QueuedFiles() As CopyableFile() Implements CopyTask.QueuedFiles
        Get
            Return _queuedMusicTracks
        End Get
        Set(ByVal value As CopyableFile())
            ' Replacing the queue does not re-evaluate _shouldCopy directly; the ShouldCopy getter
            ' does that the next time it is read.
            _queuedMusicTracks = value
        End Set
    End Property

    Public Function AllowCancel() As Boolean Implements CopyTask.AllowCancel
        Return True
    End Function

    ''' <summary>
    ''' The copier stops when it next polls shouldCancelCopy, but cancellation is reported at once
    ''' with False. That differs from the True used after an unrecoverable error. This requires
    ''' CopyTaskDelegate to be set.
    ''' </summary>
    Public Sub Cancel() Implements CopyTask.Cancel
        _userCancelled = True
        _copyTaskDelegate.TaskHasCancelled(Me, False)
    End Sub

    Public Property ShouldAddToiTunes() As Boolean Implements CopyTaskWithiTunes.ShouldAddToiTunes
        Get
            ' The getter writes the combined value back to the field. Once the getter is read
            ' while the destination is the iTunes destination, the value stays True even if the
            ' destination changes later. Is compares by reference.
            _ShouldAddToiTunes = _ShouldAddToiTunes Or _SelectedCopyDestination Is CopyDestination.iTunesDestination
            Return _ShouldAddToiTunes
        End Get
        Set(ByVal value As Boolean)
            _ShouldAddToiTunes = value
            Preferences.SharedInstance().SetValue("CopyMusicAddToiTunes", value)
        End Set
    End Property

    Public Property ShouldForceMetaData() As Boolean Implements CopyTaskWithiTunes.ShouldForceMetaData
        Get
            Return _ShouldForceMetaData
        End Get
        Set(ByVal value As Boolean)
            _ShouldForceMetaData = value
            Preferences.SharedInstance().SetValue("CopyMusicForceMetadata", value)
        End Set
    End Property

    Public ReadOnly Property FSCopiedTracks() As FSTrackCollection Implements CopyTaskWithiTunes.FSCopiedTracks
        Get
            ' Reads the field rather than the property, so the override for the iTunes destination
            ' applies only if the ShouldAddToiTunes getter ran earlier.
            If Not Me._ShouldAddToiTunes Then Return Nothing
            Return New FSTrackCollection(Me._FSTracks, Me.ShouldForceMetaData, Me.ShouldRebuildPlaylists, False, "")
        End Get
    End Property

    Public Property ShouldRebuildPlaylists() As Boolean Implements CopyTaskWithiTunes.ShouldRebuildPlaylists
        Get
            Return _ShouldRebuildPlaylists
        End Get
        Set(ByVal value As Boolean)
            _ShouldRebuildPlaylists = value
            Preferences.SharedInstance().SetValue("CopyMusicRebuildPlaylists", value)
        End Set
    End Property

    Public Sub copyHasStarted() Implements FileCopierDelegate.copyHasStarted
        ' And evaluates both sides, which is harmless here because neither side has side effects.
        ' The same status test recurs in the other callbacks.
        If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then
            _myStatusDelegate.SetStatusText("Copying Music")
        End If
    End Sub

    Public Delegate Sub CopyProgressingCallbackDelegate(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)

    ''' <summary>
    ''' If the first attempt fails, the handler retries once after one second. A second failure is
    ''' swallowed, so the copy goes on without that progress update.
    ''' </summary>
    Public Sub copyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer) Implements FileCopierDelegate.copyIsProgressing
        'each of these items has a callback corresponding with a progress of 1

        'because of bugs in iTunes for Windows, we have to protect against an exception, in which case we'll just try again once
        Try
            handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
        Catch e As Exception
            Try
                System.Threading.Thread.Sleep(1000)
                handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
            Catch f As Exception
            End Try
        End Try
    End Sub

    Public Sub handleCopyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
        ' If the control has no window handle or has been disposed, the update is dropped. Off the
        ' UI thread, the method re-invokes itself synchronously through Invoke, and on the UI
        ' thread it does the real work.
        If Not _MusicCopyProgress.IsHandleCreated OrElse _MusicCopyProgress.IsDisposed Then
            'nothing
        ElseIf _MusicCopyProgress.InvokeRequired Then
            Dim d As New CopyProgressingCallbackDelegate(AddressOf handleCopyIsProgressing)
            _MusicCopyProgress.Invoke(d, New Object() {_fileCurCopying, _curTrNum, _trSkipped, _totalTracks})
        Else
            ' This call also requires CopyTaskDelegate to be set.
            CopyTaskDelegate.CopyIsProgressing(_curTrNum)

            'we know that music copy tasks only copy CopyableTracks
            Dim _curTrack As PUCore.Track = DirectCast(_fileCurCopying, CopyableTrack).Track
            ' For example, track 3 of 10 with 1 skipped shows "Copying 3 of 10 Tracks (1
            ' Skipped)...".
            _MusicCopyProgress.Numbers = "Copying " & _curTrNum & " of " & _totalTracks & " Tracks" & IIf(_trSkipped > 0, " (" & _trSkipped & " Skipped)", "").ToString & "..."

            ' Shows the title alone when the artist is Nothing or empty, otherwise "title by
            ' artist".
            _MusicCopyProgress.File = _curTrack.Title & IIf((_curTrack.Artist Is Nothing) Or (_curTrack.Artist = ""), "", " by " & _curTrack.Artist).ToString
            _MusicCopyProgress.ProgressMaximum = _totalTracks
            ' Uses track number minus one because the current track is not finished yet. For
            ' example, starting track 3 of 10 shows 2 of 10.
            _MusicCopyProgress.ProgressValue = _curTrNum - 1

            If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then
                _myStatusDelegate.SetStatusText("Copying Music: " & _curTrNum & " of " & _totalTracks)
            End If
        End If
    End Sub

    Public Delegate Sub TimeCallbackDelegate(ByVal _secondsRemaining As Double)

    Public Sub copyTimeRemainingUpdated(ByVal _secondsRemaining As Double) Implements FileCopierDelegate.copyTimeRemainingUpdated
        If Not _MusicCopyProgress.IsHandleCreated OrElse _MusicCopyProgress.IsDisposed Then
            'nothing
        ElseIf _MusicCopyProgress.InvokeRequired Then
            Dim d As New TimeCallbackDelegate(AddressOf copyTimeRemainingUpdated)
            _MusicCopyProgress.Invoke(d, New Object() {_secondsRemaining})
        Else
            Try
                ' Converts seconds to milliseconds for the approximate time string. If the
                ' conversion or formatting throws, for instance on a value outside the Int64
                ' range, the label is cleared instead.
                _MusicCopyProgress.TimeRemaing = iPodUtils.TimeString(CType(_secondsRemaining * 1000, Int64), iPodUtils.TimeStringType.kApprox)
            Catch
                _MusicCopyProgress.TimeRemaing = Nothing
            End Try
        End If
    End Sub

    Public Sub copyHasCompleted(ByVal _copiedFSTracks() As FSTrack) Implements FileCopierDelegate.copyHasCompleted
        ' Stores the copied tracks so that FSCopiedTracks can hand them to the iTunes step. The
        ' window title is cleared before completion is reported.
        Me._FSTracks = _copiedFSTracks
        If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If

        If _copyTaskDelegate IsNot Nothing Then _copyTaskDelegate.TaskHasCompleted(Me)
    End Sub

    Public Sub copyFailedWithUnrecoverableError(ByVal _errorDescription As String) Implements FileCopierDelegate.copyFailedWithUnrecoverableError
        If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If


        Dim _dialog As TaskDialog = New TaskDialog
        ' This dialog is shown on whatever thread the copier calls from, since it is not
        ' marshalled through the progress control.
        _dialog.ShowDialog("Could not copy Music", _errorDescription, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        _dialog.Dispose()


        ' Reported as a cancellation with True. This requires CopyTaskDelegate to be set.
        _copyTaskDelegate.TaskHasCancelled(Me, True)
    End Sub

    Public Function shouldCancelCopy() As Boolean Implements FileCopierDelegate.shouldCancelCopy
        Return _userCancelled
    End Function

    Public Function FileFailedToCopy(ByVal _file As CopyableFile) As TaskDialog.CustomDialogResult Implements FileCopierDelegate.FileFailedToCopy

        If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If

        Dim _dialog As TaskDialog = New TaskDialog
        ' Whatever button result the dialog returns is passed straight back to the copier, which
        ' decides whether to continue.
        Dim theReply As TaskDialog.CustomDialogResult = _dialog.ShowDialog("Copying of Music aborted", "Failed to copy the file " & _file.Name & " (" & _file.Path & ")." & vbCrLf & vbCrLf & "Check the Copy Log (Advanced -> Show Copy Log) for more information. Please unqueue this track and start copying again to continue." & vbCrLf & vbCrLf & "You can change how Music Rescue handles copy errors on the Copying pane of the Edit -> Preferences... window.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        _dialog.Dispose()
        Return theReply
    End Function

    Public Delegate Function OnFileExistsActionDelegate(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
    ''' <summary>
    ''' Uses the same single retry after one second as the progress callback. If both attempts
    ''' throw, the function falls through and returns the enum's default value.
    ''' </summary>
    Public Function OnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction Implements FileCopierDelegate.OnFileExistsAction
        Try
            Return HandleOnFileExistsAction(_file, _conflictingFile)
        Catch e As Exception
            Try
                System.Threading.Thread.Sleep(1000)
                Return HandleOnFileExistsAction(_file, _conflictingFile)
            Catch f As Exception
            End Try
        End Try

    End Function

    Public Function HandleOnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
        ' Unlike the progress handler, this does not check the control's handle or disposal before
        ' marshalling. The answer is returned to the copier through the result of Invoke.
        If _MusicCopyProgress.InvokeRequired Then
            Dim d As New OnFileExistsActionDelegate(AddressOf HandleOnFileExistsAction)
            Return CType(_MusicCopyProgress.Invoke(d, New Object() {_file, _conflictingFile}), FileCopier.OnFileExistsAction)
        Else
            Dim _curTrack As PUCore.Track = DirectCast(_file, CopyableTrack).Track

            Dim _dialog As TaskDialog = New TaskDialog
            Dim theReply As TaskDialog.CustomDialogResult = _dialog.ShowDialog("The track " & _curTrack.Title & IIf(_curTrack.Artist Is Nothing, "", " by " & _curTrack.Artist).ToString() & " hasn't been copied yet, but a similar file already exists in its copy location. What would you like to do?", _
                                             "This can happen if a different version of the track (live, studio, etc) with the same information as this one has already been copied.  It's also possible that this track was copied in a previous Music Rescue session." & vbCrLf & vbCrLf & _
                                             "The conflicting file is: " & vbCrLf & _conflictingFile, _
                                                     TaskDialog.Buttons.ThreeButtons, TaskDialog.MessageType.Question, False, "&Use Unique Name", "&Skip File", "&Overwrite File", "&OK", True, "&Remember Choice for Music", False, "Music Rescue")
            ' The checkbox state is captured before the dialog is disposed. Each conflict
            ' overwrites it, so the copier always sees the latest answer.
            _rememberExistsAction = _dialog.CheckboxState
            _dialog.Dispose()

            Select Case theReply
                Case TaskDialog.CustomDialogResult.DialogButton1
                    Return FileCopier.OnFileExistsAction.kUniqueName 'copy the file to a unique name
                Case TaskDialog.CustomDialogResult.DialogButton2
                    Return FileCopier.OnFileExistsAction.kSkipFile 'skip this particular file
                Case TaskDialog.CustomDialogResult.DialogButton3
                    Return FileCopier.OnFileExistsAction.kOverwrite 'overwrite the file
                ' Closing the dialog any other way yields kUnknown, which leaves the decision to
                ' the copier.
                Case Else
                    Return FileCopier.OnFileExistsAction.kUnknown
            End Select
        End If
    End Function

    Public Function RemeberOnFileExistsAction() As Boolean Implements FileCopierDelegate.RemeberOnFileExistsAction
        Return _rememberExistsAction
    End Function
End Class
