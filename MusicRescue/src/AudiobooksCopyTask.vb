' Runs one copy job for the queued audiobook files: the constructor loads its options from shared
' preferences, and Status, ShouldCopy and isReadyChanged report the job's state to a
' CopyTaskDelegate. Start gives the queue, destination and sorting preset to a FileCopier and
' registers this object as that copier's delegate. The copier then calls back with start,
' progress, time remaining, file conflicts, failures and completion. Those callbacks run on the
' progress control's UI thread, update the window-title status and pass completion or cancellation
' on to the task delegate. The progress and time callbacks read the progress control without a
' Nothing check, so copyProgressView must be called before Start.
Imports PUCore

Public Class AudiobooksCopyTask
    Implements CopyTask, CopyTaskWithiTunes, FileCopierDelegate


    'Private Vars
    Private _ShouldAddToiTunes As Boolean
    Private _ShouldRecopyPreviouslyCopied As Boolean
    Private _ShouldForceMetaData As Boolean
    ''' <summary>
    ''' Field initializers run before the constructor body, so the default destination is fixed
    ''' here: the iTunes destination when iTunes is installed, otherwise the music folder.
    ''' </summary>
    Private _SelectedCopyDestination As CopyDestination = IIf(iTunesController.SharedInstance.iTunesIsInstalled, CopyDestination.iTunesDestination, CopyDestination.MusicFolderDestination)
    Private _SelectedSortingPreset As SortingPreset = SortingPreset.DefaultPreset
    Private _ShouldRebuildPlaylists As Boolean
    ''' <summary>
    ''' Set from the checkbox of the file-conflict dialog and read back by the copier through
    ''' RemeberOnFileExistsAction; Start does not reset it.
    ''' </summary>
    Private _rememberExistsAction As Boolean = False
    ''' <summary>
    ''' The length of this queue decides whether the task will copy at all, in the constructor,
    ''' ShouldCopy and Status.
    ''' </summary>
    Private _queuedAudiobooksTracks() As CopyableFile = {}
    Private _AudiobooksCopyConfig As KNAudiobookCopyConfiguration
    Public WithEvents _AudiobooksCopyProgress As KNCopyableFileCopyProgress
    Private _userCancelled As Boolean = False
    Private _isReadyToCopy As Boolean = False
    Private _fileCopier As FileCopier
    Private _shouldCopy As Boolean
    Private _copyTaskDelegate As CopyTaskDelegate
    Private _myStatusDelegate As StatusDelegate
    ''' <summary>
    ''' Read when the object is created and read again at every Start, so a change to this
    ''' preference between runs takes effect on the next run.
    ''' </summary>
    Private _displayStatusInMainWindowTitle As Boolean = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")

    'Locals
    Private _FSTracks() As FSTrack = {}

    ''' <summary>
    ''' The parameter has the same name as the field, so Me. is needed to assign the field; the
    ''' unqualified name on the following lines means the parameter, which is the same array.
    ''' </summary>
    Public Sub New(ByVal _queuedAudiobooksTracks() As CopyableFile)
        Dim myiTunesController As iTunesController = iTunesController.SharedInstance
        Dim itunesIsInstalled As Boolean = myiTunesController.iTunesIsInstalled
        Me._queuedAudiobooksTracks = _queuedAudiobooksTracks
        With Preferences.SharedInstance
            ' The iTunes-related options are ANDed with the installation check, so they start as
            ' False when iTunes is missing, whatever the stored preference says.
            Me._ShouldAddToiTunes = .GetBool("CopyAudiobooksAddToiTunes") And itunesIsInstalled
            Me._ShouldRecopyPreviouslyCopied = .GetBool("CopyAudiobooksRecopy")
            Me._ShouldForceMetaData = .GetBool("CopyAudiobooksForceMetadata") And itunesIsInstalled
            Me._ShouldRebuildPlaylists = .GetBool("CopyAudiobooksRebuildPlaylists") And itunesIsInstalled
            ' Copying is on only when the preference is set and the queue has files; for example,
            ' the preference set to True with an empty queue gives False.
            Me._shouldCopy = (.GetBool("CopyingDefaultAudiobooks") And (_queuedAudiobooksTracks.Length > 0))
        End With
    End Sub

    Public Function Name() As String Implements CopyTask.Name
        Return "Audiobooks"
    End Function

    ''' <summary>
    ''' Chooses one of three messages: the "will not be copied" message (with a note when the queue
    ''' is empty), a summary of the copy, or a prompt to pick a destination when none is set.
    ''' </summary>
    Public Function Status() As String Implements CopyTask.Status
        Dim s As String = ""
        If Not Me._shouldCopy Then
            s = "Will not be copied."
            If Me._queuedAudiobooksTracks.Length = 0 Then
                s &= " There are no audiobooks queued"
            End If
        ElseIf Not Me._SelectedCopyDestination Is Nothing Then
            ' Adds up the Size of every queued file and passes the sum to StorageString to get a
            ' readable total.
            Dim _totalBytes As Decimal = 0
            For Each _file As CopyableFile In Me._queuedAudiobooksTracks
                _totalBytes += _file.Size
            Next

            Dim _totalStorage As String = iPodUtils.StorageString(_totalBytes)
            ' The plural "s" is left out only when exactly one file is queued, for example "1
            ' audiobook totalling …" against "3 audiobooks totalling …".
            s = Me._queuedAudiobooksTracks.Length & " audiobook" & IIf(Me._queuedAudiobooksTracks.Length = 1, "", "s") & " totalling " & _totalStorage & " will be copied to " & Me._SelectedCopyDestination.ToString & "."
        Else
            s = "Will not be copied. Choose a valid copy destination."
        End If
        Return s
    End Function

    ''' <summary>
    ''' Steps run in order: clear the cancel flag, reread the title-status preference, clear the
    ''' previous tracks, add a log group, then build the copier. The copier delegate is set before
    ''' Start so that its first callback already reaches this task.
    ''' </summary>
    Public Sub Start(ByRef _copyLog As CopyLog) Implements CopyTask.Start
        Me._userCancelled = False
        Me._displayStatusInMainWindowTitle = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")

        'Reset the backing FS tracks
        Me._FSTracks = {}

        Dim thisGroup As New CopyLogGroup("Audiobooks")
        _copyLog.AddGroup(thisGroup)

        Me._fileCopier = New FileCopier(Me._SelectedCopyDestination, Me._SelectedSortingPreset, Me._queuedAudiobooksTracks, Me._ShouldRecopyPreviouslyCopied)
        Me._fileCopier.FileCopierDelegate = Me
        Me._fileCopier.Start(thisGroup)
    End Sub

    Public Function copyConfigurationView() As System.Windows.Forms.Control Implements CopyTask.copyConfigurationView
        ' Builds a new configuration control, which is given this task, on each call and replaces
        ' the one held in the field.
        Me._AudiobooksCopyConfig = New KNAudiobookCopyConfiguration(Me)
        Return Me._AudiobooksCopyConfig
    End Function

    Public Function copyProgressView() As System.Windows.Forms.Control Implements CopyTask.copyProgressView
        ' Reuses the existing progress control unless it was never built or has been disposed, so
        ' the callbacks below update the control that is on screen.
        If (Me._AudiobooksCopyProgress Is Nothing) OrElse (Me._AudiobooksCopyProgress.IsDisposed) Then
            Me._AudiobooksCopyProgress = New KNCopyableFileCopyProgress
        End If
        Return Me._AudiobooksCopyProgress
    End Function

    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements CopyTask.Icon
        ' Loads the bitmap from the resource named CopyAudioBook.png, located through the assembly
        ' and namespace of theType.
        Return New System.Drawing.Bitmap(theType, "CopyAudioBook.png")
    End Function


    Public Property CopyTaskDelegate() As CopyTaskDelegate Implements CopyTask.CopyTaskDelegate
        Set(ByVal value As CopyTaskDelegate)
            Me._copyTaskDelegate = value
        End Set
        Get
            Return Me._copyTaskDelegate
        End Get
    End Property

    ''' <summary>
    ''' Stores the new state and passes it to the task delegate when one is set.
    ''' </summary>
    Public Sub isReadyChanged(ByVal state As Boolean) Implements CopyTask.isReadyChanged
        Me._isReadyToCopy = state
        If Not Me._copyTaskDelegate Is Nothing Then
            Me._copyTaskDelegate.TaskIsReadyToCopy(Me, state)
        End If
    End Sub

    Public Function isReadyToCopy() As Boolean Implements CopyTask.isReadyToCopy
        ' Readiness depends only on a destination being chosen. An empty queue is handled by
        ' ShouldCopy instead.
        Return Not (Me._SelectedCopyDestination Is Nothing)
    End Function

    Public Property QueuedFiles() As CopyableFile() Implements CopyTask.QueuedFiles
        Get
            Return Me._queuedAudiobooksTracks
        End Get
        Set(ByVal value As CopyableFile())
            Me._queuedAudiobooksTracks = value
        End Set
    End Property

    Public Property SelectedCopyDestination() As CopyDestination Implements CopyTask.SelectedCopyDestination
        Get
            Return Me._SelectedCopyDestination
        End Get
        Set(ByVal value As CopyDestination)
            Me._SelectedCopyDestination = value
            ' Setting the destination to Nothing reports "not ready" to the delegate; any other
            ' value reports "ready".
            Me.isReadyChanged(Me._SelectedCopyDestination IsNot Nothing)
        End Set
    End Property

    Public Property SelectedSortingPreset() As SortingPreset Implements CopyTask.SelectedSortingPreset
        Get
            Return Me._SelectedSortingPreset
        End Get
        Set(ByVal value As SortingPreset)
            Me._SelectedSortingPreset = value
        End Set
    End Property

    Public Property ShouldCopy() As Boolean Implements CopyTask.ShouldCopy
        Get
            ' Checks the queue again on every read and writes the result back. If QueuedFiles is
            ' later replaced with an empty array, this returns False and stays False until the
            ' setter is used again.
            If Me._shouldCopy = True Then
                'Adding redundant tests incase a subclass overrides isReadyChanged
                Me._shouldCopy = (Me._queuedAudiobooksTracks.Length > 0)
            End If
            Return Me._shouldCopy
        End Get
        Set(ByVal state As Boolean)
            ' Starts as False and becomes True only when True is requested and the queue has
            ' files. In that case the current readiness is first reported to the delegate; asking
            ' for True with an empty queue sends no notification.
            Me._shouldCopy = False
            If state = True Then
                If Me._queuedAudiobooksTracks.Length > 0 Then
                    Me.isReadyChanged(Me.isReadyToCopy)
                    Me._shouldCopy = True
                End If
            End If
        End Set
    End Property

    Public Property ShouldRecopyPreviouslyCopied() As Boolean Implements CopyTask.ShouldRecopyPreviouslyCopied
        Get
            Return Me._ShouldRecopyPreviouslyCopied
        End Get
        Set(ByVal value As Boolean)
            Me._ShouldRecopyPreviouslyCopied = value
            ' Each option setter also saves the value to preferences, so the next task that is
            ' built starts with it.
            Preferences.SharedInstance.SetValue("CopyAudiobooksRecopy", value)
        End Set
    End Property

    Public Property StatusDelegate() As StatusDelegate Implements CopyTask.StatusDelegate
        Set(ByVal value As StatusDelegate)
            Me._myStatusDelegate = value
        End Set
        Get
            Return Me._myStatusDelegate
        End Get
    End Property

    Public Function AllowCancel() As Boolean Implements CopyTask.AllowCancel
        Return True
    End Function

    Public Sub Cancel() Implements CopyTask.Cancel
        ' The copier sees the cancel flag through shouldCancelCopy. The delegate is told at once
        ' with False here, while an unrecoverable error passes True. This call has no Nothing
        ' check, so a task delegate must be set before Cancel.
        Me._userCancelled = True
        Me._copyTaskDelegate.TaskHasCancelled(Me, False)
    End Sub

    Public Property ShouldAddToiTunes() As Boolean Implements CopyTaskWithiTunes.ShouldAddToiTunes
        Get
            'Make sure this is always true if the iTunes copy destination is selected 
            ' (just incase an outside object sets ShouldAddToiTunes=false while the iTunes destination is selected)
            Me._ShouldAddToiTunes = (Me._ShouldAddToiTunes Or Me._SelectedCopyDestination Is CopyDestination.iTunesDestination)
            Return Me._ShouldAddToiTunes
        End Get
        Set(ByVal value As Boolean)
            Me._ShouldAddToiTunes = value
            Preferences.SharedInstance.SetValue("CopyAudiobooksAddToiTunes", value)
        End Set
    End Property

    Public Property ShouldForceMetaData() As Boolean Implements CopyTaskWithiTunes.ShouldForceMetaData
        Get
            Return Me._ShouldForceMetaData
        End Get
        Set(ByVal value As Boolean)
            Me._ShouldForceMetaData = value
            Preferences.SharedInstance.SetValue("CopyAudiobooksForceMetadata", value)
        End Set
    End Property

    Public ReadOnly Property FSCopiedTracks() As FSTrackCollection Implements CopyTaskWithiTunes.FSCopiedTracks
        Get
            ' Returns Nothing when the tracks are not to be added to iTunes. Otherwise it wraps
            ' the last run's tracks together with the force-metadata and rebuild-playlists
            ' choices; the last two arguments are always False and "".
            If Me._ShouldAddToiTunes Then
                Return New FSTrackCollection(Me._FSTracks, Me._ShouldForceMetaData, Me.ShouldRebuildPlaylists, False, "")
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property ShouldRebuildPlaylists() As Boolean Implements CopyTaskWithiTunes.ShouldRebuildPlaylists
        Get
            Return Me._ShouldRebuildPlaylists
        End Get
        Set(ByVal value As Boolean)
            Me._ShouldRebuildPlaylists = value
            Preferences.SharedInstance.SetValue("CopyAudiobooksRebuildPlaylists", value)
        End Set
    End Property


    Public Sub copyFailedWithUnrecoverableError(ByVal _errorDescription As String) Implements FileCopierDelegate.copyFailedWithUnrecoverableError
        ' VB's And evaluates both operands. This is harmless here because the right-hand operand
        ' is a plain field. The title status is cleared only when the preference shows status
        ' there.
        If Not Me._myStatusDelegate Is Nothing And Me._displayStatusInMainWindowTitle Then
            Me._myStatusDelegate.SetStatusText(Nothing)
        End If

        Dim d As New TaskDialog
        ' Shows a modal dialog with one OK button that carries the copier's error text. After the
        ' dialog is disposed, the task delegate is told the task cancelled with True, which
        ' separates this error stop from a user Cancel.
        d.ShowDialog( _
        "Could not copy Audiobooks", _
        _errorDescription, _
        TaskDialog.Buttons.OneButton, _
        TaskDialog.MessageType.Exclamation, _
        False, _
        "&OK", "&OK", "&OK", "&OK", _
        False, _
        "&Remember choice", False, "Music Rescue")

        d.Dispose()
        Me._copyTaskDelegate.TaskHasCancelled(Me, True)
    End Sub

    ''' <summary>
    ''' The tracks are stored before the delegate is notified, so a delegate that reads
    ''' FSCopiedTracks inside TaskHasCompleted gets this run's tracks.
    ''' </summary>
    Public Sub copyHasCompleted(ByVal _copiedFSTracks() As FSTrack) Implements FileCopierDelegate.copyHasCompleted
        'Save the new backing FS tracks
        Me._FSTracks = _copiedFSTracks

        'Send the status updated
        If Not Me._myStatusDelegate Is Nothing And Me._displayStatusInMainWindowTitle Then
            Me._myStatusDelegate.SetStatusText(Nothing)
        End If

        'Send the copy complete message
        If Not Me._copyTaskDelegate Is Nothing Then
            Me._copyTaskDelegate.TaskHasCompleted(Me)
        End If
    End Sub

    Public Sub copyHasStarted() Implements FileCopierDelegate.copyHasStarted
        If Not Me._myStatusDelegate Is Nothing And Me._displayStatusInMainWindowTitle Then
            ' This text stays in the title until progress updates replace it or completion or an
            ' error clears it with Nothing.
            Me._myStatusDelegate.SetStatusText("Copying Audiobooks")
        End If
    End Sub

#Region "UI Updating based on delegate Callbacks"

    ''' <summary>
    ''' Has the same signature as handleCopyIsProgressing, so Invoke can run that method again on
    ''' the UI thread.
    ''' </summary>
    Public Delegate Sub CopyProgressingCallbackDelegate(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
    Public Sub copyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer) Implements FileCopierDelegate.copyIsProgressing
        ' If the update throws, it is tried once more after a one-second pause. A second failure
        ' is swallowed, so a progress display problem never stops the copy.
        Try
            Me.handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
        Catch ex1 As Exception
            Try
                Threading.Thread.Sleep(1000)
                Me.handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
            Catch ex2 As Exception
                'Ignore
            End Try
        End Try
    End Sub

    Public Sub handleCopyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
        ' Does nothing until the control has a window handle, and does nothing after it is
        ' disposed, because Invoke needs a live handle.
        If Not (Me._AudiobooksCopyProgress.IsHandleCreated) OrElse Me._AudiobooksCopyProgress.IsDisposed Then
            Return
        End If

        ' On a worker thread the method calls itself again through Invoke, which waits until the
        ' UI thread has run the update branch below.
        If Me._AudiobooksCopyProgress.InvokeRequired Then
            Dim _updateUI As New CopyProgressingCallbackDelegate(AddressOf handleCopyIsProgressing)
            Me._AudiobooksCopyProgress.Invoke(_updateUI, New Object() {_fileCurCopying, _curTrNum, _trSkipped, _totalTracks})
        Else
            ' Goes through the property, which has no Nothing check, so a task delegate must be
            ' set before copying starts.
            Me.CopyTaskDelegate.CopyIsProgressing(_curTrNum)

            'Update the UI (letting the TabPage listen takes too long to execute)
            Dim _curTrack As PUCore.Track = DirectCast(_fileCurCopying, CopyableTrack).Track
            ' The DirectCast assumes every queued file is a CopyableTrack. Any other type throws,
            ' and the retry wrapper in copyIsProgressing catches the exception.
            With Me._AudiobooksCopyProgress
                ' For example, file 3 of 10 with 2 skipped shows "Copying 3 of 10 Audiobooks (2
                ' Skipped)...". The skipped part appears only when the count is above zero.
                .Numbers = "Copying " & _curTrNum & " of " & _totalTracks & " Audiobooks" & IIf(_trSkipped > 0, " (" & _trSkipped & " Skipped)", "").ToString & "..."
                ' When the artist is missing or empty, only the title is shown; otherwise " by "
                ' and the artist are added.
                Me._AudiobooksCopyProgress.File = _curTrack.Title & IIf(_curTrack.Artist Is Nothing Or _curTrack.Artist = "", "", " by " & _curTrack.Artist).ToString
                Me._AudiobooksCopyProgress.ProgressMaximum = _totalTracks
                ' The bar shows files already finished: for file 3 of 10 the value is 2 out of a
                ' maximum of 10.
                Me._AudiobooksCopyProgress.ProgressValue = _curTrNum - 1
            End With

            If Not Me._myStatusDelegate Is Nothing And Me._displayStatusInMainWindowTitle Then
                Me._myStatusDelegate.SetStatusText("Copying Audiobooks: " & _curTrNum & " of " & _totalTracks)
            End If
        End If
    End Sub

    Public Delegate Sub TimeCallbackDelegate(ByVal _secondsRemaining As Double)
    Public Sub copyTimeRemainingUpdated(ByVal _secondsRemaining As Double) Implements FileCopierDelegate.copyTimeRemainingUpdated
        If Not (Me._AudiobooksCopyProgress.IsHandleCreated) OrElse Me._AudiobooksCopyProgress.IsDisposed Then
            Return
        End If

        ' Uses the same pattern as the progress handler: it calls itself again through Invoke when
        ' it is off the UI thread.
        If Me._AudiobooksCopyProgress.InvokeRequired Then
            Dim _updateUI As New TimeCallbackDelegate(AddressOf copyTimeRemainingUpdated)
            Me._AudiobooksCopyProgress.Invoke(_updateUI, New Object() {_secondsRemaining})
        Else
            Try
                ' The seconds are multiplied by 1000 because TimeString takes milliseconds. If
                ' formatting throws, the label is cleared instead.
                Me._AudiobooksCopyProgress.TimeRemaing = iPodUtils.TimeString(_secondsRemaining * 1000, iPodUtils.TimeStringType.kApprox)
            Catch ex As Exception
                Me._AudiobooksCopyProgress.TimeRemaing = Nothing
            End Try
        End If
    End Sub

#End Region

#Region "UI Queries based on delegate Callbacks"


    Public Delegate Function OnFileExistsActionDelegate(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
    Public Function OnFileExistsAction(ByVal _file As MusicRescue.CopyableFile, ByVal _conflictingFile As String) As MusicRescue.FileCopier.OnFileExistsAction Implements MusicRescue.FileCopierDelegate.OnFileExistsAction
        ' Retries once after a one-second pause. If both attempts throw, the function ends without
        ' a Return and gives back the enum's default value.
        Try
            Return Me.HandleOnFileExistsAction(_file, _conflictingFile)
        Catch ex1 As Exception
            Try
                Threading.Thread.Sleep(1000)
                Return Me.HandleOnFileExistsAction(_file, _conflictingFile)
            Catch ex2 As Exception
            End Try
        End Try
    End Function

    Public Function HandleOnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
        ' Off the UI thread it asks the question through Invoke and returns the answer, which
        ' comes back as an Object and is converted to the enum.
        If Me._AudiobooksCopyProgress.InvokeRequired Then
            Dim _getAnswer As New OnFileExistsActionDelegate(AddressOf HandleOnFileExistsAction)
            Dim _action As FileCopier.OnFileExistsAction = Me._AudiobooksCopyProgress.Invoke(_getAnswer, New Object() {_file, _conflictingFile})
            Return _action
        End If

        Dim _curTrack As PUCore.Track = DirectCast(_file, CopyableTrack).Track

        Dim d As New TaskDialog
        Dim _response As TaskDialog.CustomDialogResult = d.ShowDialog( _
        "The audiobook " & _curTrack.Title & " by " & _curTrack.Artist & " hasn't been copied yet, but a similar file already exists in its copy location. What would you like to do?", _
        "This can happen if a different version of the track (live, studio, etc) with the same information as this one has already been copied.  It's also possible that this track was copied in a previous Music Rescue session." & vbCrLf & vbCrLf & "The conflicting file is: " & vbCrLf & _conflictingFile, _
        TaskDialog.Buttons.ThreeButtons, _
        TaskDialog.MessageType.Question, _
        False, _
        "&Use Unique Name", "&Skip File", "&Overwrite File", "&OK", _
        True, _
        "&Remember Choice for Audiobooks", False, "Music Rescue")

        'Save their choice or not
        Me._rememberExistsAction = d.CheckboxState
        ' The checkbox state is read before Dispose and is what RemeberOnFileExistsAction reports
        ' to the copier after this answer.
        d.Dispose()

        'Return their response
        Select Case _response
            ' The buttons map in order to unique name, skip and overwrite. Any other dialog result
            ' becomes kUnknown.
            Case TaskDialog.CustomDialogResult.DialogButton1 : Return FileCopier.OnFileExistsAction.kUniqueName
            Case TaskDialog.CustomDialogResult.DialogButton2 : Return FileCopier.OnFileExistsAction.kSkipFile
            Case TaskDialog.CustomDialogResult.DialogButton3 : Return FileCopier.OnFileExistsAction.kOverwrite
            Case Else
                'Something went wrong
                Return FileCopier.OnFileExistsAction.kUnknown
        End Select
    End Function

    ''' <summary>
    ''' False until the conflict dialog has been shown once; after that it reflects the checkbox
    ''' from the most recent dialog.
    ''' </summary>
    Public Function RemeberOnFileExistsAction() As Boolean Implements FileCopierDelegate.RemeberOnFileExistsAction
        Return Me._rememberExistsAction
    End Function

    ''' <summary>
    ''' The copier polls this flag. Cancel sets it and Start clears it.
    ''' </summary>
    Public Function shouldCancelCopy() As Boolean Implements FileCopierDelegate.shouldCancelCopy
        Return Me._userCancelled
    End Function

    ''' <summary>
    ''' Clears the title status, shows a critical dialog with one OK button and returns the dialog
    ''' result to the copier. The message does not name the file that failed.
    ''' </summary>
    Public Function FileFailedToCopy(ByVal _file As CopyableFile) As TaskDialog.CustomDialogResult Implements FileCopierDelegate.FileFailedToCopy
        'Reset the status
        If Not Me._myStatusDelegate Is Nothing And Me._displayStatusInMainWindowTitle Then
            Me._myStatusDelegate.SetStatusText(Nothing)
        End If

        Dim _response As TaskDialog.CustomDialogResult
        Dim d As New TaskDialog
        _response = d.ShowDialog( _
        "Copying of Audiobooks aborted", _
        "Failed to copy the track ", _
        TaskDialog.Buttons.OneButton, _
        TaskDialog.MessageType.Critical, _
        False, _
        "&OK", "&OK", "&OK", "&OK", _
        False, _
        "&Remember choice", False, "Music Rescue")

        d.Dispose()

        'Return their response
        Return _response
    End Function

#End Region
End Class
