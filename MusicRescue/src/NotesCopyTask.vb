' Copies the queued note files to a chosen destination by handing them to a FileCopier, acting
' both as the CopyTask that the surrounding copy UI configures and drives and as the
' FileCopierDelegate that receives the copier's callbacks. The caller constructs it with the
' queued notes, sets the destination and ShouldCopy, obtains the progress view, then calls Start,
' which builds a fresh copier and a "Notes" log group. The copier then reports start, progress,
' time remaining, failures, file conflicts and completion back here, and polls shouldCancelCopy
' for the flag that Cancel raises. Callbacks may arrive off the UI thread, so progress and
' conflict handling marshal onto the progress control's thread with Invoke.
Imports System.Windows.Forms

Public Class NotesCopyTask
    Implements CopyTask, FileCopierDelegate

    ''' <summary>
    ''' Replaced wholesale by the constructor and the QueuedFiles setter; every Length check in the
    ''' class reads this field.
    ''' </summary>
    Private _queuedNotes() As CopyableFile = {} 'Initialized to prevent NPEs. This should almost certainly be submitted to init in the initializer
    ''' <summary>
    ''' Kept False whenever the queue is empty: the constructor, the ShouldCopy getter and the
    ''' ShouldCopy setter all re-check the queue length.
    ''' </summary>
    Private _shouldCopy As Boolean = False
    ''' <summary>
    ''' Starts at the documents folder, so isReadyToCopy is True from construction until the setter
    ''' assigns Nothing.
    ''' </summary>
    Private _selectedCopyDestination As CopyDestination = CopyDestination.DocumentsFolderDestination
    Private _copyConfig As KNNoteCopyConfiguration

    ''' <summary>
    ''' The one progress control that every UI update and Invoke call targets; copyProgressView
    ''' recreates it only after it has been disposed.
    ''' </summary>
    Private WithEvents _NotesCopyProgress As New KNCopyableFileCopyProgress

    Private _myStatusDelegate As StatusDelegate
    Private _shouldCancel As Boolean = False
    ''' <summary>
    ''' Read here and again in Start, so a preference change between runs takes effect at the next
    ''' Start.
    ''' </summary>
    Private _displayStatusInMainWindowTitle As Boolean = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")
    ''' <summary>
    ''' Overwritten with the dialog checkbox each time a conflict dialog is shown; the copier reads
    ''' it through RemeberOnFileExistsAction.
    ''' </summary>
    Private _rememberExistsAction As Boolean = False

    Private _copyTaskDelegate As CopyTaskDelegate
    Private _isReadyToCopy As Boolean = False
    Private _fileCopier As FileCopier

    ''' <summary>
    ''' The argument must not be Nothing, since its Length is read below.
    ''' </summary>
    Sub New(ByVal _queuedNotes() As CopyableFile)
        MyBase.New()

        With Preferences.SharedInstance
            ' With the preference on and an empty array, this gives True And False, which is
            ' False; the task starts unchecked.
            _shouldCopy = .GetBool("CopyingDefaultNotes") And _queuedNotes.Length > 0
        End With

        ' Me is needed because the parameter shadows the field of the same name.
        Me._queuedNotes = _queuedNotes
    End Sub

    Public Function Name() As String Implements CopyTask.Name
        Return "Notes"
    End Function

    Public Function Status() As String Implements CopyTask.Status
        Dim statusString As String = ""

        If _shouldCopy = False Then
            statusString = "Will not be copied."

            ' Example: with nothing queued the result is "Will not be copied. There are no notes
            ' queued".
            If _queuedNotes.Length = 0 Then statusString &= " There are no notes queued"

        Else
            If _selectedCopyDestination IsNot Nothing Then
                ' Sizes are summed as Decimal, then formatted by iPodUtils.StorageString for
                ' display.
                Dim totalTracksSize As Decimal = 0
                For Each track In _queuedNotes
                    totalTracksSize += track.Size
                Next
                Dim totalTracksStr As String = iPodUtils.StorageString(totalTracksSize)
                ' Example: one note gives "1 note totalling … will be copied to …", and three give
                ' "3 notes …".
                statusString = _queuedNotes.Length & " note" & IIf(_queuedNotes.Length = 1, "", "s") & " totalling " & totalTracksStr & " will be copied to " & _
                _selectedCopyDestination.ToString & "."
            Else
                statusString = "Will not be copied. Choose a valid copy destination."
            End If
        End If

        Return statusString
    End Function

    ''' <summary>
    ''' Each call builds a new configuration control bound to this task so it can set properties
    ''' back; the field keeps only the latest one.
    ''' </summary>
    Public Function copyConfigurationView() As Windows.Forms.Control Implements CopyTask.copyConfigurationView
        _copyConfig = New KNNoteCopyConfiguration(Me)
        Return _copyConfig
    End Function

    ''' <summary>
    ''' Returns the same control across calls unless it was disposed, so copier callbacks keep
    ''' updating the control that is on screen.
    ''' </summary>
    Public Function copyProgressView() As Windows.Forms.Control Implements CopyTask.copyProgressView
        If _NotesCopyProgress Is Nothing OrElse _NotesCopyProgress.IsDisposed Then
            _NotesCopyProgress = New KNCopyableFileCopyProgress
        End If
        Return _NotesCopyProgress
    End Function

    Public Property CopyTaskDelegate() As CopyTaskDelegate Implements CopyTask.CopyTaskDelegate
        Get
            Return _copyTaskDelegate
        End Get
        Set(ByVal value As CopyTaskDelegate)
            _copyTaskDelegate = value
        End Set
    End Property

    ''' <summary>
    ''' Called by the destination setter and the ShouldCopy setter; the delegate is told only if one
    ''' is attached.
    ''' </summary>
    Public Sub isReadyChanged(ByVal state As Boolean) Implements CopyTask.isReadyChanged
        _isReadyToCopy = state
        If _copyTaskDelegate IsNot Nothing Then _copyTaskDelegate.TaskIsReadyToCopy(Me, state)
    End Sub

    Public Function Icon(ByVal theType As System.Type) As System.Drawing.Image Implements CopyTask.Icon
        ' Loads the resource named "CopyNotes.png" through the Bitmap(Type, String) constructor,
        ' which looks it up in theType's assembly, scoped to its namespace.
        Return New Drawing.Bitmap(theType, "CopyNotes.png")
    End Function

    Public Function isReadyToCopy() As Boolean Implements CopyTask.isReadyToCopy
        ' Readiness depends only on having a destination, not on ShouldCopy or on the queue.
        Return _selectedCopyDestination IsNot Nothing
    End Function

    Public Property QueuedFiles() As CopyableFile() Implements CopyTask.QueuedFiles
        Get
            Return _queuedNotes
        End Get
        Set(ByVal value As CopyableFile())
            _queuedNotes = value
        End Set
    End Property

    Public Property SelectedCopyDestination() As CopyDestination Implements CopyTask.SelectedCopyDestination
        Get
            Return _selectedCopyDestination
        End Get
        Set(ByVal value As CopyDestination)
            _selectedCopyDestination = value

            ' Notifies on every assignment, even when the value is unchanged.
            isReadyChanged(_selectedCopyDestination IsNot Nothing)
        End Set
    End Property

    Public Property SelectedSortingPreset() As SortingPreset Implements CopyTask.SelectedSortingPreset
        Get
            ' Notes take no sorting, so the getter always yields Nothing.
            Return Nothing
        End Get
        Set(ByVal value As SortingPreset)
            'Ignore sorting preset on notes.
        End Set
    End Property

    Public Property ShouldCopy() As Boolean Implements CopyTask.ShouldCopy
        Get
            If _shouldCopy = True Then
                ' Example: if QueuedFiles is later set to an empty array, the first read here
                ' drops the flag to False, and it stays False until the setter runs again.
                _shouldCopy = _queuedNotes.Length > 0  'Do not copy if no notes are queued, even if user has specified that they want to copy.
            End If

            Return _shouldCopy
        End Get
        Set(ByVal value As Boolean)
            ' Reset first, so the flag ends True only when True is requested and the queue is
            ' non-empty; readiness is re-announced only in that case.
            _shouldCopy = False
            If value Then
                If _queuedNotes.Length > 0 Then
                    _shouldCopy = True
                    isReadyChanged(isReadyToCopy)
                End If
            End If
        End Set
    End Property

    Public Property ShouldRecopyPreviouslyCopied() As Boolean Implements CopyTask.ShouldRecopyPreviouslyCopied
        Set(value As Boolean)
        End Set
        Get
            ' Nothing converts to False for a Boolean, and the setter discards its value, so this
            ' always reads False.
            Return Nothing
        End Get
    End Property

    Public Sub Start(ByRef _copyLog As CopyLog) Implements CopyTask.Start
        ' Cleared so a cancel from an earlier run does not stop this one at once.
        _shouldCancel = False
        _displayStatusInMainWindowTitle = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")

        Dim notesCopyLogGroup As New CopyLogGroup("Notes")
        ' The group is added to the caller's log before the copier starts, so the copier's entries
        ' land under "Notes".
        _copyLog.AddGroup(notesCopyLogGroup)

        ' A new copier is created for each Start; its delegate is assigned before Start so no
        ' callback is missed.
        _fileCopier = New FileCopier(_selectedCopyDestination, Nothing, _queuedNotes, False)
        _fileCopier.FileCopierDelegate = Me
        _fileCopier.Start(notesCopyLogGroup)
    End Sub

    Public Property StatusDelegate() As StatusDelegate Implements CopyTask.StatusDelegate
        Get
            Return _myStatusDelegate
        End Get
        Set(ByVal value As StatusDelegate)
            _myStatusDelegate = value
        End Set
    End Property


    ''' <summary>
    ''' Returns whether the user may cancel the current copy operation. Always returns True for this object.
    ''' </summary>
    ''' <returns>True if the user can legitimately cancel the operation right now, false if they can't.</returns>
    ''' <remarks>This thread is safe.</remarks>
    Public Function AllowCancel() As Boolean Implements CopyTask.AllowCancel
        Return True
    End Function

    ''' <summary>
    ''' The user wants to cancel this copy. Stop as soon as possible.
    ''' </summary>
    Public Sub Cancel() Implements CopyTask.Cancel
        ' The copier sees the flag on its next shouldCancelCopy poll, while the task delegate
        ' hears of it immediately, with False; unlike the other notifications, this one has no
        ' null check on the delegate.
        _shouldCancel = True
        _copyTaskDelegate.TaskHasCancelled(Me, False)
    End Sub

    Public Sub copyFailedWithUnrecoverableError(ByVal _errorDescription As String) Implements FileCopierDelegate.copyFailedWithUnrecoverableError
        ' And evaluates both operands; the window title status is cleared before the modal dialog
        ' appears.
        If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle = True Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If

        Dim failedDialog As TaskDialog = New TaskDialog
        ' The modal one-button dialog blocks until dismissed, then the task reports cancellation
        ' with True, unlike Cancel's False.
        failedDialog.ShowDialog("Could not copy Notes", _errorDescription, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        failedDialog.Dispose()

        _copyTaskDelegate.TaskHasCancelled(Me, True)
    End Sub

    Public Sub copyHasCompleted(ByVal _copiedFSTracks() As FSTrack) Implements FileCopierDelegate.copyHasCompleted

        ' Clears the title status before telling the task delegate, if any, that the copy has
        ' completed.
        If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle = True Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If

        If _copyTaskDelegate IsNot Nothing Then _copyTaskDelegate.TaskHasCompleted(Me)
    End Sub

    Public Sub copyHasStarted() Implements FileCopierDelegate.copyHasStarted
        ' Shown in the window title only when the preference read at Start allows it.
        If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle = True Then
            _myStatusDelegate.SetStatusText("Copying Notes")
        End If
    End Sub

    'Define a delegate which to save text specifying which track is being handled. This was introduced to allow cross-thread calls and access across multiple threads to the Status Box
    Public Delegate Sub CopyProgressingCallbackDelegate(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
    Public Sub copyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer) Implements FileCopierDelegate.copyIsProgressing
        ' Any exception gets one retry after a one-second pause; a second failure is swallowed, so
        ' progress display errors never reach the copier.
        Try
            handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
        Catch ex As Exception
            Try
                Threading.Thread.Sleep(1000)
                handleCopyIsProgressing(_fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
            Catch ex2 As Exception
            End Try
        End Try
    End Sub

    Public Sub handleCopyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
        ' Before the control has a handle or after it is disposed, the update is dropped, since
        ' Invoke needs a live handle.
        If _NotesCopyProgress.IsHandleCreated = False OrElse _NotesCopyProgress.IsDisposed = True Then
            Exit Sub
        End If

        ' On a worker thread this re-enters itself through Invoke, which blocks until the UI
        ' thread has run the update.
        If _NotesCopyProgress.InvokeRequired Then
            Dim myUpdate As New CopyProgressingCallbackDelegate(AddressOf handleCopyIsProgressing)
            _NotesCopyProgress.Invoke(myUpdate, _fileCurCopying, _curTrNum, _trSkipped, _totalTracks)
        Else
            ' Runs on the UI thread, and CopyTaskDelegate must be set here because it is called
            ' without a null check.
            Me.CopyTaskDelegate.CopyIsProgressing(_curTrNum)
            ' Example: file 3 of 10 with 2 skipped gives "Copying 3 of 10 Notes (2 Skipped)...".
            _NotesCopyProgress.Numbers = "Copying " & _curTrNum & " of " & _totalTracks & " Notes" & IIf(_trSkipped > 0, " (" & _trSkipped & " Skipped)", "").ToString & "..."
            _NotesCopyProgress.File = _fileCurCopying.Name
            _NotesCopyProgress.ProgressMaximum = _totalTracks
            ' Example: while file 10 of 10 copies, the bar shows 9 of 10.
            _NotesCopyProgress.ProgressValue = _curTrNum - 1 'Main menu never reaches full, so do - 1

            If Not _myStatusDelegate Is Nothing And _displayStatusInMainWindowTitle = True Then _myStatusDelegate.SetStatusText("Copying Notes: " & _curTrNum & " of " & _totalTracks)
        End If
    End Sub

    Delegate Sub TimeCallbackDelegate(ByVal _secondsRemaining As Double)
    Public Sub copyTimeRemainingUpdated(ByVal _secondsRemaining As Double) Implements FileCopierDelegate.copyTimeRemainingUpdated
        ' Uses the same handle check and Invoke re-entry as handleCopyIsProgressing.
        If _NotesCopyProgress.IsHandleCreated = False OrElse _NotesCopyProgress.IsDisposed = True Then
            Exit Sub
        End If

        If _NotesCopyProgress.InvokeRequired Then
            Dim myUpdate As New TimeCallbackDelegate(AddressOf copyTimeRemainingUpdated)
            _NotesCopyProgress.Invoke(myUpdate, _secondsRemaining)
        Else
            Try
                ' Seconds become milliseconds, for example 90.5 becomes 90500; if conversion or
                ' formatting throws, the time text is cleared.
                _NotesCopyProgress.TimeRemaing = iPodUtils.TimeString(CLng(_secondsRemaining * 1000), iPodUtils.TimeStringType.kApprox)
            Catch
                _NotesCopyProgress.TimeRemaing = Nothing
            End Try
        End If
    End Sub

    Public Function FileFailedToCopy(ByVal _file As CopyableFile) As TaskDialog.CustomDialogResult Implements FileCopierDelegate.FileFailedToCopy
        ' Clears the title status before the blocking dialog appears.
        If Not _myStatusDelegate Is Nothing And _displayStatusInMainWindowTitle = True Then
            _myStatusDelegate.SetStatusText(Nothing)
        End If

        Dim notCopiedDialog As New TaskDialog
        ' The dialog result goes straight back to the copier, which decides how to proceed.
        Dim result As TaskDialog.CustomDialogResult = notCopiedDialog.ShowDialog("Copying of Notes aborted", "Failed to copy the note " & _file.Name() & " (" & _file.Path & ")." & vbCrLf & vbCrLf & _
                                   "Check the Copy Log (Advanced -> Show Copy Log) for more information. Please unqueue this track and start copying again to continue." & vbCrLf & vbCrLf & _
                                   "You can change how Music Rescue handles copy errors on the Copying pane of the Edit -> Preferences... window.", _
                                   TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        notCopiedDialog.Dispose()
        Return result
    End Function

    Delegate Function OnFileExistsActionDelegate(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
    Public Function OnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction Implements FileCopierDelegate.OnFileExistsAction
        ' Same one-retry pattern as copyIsProgressing; if both attempts throw, the function ends
        ' without a Return and yields the enum's default value.
        Try
            Return HandleOnFileExistsAction(_file, _conflictingFile)
        Catch ex As Exception
            Try
                Threading.Thread.Sleep(1000)
                Return HandleOnFileExistsAction(_file, _conflictingFile)
            Catch ex2 As Exception
            End Try
        End Try
    End Function

    Public Function HandleOnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction
        ' Invoke returns Object, which is converted implicitly to the enum return type.
        If _NotesCopyProgress.InvokeRequired Then
            Dim myUpdate As New OnFileExistsActionDelegate(AddressOf Me.HandleOnFileExistsAction)
            Return _NotesCopyProgress.Invoke(myUpdate, _file, _conflictingFile)
        Else
            Dim dialog As New TaskDialog
            Dim result As TaskDialog.CustomDialogResult = dialog.ShowDialog("The note " & _file.Name() & " hasn't been copied yet, but a similar file already exists in its copy location. What would you like to do?", _
                                         "This can happen if a different version of the track (live, studio, etc) with the same information as this one has already been copied.  It's also possible that this track was copied in a previous Music Rescue session." & vbCrLf & vbCrLf & "The conflicting file is: " & vbCrLf & _conflictingFile, _
                                         TaskDialog.Buttons.ThreeButtons, TaskDialog.MessageType.Question, False, "&Use Unique Name", "&Skip File", "&Overwrite File", "&OK", True, "&Remember choice for Notes", False, "Music Rescue")
            ' The checkbox is captured whatever button was pressed, so the copier may reuse the
            ' choice for later conflicts.
            _rememberExistsAction = dialog.CheckboxState
            dialog.Dispose()
            ' Button 1 maps to a unique name, 2 to skip, 3 to overwrite, and any other result to
            ' kUnknown.
            Select Case result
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


    ''' <summary>
    ''' Polled by the copier; set by Cancel and cleared by Start.
    ''' </summary>
    Public Function shouldCancelCopy() As Boolean Implements FileCopierDelegate.shouldCancelCopy
        Return _shouldCancel
    End Function
End Class
