' Copies a queued list of video files to a chosen destination by driving a FileCopier and acting
' as that copier's delegate. The constructor reads its options from stored preferences, and the
' iTunes-related setters write changes back to preferences. Start opens a "Videos" copy-log group
' and starts the copier. The copier then reports back through copyHasStarted, copyIsProgressing,
' copyTimeRemainingUpdated and finally copyHasCompleted or copyFailedWithUnrecoverableError, and
' these pass results on to the CopyTaskDelegate. Callbacks that touch the progress control move
' onto its UI thread with Invoke, so copyProgressView must have created that control before Start
' runs.
Imports System.Threading
Imports PUCore

Public Class MoviesCopyTask
    Implements CopyTask, CopyTaskWithiTunes, FileCopierDelegate

    Private _ShouldAddToiTunes As Boolean
    Private _ShouldRecopyPreviouslyCopied As Boolean
    Private _ShouldForceMetaData As Boolean
    Private _ShouldRebuildPlaylists As Boolean
    ''' <summary>
    ''' The default destination is the iTunes destination when the iTunes controller reports it
    ''' installed, otherwise the documents folder. IIf evaluates both branches and returns Object,
    ''' which is converted to CopyDestination.
    ''' </summary>
    Private _SelectedCopyDestination As CopyDestination = IIf(iTunesController.SharedInstance.iTunesIsInstalled(), CopyDestination.iTunesDestination(), CopyDestination.DocumentsFolderDestination())
    Private _SelectedSortingPreset As SortingPreset = SortingPreset.DefaultPreset()
    ''' <summary>
    ''' Holds the checkbox state from the most recent file-exists dialog, which
    ''' RemeberOnFileExistsAction hands back to the copier.
    ''' </summary>
    Private _rememberExistsAction As Boolean = False
    Private _queuedMovieTracks() As CopyableFile = {}
    Private _MovieCopyConfig As KNMovieCopyConfiguration
    ''' <summary>
    ''' Created lazily by copyProgressView and recreated there if it has been disposed; the progress
    ''' callbacks read it without a null check.
    ''' </summary>
    Public WithEvents _MovieCopyProgress As KNCopyableFileCopyProgress
    Private _userCancelled As Boolean = False
    Private _copyTaskDelegate As CopyTaskDelegate
    Private _myStatusDelegate As StatusDelegate
    ''' <summary>
    ''' Read at construction and read again in Start, so a changed preference applies to the next
    ''' copy run.
    ''' </summary>
    Private _displayStatusInMainWindowTitle As Boolean = Preferences.SharedInstance().GetBool("CopyingCopyStatusInWindowTitle")
    Private _isReadyToCopy As Boolean = False
    Private _fileCopier As FileCopier
    Private _shouldCopy As Boolean
    ''' <summary>
    ''' Filled by copyHasCompleted with what the copier copied and cleared by Start; FSCopiedTracks
    ''' passes it on.
    ''' </summary>
    Private _FSTracks() As FSTrack = {}

    ''' <summary>
    ''' The parameter has the same name as the field, so the field must be reached through Me.
    ''' </summary>
    Public Sub New(ByVal _queuedMovieTracks() As CopyableFile)
        Me._queuedMovieTracks = _queuedMovieTracks

        Dim hasiTunes As Boolean = iTunesController.SharedInstance.iTunesIsInstalled()

        Dim myPreferences As Preferences = Preferences.SharedInstance()
        ' The iTunes options are forced to False when the iTunes controller says it is not
        ' installed, whatever the stored preference says.
        _ShouldAddToiTunes = myPreferences.GetBool("CopyMoviesAddToiTunes") And hasiTunes
        _ShouldRecopyPreviouslyCopied = myPreferences.GetBool("CopyMoviesRecopy")
        _ShouldForceMetaData = myPreferences.GetBool("CopyMoviesForceMetadata") And hasiTunes
        _ShouldRebuildPlaylists = myPreferences.GetBool("CopyMoviesRebuildPlaylists") And hasiTunes
        ' Copying starts enabled only when the preference is set and at least one file is queued.
        _shouldCopy = myPreferences.GetBool("CopyingDefaultVideo") And _queuedMovieTracks.Length > 0

    End Sub

    Public Function Name() As String Implements CopyTask.Name
        Return "Video"
    End Function

    ''' <summary>
    ''' Builds the status sentence for one of three cases: not copying, copying to a destination, or
    ''' no destination chosen.
    ''' </summary>
    Public Function Status() As String Implements CopyTask.Status

        Dim statusText As String = ""

        If Not Me._shouldCopy Then
            statusText = "Will not be copied."
            If Me._queuedMovieTracks.Length = 0 Then statusText &= " There are no videos queued"
        ElseIf Not _SelectedCopyDestination Is Nothing Then
            ' Sums file sizes as Decimal for StorageString. For example, three queued files give
            ' "3 videos totalling … will be copied to …", and a single file drops the plural "s".
            Dim totalBytes As Decimal = 0
            For Each aFile As CopyableFile In Me._queuedMovieTracks
                totalBytes += aFile.Size()
            Next
            Dim totalStorage As String = iPodUtils.StorageString(totalBytes)
            statusText = CStr(Me._queuedMovieTracks.Length) & " video" & IIf(Me._queuedMovieTracks.Length = 1, "", "s") & " totalling " & totalStorage & " will be copied to " & _SelectedCopyDestination.ToString & "."
        Else
            statusText = "Will not be copied. Choose a valid copy destination."
        End If

        Return statusText

    End Function

    ''' <summary>
    ''' Builds a new configuration control on every call and gives it this task so it can set the
    ''' properties below.
    ''' </summary>
    Public Function copyConfigurationView() As System.Windows.Forms.Control Implements CopyTask.copyConfigurationView
        Me._MovieCopyConfig = New KNMovieCopyConfiguration(Me)
        Return Me._MovieCopyConfig
    End Function

    Public Function copyProgressView() As System.Windows.Forms.Control Implements CopyTask.copyProgressView
        If Me._MovieCopyProgress Is Nothing OrElse Me._MovieCopyProgress.IsDisposed Then
            Me._MovieCopyProgress = New KNCopyableFileCopyProgress()
        End If
        Return _MovieCopyProgress
    End Function

    ''' <summary>
    ''' Readiness depends only on whether a destination is set. The queue and the ShouldCopy flag
    ''' play no part.
    ''' </summary>
    Public Function isReadyToCopy() As Boolean Implements CopyTask.isReadyToCopy
        Return Not _SelectedCopyDestination Is Nothing
    End Function

    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements CopyTask.Icon
        ' The Bitmap(Type, String) constructor loads an embedded resource whose name is resolved
        ' relative to the given type's namespace.
        Dim iconImage As Image = New Bitmap(theType, "CopyMovie.png")
        Return iconImage
    End Function

    ''' <summary>
    ''' Records the new readiness and forwards it to the task delegate, if one is attached.
    ''' </summary>
    Public Sub isReadyChanged(ByVal state As Boolean) Implements CopyTask.isReadyChanged
        _isReadyToCopy = state
        If Not Me._copyTaskDelegate Is Nothing Then
            Me._copyTaskDelegate.TaskIsReadyToCopy(Me, state)
        End If
    End Sub

    ''' <summary>
    ''' Resets the cancel flag and the tracks from any earlier run, so the same task object can be
    ''' started again.
    ''' </summary>
    Public Sub Start(ByRef _copyLog As CopyLog) Implements CopyTask.Start
        Me._userCancelled = False
        Me._displayStatusInMainWindowTitle = Preferences.SharedInstance().GetBool("CopyingCopyStatusInWindowTitle")
        Me._FSTracks = {}

        'Setup the copy log
        Dim _myGroup As CopyLogGroup = New CopyLogGroup("Videos")
        _copyLog.AddGroup(_myGroup)

        ' The delegate is assigned before Start so that the copier's callbacks reach this object
        ' from the first file onward.
        Me._fileCopier = New FileCopier(Me._SelectedCopyDestination, Me._SelectedSortingPreset, _queuedMovieTracks, Me._ShouldRecopyPreviouslyCopied)
        Me._fileCopier.FileCopierDelegate = Me
        Me._fileCopier.Start(_myGroup)
    End Sub

    Public Property StatusDelegate() As StatusDelegate Implements CopyTask.StatusDelegate
        Set(value As StatusDelegate)
            _myStatusDelegate = value
        End Set
        Get
            Return _myStatusDelegate
        End Get
    End Property

    Public Property CopyTaskDelegate() As CopyTaskDelegate Implements CopyTask.CopyTaskDelegate
        Set(value As CopyTaskDelegate)
            _copyTaskDelegate = value
        End Set
        Get
            Return _copyTaskDelegate
        End Get
    End Property

    Public Property ShouldCopy() As Boolean Implements CopyTask.ShouldCopy
        Get
            ' Checks the queue again on every read, because the QueuedFiles setter can replace it
            ' without touching this flag. Once the flag is cleared, it stays False until the
            ' setter sets it again.
            If Me._shouldCopy Then
                Me._shouldCopy = Me._queuedMovieTracks.Length > 0
            End If
            Return Me._shouldCopy
        End Get
        Set(value As Boolean)
            ' The flag ends up True only when True is requested and the queue is not empty.
            ' Readiness is reported to the delegate before the flag is set.
            Me._shouldCopy = False
            If value Then
                If _queuedMovieTracks.Length > 0 Then
                    Me.isReadyChanged(Me.isReadyToCopy())
                    Me._shouldCopy = True
                End If
            End If
        End Set
    End Property

    Public Property SelectedCopyDestination() As CopyDestination Implements CopyTask.SelectedCopyDestination
        Set(value As CopyDestination)
            _SelectedCopyDestination = value
            ' Any change of destination immediately reports readiness as whether the new value is
            ' non-null.
            isReadyChanged(_SelectedCopyDestination IsNot Nothing)
        End Set
        Get
            Return Me._SelectedCopyDestination
        End Get
    End Property

    Public Property SelectedSortingPreset() As SortingPreset Implements CopyTask.SelectedSortingPreset
        Set(value As SortingPreset)
            _SelectedSortingPreset = value
        End Set
        Get
            Return Me._SelectedSortingPreset
        End Get
    End Property

    Public Property ShouldRecopyPreviouslyCopied() As Boolean Implements CopyTask.ShouldRecopyPreviouslyCopied
        Get
            Return Me._ShouldRecopyPreviouslyCopied
        End Get
        Set(value As Boolean)
            Me._ShouldRecopyPreviouslyCopied = value
            ' The choice is saved to preferences at once, so it becomes the default for the next
            ' task.
            Preferences.SharedInstance().SetValue("CopyMoviesRecopy", value)
        End Set
    End Property

    ''' <summary>
    ''' Replacing the queue here does not update _shouldCopy directly; the ShouldCopy getter catches
    ''' up on its next read.
    ''' </summary>
    Public Property QueuedFiles() As CopyableFile() Implements CopyTask.QueuedFiles
        Get
            Return _queuedMovieTracks
        End Get
        Set(value As CopyableFile())
            _queuedMovieTracks = value
        End Set
    End Property

    Public Function AllowCancel() As Boolean Implements CopyTask.AllowCancel
        Return True
    End Function

    Public Sub Cancel() Implements CopyTask.Cancel
        ' Sets the flag that shouldCancelCopy returns and tells the delegate with False.
        ' copyFailedWithUnrecoverableError passes True instead.
        Me._userCancelled = True
        Me._copyTaskDelegate.TaskHasCancelled(Me, False)
    End Sub

    Public Property ShouldAddToiTunes() As Boolean Implements CopyTaskWithiTunes.ShouldAddToiTunes
        Get
            ' Reading this property can switch the flag on when the destination is the iTunes
            ' destination. The comparison uses Is, so it matches only the same instance. Once
            ' switched on, the flag stays True until the setter clears it, and the getter never
            ' writes preferences.
            Me._ShouldAddToiTunes = Me._ShouldAddToiTunes Or _SelectedCopyDestination Is CopyDestination.iTunesDestination()
            Return Me._ShouldAddToiTunes
        End Get
        Set(value As Boolean)
            Me._ShouldAddToiTunes = value
            Preferences.SharedInstance().SetValue("CopyMoviesAddToiTunes", value)
        End Set
    End Property

    Public Property ShouldForceMetaData() As Boolean Implements CopyTaskWithiTunes.ShouldForceMetaData
        Get
            Return Me._ShouldForceMetaData
        End Get
        Set(value As Boolean)
            Me._ShouldForceMetaData = value
            Preferences.SharedInstance().SetValue("CopyMoviesForceMetadata", value)
        End Set
    End Property

    Public Property ShouldRebuildPlaylists() As Boolean Implements CopyTaskWithiTunes.ShouldRebuildPlaylists
        Get
            Return Me._ShouldRebuildPlaylists
        End Get
        Set(value As Boolean)
            Me._ShouldRebuildPlaylists = value
            Preferences.SharedInstance().SetValue("CopyMoviesRebuildPlaylists", value)
        End Set
    End Property

    Public ReadOnly Property FSCopiedTracks() As FSTrackCollection Implements CopyTaskWithiTunes.FSCopiedTracks
        Get
            ' Returns Nothing unless adding to iTunes. Otherwise it wraps the copied tracks with
            ' the force-metadata and rebuild-playlists options.
            If Me._ShouldAddToiTunes Then
                Return New FSTrackCollection(Me._FSTracks, Me._ShouldForceMetaData, Me.ShouldRebuildPlaylists, False, "")
            End If
            Return Nothing
        End Get
    End Property

    Public Sub copyHasStarted() Implements FileCopierDelegate.copyHasStarted
        ' The VB And here does not short-circuit, but both operands are plain Booleans so nothing
        ' is dereferenced.
        If Not (Me._myStatusDelegate Is Nothing) And Me._displayStatusInMainWindowTitle Then
            Me._myStatusDelegate.SetStatusText("Copying Movies")
        End If
    End Sub
    ''' <summary>
    ''' Its signature matches handleCopyIsProgressing so the handler can re-invoke itself on the
    ''' progress control's thread.
    ''' </summary>
    Public Delegate Sub CopyProgressingCallbackDelegate(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
    Public Sub copyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer) Implements FileCopierDelegate.copyIsProgressing
        ' If an update throws, it is retried once after one second. A second failure is swallowed,
        ' so progress reporting never raises an exception into the copier.
        Try
            Me.handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
        Catch ex As Exception
            Try
                Thread.Sleep(1000)
                Me.handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
            Catch ex2 As Exception
            End Try
        End Try
    End Sub

    Public Sub handleCopyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
        ' Returns without doing anything when the control's window handle does not exist yet or
        ' the control has been disposed.
        If Not Me._MovieCopyProgress.IsHandleCreated OrElse Me._MovieCopyProgress.IsDisposed Then
            'Silently return, no progress indicator
        ElseIf Me._MovieCopyProgress.InvokeRequired Then
            Dim d As New CopyProgressingCallbackDelegate(AddressOf Me.handleCopyIsProgressing)
            ' Invoke is synchronous, so the copier's thread waits until the UI thread has applied
            ' the update.
            Me._MovieCopyProgress.Invoke(d, New Object() {_fileCurCopying, _curTrNum, _trSkipped, _totalTracks})
        Else
            Me.CopyTaskDelegate.CopyIsProgressing(_curTrNum)

            ' DirectCast requires every queued file to be a CopyableTrack.
            Dim myBaseTrack As Track = DirectCast(_fileCurCopying, CopyableTrack).Track
            ' For example, file 3 of 10 with 1 skipped shows "Copying 3 of 10 Videos (1
            ' Skipped)...". IIf returns Object, hence the ToString.
            Me._MovieCopyProgress.Numbers = "Copying " & _curTrNum & " of " & _totalTracks & " Videos" & IIf(_trSkipped > 0, " (" & _trSkipped & " Skipped)", "").ToString & "..."
            ' In VB, comparing Nothing with "" by = yields True, so a missing artist and an empty
            ' artist both leave out the " by" suffix.
            Me._MovieCopyProgress.File = myBaseTrack.Title() & IIf(myBaseTrack.Artist Is Nothing Or myBaseTrack.Artist = "", "", " by " & myBaseTrack.Artist).ToString
            Me._MovieCopyProgress.ProgressMaximum = _totalTracks
            ' The bar shows completed files: while file 3 of 10 is copying, it sits at 2 of 10.
            Me._MovieCopyProgress.ProgressValue = _curTrNum - 1

            If Not (Me._myStatusDelegate Is Nothing) And Me._displayStatusInMainWindowTitle Then
                Me._myStatusDelegate.SetStatusText("Copying Videos: " & _curTrNum & " of " & _totalTracks)
            End If
        End If
    End Sub

    Public Delegate Sub TimeCallbackDelegate(ByVal _secondsRemaining As Double)
    Public Sub copyTimeRemainingUpdated(ByVal _secondsRemaining As Double) Implements FileCopierDelegate.copyTimeRemainingUpdated
        If Not Me._MovieCopyProgress.IsHandleCreated OrElse Me._MovieCopyProgress.IsDisposed Then
            'Silently return, no progress indicator
        ElseIf Me._MovieCopyProgress.InvokeRequired Then
            Dim d As New TimeCallbackDelegate(AddressOf Me.copyTimeRemainingUpdated)
            Me._MovieCopyProgress.Invoke(d, New Object() {_secondsRemaining})
        Else
            Try
                ' Seconds are converted to milliseconds for TimeString, so 90 seconds is passed as
                ' 90000. If formatting throws, the time text is cleared.
                Me._MovieCopyProgress.TimeRemaing = iPodUtils.TimeString(_secondsRemaining * 1000, iPodUtils.TimeStringType.kApprox)
            Catch
                Me._MovieCopyProgress.TimeRemaing = Nothing
            End Try
        End If
    End Sub

    Public Sub copyHasCompleted(_copiedFSTracks() As FSTrack) Implements FileCopierDelegate.copyHasCompleted
        ' Kept so that FSCopiedTracks can hand these tracks on after completion.
        Me._FSTracks = _copiedFSTracks

        ' Clears the window-title status that copyHasStarted and the progress updates set.
        If Not (Me._myStatusDelegate Is Nothing) And Me._displayStatusInMainWindowTitle Then
            Me._myStatusDelegate.SetStatusText(Nothing)
        End If

        If Not Me._copyTaskDelegate Is Nothing Then
            Me._copyTaskDelegate.TaskHasCompleted(Me)
        End If
    End Sub

    Public Sub copyFailedWithUnrecoverableError(ByVal _errorDescription As String) Implements FileCopierDelegate.copyFailedWithUnrecoverableError
        If Not (Me._myStatusDelegate Is Nothing) And Me._displayStatusInMainWindowTitle Then
            Me._myStatusDelegate.SetStatusText(Nothing)
        End If

        ' Shows the error in a modal one-button dialog, then reports the task to the delegate as
        ' cancelled with True.
        Dim myTaskDialog As TaskDialog = New TaskDialog
        myTaskDialog.ShowDialog("Could not copy Movies", _errorDescription, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        myTaskDialog.Dispose()

        Me._copyTaskDelegate.TaskHasCancelled(Me, True)
    End Sub

    Public Function shouldCancelCopy() As Boolean Implements FileCopierDelegate.shouldCancelCopy
        Return Me._userCancelled
    End Function

    Public Function FileFailedToCopy(ByVal _file As CopyableFile) As TaskDialog.CustomDialogResult Implements FileCopierDelegate.FileFailedToCopy
        ' Clears the title status before the modal dialog appears.
        If Not (Me._myStatusDelegate Is Nothing) And Me._displayStatusInMainWindowTitle Then
            Me._myStatusDelegate.SetStatusText(Nothing)
        End If
        Dim myResult As TaskDialog.CustomDialogResult
        Dim myDialog As TaskDialog = New TaskDialog
        ' The dialog's result is returned to the copier, which decides what happens next.
        myResult = myDialog.ShowDialog("Copying of Movies aborted", "Failed to copy the movie ", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        myDialog.Dispose()
        Return myResult
    End Function

    Public Delegate Function OnFileExistsActionDelegate(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
    ''' <summary>
    ''' Uses the same single retry after one second as copyIsProgressing.
    ''' </summary>
    Public Function OnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction Implements FileCopierDelegate.OnFileExistsAction
        'Handle the problem of copy locations that already exist.  This is a pretty unsettling issue for me.  I want to handle it as well as possible.  As you can see below, the user may have a couple options available to them.

        Try
            Return HandleOnFileExistsAction(_file, _conflictingFile)
        Catch ex As Exception
            Try
                Thread.Sleep(1000)
                Return HandleOnFileExistsAction(_file, _conflictingFile)
            Catch ex2 As Exception
            End Try
        End Try

    End Function

    Public Function HandleOnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
        ' When called off the UI thread, it runs itself on the progress control's thread and casts
        ' Invoke's Object result back to the action type.
        If Me._MovieCopyProgress.InvokeRequired Then
            Dim d As New OnFileExistsActionDelegate(AddressOf Me.HandleOnFileExistsAction)
            Return CType(Me._MovieCopyProgress.Invoke(d, New Object() {_file, _conflictingFile}), FileCopier.OnFileExistsAction)
        Else

            Dim myTrack As Track = DirectCast(_file, CopyableTrack).Track

            Dim myDialog As TaskDialog = New TaskDialog
            ' The three buttons map in order to unique name, skip and overwrite. The checkbox lets
            ' the choice be remembered for the rest of the videos.
            Dim myResult As TaskDialog.CustomDialogResult = myDialog.ShowDialog("The video " & myTrack.Title() & " hasn't been copied yet, but a similar file already exists in its copy location. What would you like to do?", "This can happen if a different version of the track (live, studio, etc) with the same information as this one has already been copied.  It's also possible that this track was copied in a previous Music Rescue session." & vbCrLf & vbCrLf & "The conflicting file is: " & vbCrLf & _conflictingFile, TaskDialog.Buttons.ThreeButtons, TaskDialog.MessageType.Question, False, "&Use Unique Name", "&Skip File", "&Overwrite File", "&OK", True, "&Remember Choice for Videos", False, "Music Rescue")

            ' The checkbox state is read before Dispose, while the dialog object is still intact.
            Me._rememberExistsAction = myDialog.CheckboxState

            myDialog.Dispose()
            Select Case myResult
                Case TaskDialog.CustomDialogResult.DialogButton1
                    Return FileCopier.OnFileExistsAction.kUniqueName
                Case TaskDialog.CustomDialogResult.DialogButton2
                    Return FileCopier.OnFileExistsAction.kSkipFile
                Case TaskDialog.CustomDialogResult.DialogButton3
                    Return FileCopier.OnFileExistsAction.kOverwrite
                ' Any other result, such as the dialog being closed, maps to kUnknown.
                Case Else
                    Return FileCopier.OnFileExistsAction.kUnknown
            End Select
        End If
    End Function

    ''' <summary>
    ''' Returns False until a file-exists dialog has been shown; after that, it returns that
    ''' dialog's checkbox state.
    ''' </summary>
    Public Function RemeberOnFileExistsAction() As Boolean Implements FileCopierDelegate.RemeberOnFileExistsAction
        Return Me._rememberExistsAction
    End Function
End Class
