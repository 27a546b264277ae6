''' <summary>
''' Runs one copy job for queued audio recordings. It seeds the user's choices (destination, whether
''' to copy, iTunes import, playlist rebuild, playlist name) from Preferences, reports readiness and
''' status to the host, and on Start hands the queue to a FileCopier with itself as the copier's
''' delegate. The copier then calls back for progress, time remaining, cancellation polling, name
''' conflicts, per-file failures and completion. Callbacks that touch the progress control marshal
''' onto its UI thread, and they dereference that control, so copyProgressView is expected to have
''' created it before Start. On completion the copied tracks are kept for FSCopiedTracks and the
''' host's CopyTaskDelegate is notified.
''' </summary>
Public Class AudioRecordingsCopyTask

  Implements CopyTask, FileCopierDelegate, CopyTaskWithiTunes

  Private _ShouldAddToiTunes As Boolean
  Private _ShouldRebuildPlaylists As Boolean
  ''' <summary>
  ''' Defaults to the iTunes destination when iTunes is installed, otherwise to the Documents folder
  ''' destination; IIf evaluates both branches before choosing.
  ''' </summary>
  Private _SelectedCopyDestination As CopyDestination = IIf(iTunesController.SharedInstance.iTunesIsInstalled, CopyDestination.iTunesDestination, CopyDestination.DocumentsFolderDestination)

  Private _PlaylistName As String

  ''' <summary>
  ''' Holds the "remember choice" checkbox from the last file-exists dialog; the copier reads it
  ''' through RemeberOnFileExistsAction.
  ''' </summary>
  Private _rememberExistsAction As Boolean = False
  ''' <summary>
  ''' Starts as an empty array rather than Nothing so the Length checks in Status and ShouldCopy
  ''' work before a queue is assigned.
  ''' </summary>
  Private _queuedRecordings As CopyableFile() = {}
  Private _recordingsCopyConfig As KNAudioRecordingsCopyConfiguration
  ''' <summary>
  ''' Created lazily by copyProgressView and reused until it is disposed.
  ''' </summary>
  Private WithEvents _RecordingsCopyProgress As KNCopyableFileCopyProgress
  ''' <summary>
  ''' Set by Cancel, reset by Start, and polled by the copier through shouldCancelCopy.
  ''' </summary>
  Private _userCancelled As Boolean = False

  Private _copyTaskDelegate As CopyTaskDelegate

  Private _myStatusDelegate As StatusDelegate

  ''' <summary>
  ''' Read again in Start so that a preference change takes effect on the next run.
  ''' </summary>
  Private _displayStatusInMainWindowTitle As Boolean = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")
  ''' <summary>
  ''' Records the last state passed to isReadyChanged; the isReadyToCopy function computes its
  ''' answer from the destination instead.
  ''' </summary>
  Private _isReadyToCopy As Boolean = False

  Private _fileCopier As FileCopier

  Private _shouldCopy As Boolean
  ''' <summary>
  ''' Filled by copyHasCompleted and cleared at each Start; FSCopiedTracks hands it on.
  ''' </summary>
  Private _FSTracks As FSTrack() = {}

  ''' <summary>
  ''' The iTunes options are forced off when iTunes is absent, and copying is off for an empty queue
  ''' even if the default-copy preference is on.
  ''' </summary>
  Sub New(ByVal _queuedRecordings As CopyableFile())
    Me._queuedRecordings = _queuedRecordings
    Dim iTunesInstalled As Boolean = iTunesController.SharedInstance.iTunesIsInstalled
    With Preferences.SharedInstance
      _ShouldAddToiTunes = .GetBool("CopyRecordingsAddToiTunes") And iTunesInstalled
      _ShouldRebuildPlaylists = .GetBool("CopyRecordingsRebuildPlaylists") And iTunesInstalled
      _shouldCopy = .GetBool("CopyingDefaultRecordings") And _queuedRecordings.Length > 0
      _PlaylistName = .GetString("CopyRecordingsPlaylistName")
    End With
  End Sub
  Public Property StatusDelegate As StatusDelegate Implements CopyTask.StatusDelegate
    Get
      Return _myStatusDelegate
    End Get
    Set(ByVal value As StatusDelegate)
      _myStatusDelegate = value
    End Set
  End Property
  Public Property PlaylistName As String
    Get
      Return _PlaylistName
    End Get
    Set(ByVal value As String)
      _PlaylistName = value
      ' Persisting the name means the next instance starts with it.
      Preferences.SharedInstance.SetValue("CopyRecordingsPlaylistName", value)
    End Set
  End Property

  Public Function Name() As String Implements CopyTask.Name
    Return "Recordings"
  End Function

  ''' <summary>
  ''' Builds the summary line. For example, two queued files with sizes 3,000 and 5,000 give "2
  ''' recordings totalling " plus StorageString(8000) plus the destination; with one file, the "s"
  ''' is dropped.
  ''' </summary>
  Public Function Status() As String Implements CopyTask.Status
    Dim _copyStr As String = ""
    If _shouldCopy = False Then
      _copyStr = "Will not be copied."
      ' The appended text starts with a space so it follows the first sentence.
      If _queuedRecordings.Length = 0 Then _copyStr &= " There are no recordings queued"
    Else
      If _SelectedCopyDestination IsNot Nothing Then
        Dim totalSize As Decimal = 0
        For Each _file As CopyableFile In _queuedRecordings
          totalSize += _file.Size
        Next
        Dim sizeStr As String = iPodUtils.StorageString(CLng(totalSize))
        _copyStr = _queuedRecordings.Length & " recording" & IIf(_queuedRecordings.Length = 1, "", "s") & " totalling " & sizeStr & " will be copied to " & _SelectedCopyDestination.ToString & "."
      Else
        _copyStr = "Will not be copied. Choose a valid copy destination."
      End If
    End If

    Return _copyStr
  End Function

  Public Function copyConfigurationView() As System.Windows.Forms.Control Implements CopyTask.copyConfigurationView
    ' Creates a new configuration view on every call and passes Me so the view can read and set
    ' this task's properties.
    _recordingsCopyConfig = New KNAudioRecordingsCopyConfiguration(Me)
    Return _recordingsCopyConfig
  End Function

  ''' <summary>
  ''' These signatures mirror the copier callbacks so the callbacks can pass themselves to
  ''' Control.Invoke.
  ''' </summary>
  Public Delegate Sub CopyProgressingCallbackDelegate(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer)
  Public Delegate Function OnFileExistsActionDelegate(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction

  Public Function copyProgressView() As System.Windows.Forms.Control Implements CopyTask.copyProgressView
    ' Reuses the existing control unless it was never created or has been disposed.
    If _RecordingsCopyProgress Is Nothing OrElse _RecordingsCopyProgress.IsDisposed Then
      _RecordingsCopyProgress = New KNCopyableFileCopyProgress
    End If
    Return _RecordingsCopyProgress
  End Function

  Public Function isReadyToCopy() As Boolean Implements CopyTask.isReadyToCopy
    ' Readiness depends only on a destination having been chosen.
    Return _SelectedCopyDestination IsNot Nothing
  End Function

  Public Function Icon(ByVal theType As Type) As System.Drawing.Image Implements CopyTask.Icon
    ' Loads the image as an embedded resource looked up relative to the given type.
    Return New System.Drawing.Bitmap(theType, "CopyRecordings.png")
  End Function

  ''' <summary>
  ''' Stores the state and forwards it to the host when a host is attached.
  ''' </summary>
  Public Sub isReadyChanged(ByVal state As Boolean) Implements CopyTask.isReadyChanged
    _isReadyToCopy = state
    If _copyTaskDelegate IsNot Nothing Then _copyTaskDelegate.TaskIsReadyToCopy(Me, state)
  End Sub

  ''' <summary>
  ''' Resets the cancel flag and the previous result, then adds the log group before the copier
  ''' starts so the copier writes into it.
  ''' </summary>
  Public Sub Start(ByRef _copyLog As CopyLog) Implements CopyTask.Start
    _userCancelled = False
    _displayStatusInMainWindowTitle = Preferences.SharedInstance.GetBool("CopyingCopyStatusInWindowTitle")
    _FSTracks = {}

    Dim _copyLogGroup As CopyLogGroup = New CopyLogGroup("Recordings")
    _copyLog.AddGroup(_copyLogGroup)

    _fileCopier = New FileCopier(_SelectedCopyDestination, Nothing, _queuedRecordings, False)
    _fileCopier.FileCopierDelegate = Me
    _fileCopier.Start(_copyLogGroup)
  End Sub

  Public Property CopyTaskDelegate As CopyTaskDelegate Implements CopyTask.CopyTaskDelegate
    Get
      Return _copyTaskDelegate
    End Get
    Set(ByVal value As CopyTaskDelegate)
      _copyTaskDelegate = value
    End Set
  End Property

  Public Property ShouldCopy As Boolean Implements CopyTask.ShouldCopy
    Get
      ' Re-checks the queue because QueuedFiles can be replaced after the flag was set.
      If _shouldCopy Then _shouldCopy = _queuedRecordings.Length > 0
      Return _shouldCopy
    End Get
    Set(ByVal value As Boolean)
      ' Starts from False and becomes True only for a non-empty queue; setting True on an empty
      ' queue leaves it False and sends no readiness notice.
      _shouldCopy = False
      If value Then
        If _queuedRecordings.Length > 0 Then
          isReadyChanged(isReadyToCopy)
          _shouldCopy = True
        End If
      End If
    End Set
  End Property

  Public Property SelectedCopyDestination As CopyDestination Implements CopyTask.SelectedCopyDestination
    Get
      Return _SelectedCopyDestination
    End Get
    Set(ByVal value As CopyDestination)
      _SelectedCopyDestination = value
      ' Any change of destination, including to Nothing, re-notifies the host of readiness.
      isReadyChanged(_SelectedCopyDestination IsNot Nothing)
    End Set
  End Property

  ''' <summary>
  ''' Sorting presets do not apply here: the getter returns Nothing and the setter ignores its
  ''' value.
  ''' </summary>
  Public Property SelectedSortingPreset As SortingPreset Implements CopyTask.SelectedSortingPreset
    Get
      Return Nothing
    End Get
    Set(ByVal newPreset As SortingPreset)
    End Set
  End Property

  ''' <summary>
  ''' Always reports False; assignments are ignored.
  ''' </summary>
  Public Property ShouldRecopyPreviouslyCopied As Boolean Implements CopyTask.ShouldRecopyPreviouslyCopied
    Get
      Return False
    End Get
    Set(ByVal value As Boolean)
    End Set
  End Property

  Public Property QueuedFiles As CopyableFile() Implements CopyTask.QueuedFiles
    Get
      Return _queuedRecordings
    End Get
    Set(ByVal value As CopyableFile())
      _queuedRecordings = value
    End Set
  End Property

  Public Function AllowCancel() As Boolean Implements CopyTask.AllowCancel
    Return True
  End Function

  ''' <summary>
  ''' The copier stops when it next polls shouldCancelCopy, but the host is told at once, with False
  ''' as the second argument.
  ''' </summary>
  Public Sub Cancel() Implements CopyTask.Cancel
    _userCancelled = True
    _copyTaskDelegate.TaskHasCancelled(Me, False)
  End Sub

  Public Property ShouldAddToiTunes As Boolean Implements CopyTaskWithiTunes.ShouldAddToiTunes
    Get
      ' Once the iTunes destination is seen here, the True is stored, so it stays True after
      ' switching to another destination until the setter is called.
      _ShouldAddToiTunes = _ShouldAddToiTunes Or _SelectedCopyDestination Is CopyDestination.iTunesDestination
      Return _ShouldAddToiTunes
    End Get
    Set(ByVal value As Boolean)
      _ShouldAddToiTunes = value
      Preferences.SharedInstance.SetValue("CopyRecordingsAddToiTunes", value)
    End Set
  End Property

  ''' <summary>
  ''' Metadata forcing is never enabled; assignments are ignored.
  ''' </summary>
  Public Property ShouldForceMetaData As Boolean Implements CopyTaskWithiTunes.ShouldForceMetaData
    Get
      Return False
    End Get
    Set(ByVal value As Boolean)
    End Set
  End Property

  Public ReadOnly Property FSCopiedTracks As FSTrackCollection Implements CopyTaskWithiTunes.FSCopiedTracks
    Get
      ' Reads the field, not the ShouldAddToiTunes property, so the result depends on the value
      ' last stored by the constructor, the setter or a previous property read.
      If _ShouldAddToiTunes Then
        Return New FSTrackCollection(_FSTracks, ShouldForceMetaData, ShouldRebuildPlaylists, True, _PlaylistName)
      End If
      Return Nothing
    End Get
  End Property

  Public Property ShouldRebuildPlaylists As Boolean Implements CopyTaskWithiTunes.ShouldRebuildPlaylists
    Get
      Return _ShouldRebuildPlaylists
    End Get
    Set(ByVal value As Boolean)
      _ShouldRebuildPlaylists = value
      Preferences.SharedInstance.SetValue("CopyRecordingsRebuildPlaylists", value)
    End Set
  End Property

  'FileCopier
  Public Sub copyHasStarted() Implements FileCopierDelegate.copyHasStarted
    ' The status line is updated only when the window-title preference was on at Start.
    If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then _myStatusDelegate.SetStatusText("Copying Recordings")
  End Sub

  Public Sub copyIsProgressing(ByVal _fileCurCopying As CopyableFile, ByVal _curTrNum As Integer, ByVal _trSkipped As Integer, ByVal _totalTracks As Integer) Implements FileCopierDelegate.copyIsProgressing
    ' A failed update is retried once after one second; a second failure is swallowed, so progress
    ' display is best effort and never surfaces to the copier.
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
    ' Skips the update when the control has no window handle or is disposed, because Invoke needs
    ' a live handle.
    If Not (_RecordingsCopyProgress.IsHandleCreated AndAlso Not _RecordingsCopyProgress.IsDisposed) Then Exit Sub

    ' The copier calls in from another thread, so the method re-invokes itself synchronously on
    ' the control's UI thread.
    If _RecordingsCopyProgress.InvokeRequired Then
      Dim d As New CopyProgressingCallbackDelegate(AddressOf handleCopyIsProgressing)
      _RecordingsCopyProgress.Invoke(d, New Object() {_fileCurCopying, _curTrNum, _trSkipped, _totalTracks})
    Else
      Me.CopyTaskDelegate.CopyIsProgressing(_curTrNum)

      With _RecordingsCopyProgress
        .Numbers = "Copying " & _curTrNum & " of " & _totalTracks & " recordings..."
        .File = _fileCurCopying.Name
        .ProgressMaximum = _totalTracks
        ' Shows completed files, so copying file 3 of 10 puts the bar at 2 of 10.
        .ProgressValue = _curTrNum - 1
      End With

      If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then _myStatusDelegate.SetStatusText("Copying Recordings: " & _curTrNum & " of " & _totalTracks)
    End If
  End Sub

  Public Delegate Sub TimeCallbackDelegate(ByVal _secondsRemaining As Double)
  ''' <summary>
  ''' Uses the same handle check and UI-thread marshalling as handleCopyIsProgressing.
  ''' </summary>
  Public Sub copyTimeRemainingUpdated(ByVal _secondsRemaining As Double) Implements FileCopierDelegate.copyTimeRemainingUpdated
    If Not (_RecordingsCopyProgress.IsHandleCreated AndAlso Not _RecordingsCopyProgress.IsDisposed) Then Exit Sub

    If _RecordingsCopyProgress.InvokeRequired Then
      Dim d As New TimeCallbackDelegate(AddressOf copyTimeRemainingUpdated)
      _RecordingsCopyProgress.Invoke(d, New Object() {_secondsRemaining})
    Else
      Try
        With _RecordingsCopyProgress
          ' Seconds are converted to milliseconds for TimeString; if the conversion or formatting
          ' throws, for example on a value too large for Long, the text is cleared instead.
          .TimeRemaing = iPodUtils.TimeString(CLng(_secondsRemaining * 1000), iPodUtils.TimeStringType.kApprox)
        End With
      Catch
        _RecordingsCopyProgress.TimeRemaing = Nothing
      End Try
    End If
  End Sub

  Public Sub copyHasCompleted(ByVal _copiedFSTracks As FSTrack()) Implements FileCopierDelegate.copyHasCompleted
    ' The tracks are stored before the host is notified so that FSCopiedTracks already returns
    ' them when the host reacts.
    _FSTracks = _copiedFSTracks
    If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then _myStatusDelegate.SetStatusText(Nothing)
    If _copyTaskDelegate IsNot Nothing Then _copyTaskDelegate.TaskHasCompleted(Me)
  End Sub

  Public Sub copyFailedWithUnrecoverableError(ByVal _errorDescription As String) Implements FileCopierDelegate.copyFailedWithUnrecoverableError
    If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then _myStatusDelegate.SetStatusText(Nothing)

    ' The dialog is modal, so the host learns of the cancellation, flagged True, only after the
    ' user dismisses it.
    Dim _td As New TaskDialog
    _td.ShowDialog("Could not copy Recordings", _errorDescription, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False)
    _td.Dispose()
    _copyTaskDelegate.TaskHasCancelled(Me, True)
  End Sub

  ''' <summary>
  ''' Polled by the copier to decide whether to stop.
  ''' </summary>
  Public Function shouldCancelCopy() As Boolean Implements FileCopierDelegate.shouldCancelCopy
    Return _userCancelled
  End Function

  Public Function FileFailedToCopy(_file As CopyableFile) As  _
    TaskDialog.CustomDialogResult Implements FileCopierDelegate.FileFailedToCopy
    ' Clears the title status before showing the modal failure dialog; the dialog's result is
    ' returned to the copier.
    If _myStatusDelegate IsNot Nothing And _displayStatusInMainWindowTitle Then _myStatusDelegate.SetStatusText(Nothing)

    Dim result As TaskDialog.CustomDialogResult
    Dim _td As New TaskDialog
    result = _td.ShowDialog("Copying of Recordings aborted", _
                         "Failed to copy the recording " & _file.Name & " (" & _file.Path & ")." & vbNewLine & vbNewLine & _
                         "Check the Copy Log (Advanced -> Show Copy Log) for more information. Please unqueue this track and start copying again to continue." & _
                          vbNewLine & vbNewLine & _
                          "You can change how Music Rescue handles copy errors on the Copying pane of the Edit -> Preferences... window.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, False)
    _td.Dispose()
    Return result
  End Function

  Public Function OnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction Implements FileCopierDelegate.OnFileExistsAction
    ' Retries once after one second like copyIsProgressing; if both attempts throw, it returns
    ' Nothing, the enum's zero value.
    Try
      Return HandleOnFileExistsAction(_file, _conflictingFile)
    Catch ex As Exception
      Try
        Threading.Thread.Sleep(1000)
        Return HandleOnFileExistsAction(_file, _conflictingFile)
      Catch ex2 As Exception
      End Try
    End Try
    Return Nothing
  End Function

  Public Function HandleOnFileExistsAction(ByVal _file As CopyableFile, ByVal _conflictingFile As String) As FileCopier.OnFileExistsAction

    ' Marshals to the UI thread; Invoke returns an Object, which CInt turns back into the enum
    ' value.
    If _RecordingsCopyProgress.InvokeRequired Then
      Dim d As New OnFileExistsActionDelegate(AddressOf HandleOnFileExistsAction)
      Return CInt(_RecordingsCopyProgress.Invoke(d, New Object() {_file, _conflictingFile}))
    End If

    Dim _td As New TaskDialog
    Dim _result As TaskDialog.CustomDialogResult = _td.ShowDialog( _
                                                                  "The recording " & _file.Name & " hasn't been copied yet, but a similar file already exists in its copy location. What would you like to do?", _
                                                                  "This can happen if a different version of the track (live, studio, etc) with the same information as this one has already been copied." & _
                                                                  "  It's also possible that this track was copied in a previous Music Rescue session." & vbNewLine & vbNewLine & _
                                                                  "The conflicting file is: " & vbNewLine & _
                                                                  _conflictingFile, _
                                                                  TaskDialog.Buttons.ThreeButtons, _
                                                                  TaskDialog.MessageType.Question, , _
                                                                  "&Use Unique Name", "&Skip File", "&Overwrite File", , True, "&Remember Choice for Recordings")
    ' The checkbox state is read before Dispose, while the dialog still holds it.
    _rememberExistsAction = _td.CheckboxState
    _td.Dispose()

    ' Button 1 means a unique name, button 2 means skip and button 3 means overwrite; any other
    ' result, such as closing the dialog, gives kUnknown.
    Select Case _result
      Case TaskDialog.CustomDialogResult.DialogButton1 : Return FileCopier.OnFileExistsAction.kUniqueName
      Case TaskDialog.CustomDialogResult.DialogButton2 : Return FileCopier.OnFileExistsAction.kSkipFile
      Case TaskDialog.CustomDialogResult.DialogButton3 : Return FileCopier.OnFileExistsAction.kOverwrite
      Case Else : Return FileCopier.OnFileExistsAction.kUnknown
    End Select
  End Function

  Public Function RemeberOnFileExistsAction() As Boolean Implements FileCopierDelegate.RemeberOnFileExistsAction
    ' Returns the checkbox from the most recent conflict dialog; it stays unchanged until another
    ' dialog is shown.
    Return _rememberExistsAction
  End Function

End Class
