' Runs a batch of copy tasks one after another. It shows a configuration window, queues the tasks
' marked ShouldCopy, and receives each task's callbacks through the CopyTaskDelegate members
' implemented here. TaskHasCompleted moves through _queuedCopyTasks in order. After the last task,
' every ShouldAddToiTunes task that produced FSCopiedTracks is gathered into one
' AddToiTunesOLETask, and that task's completion ends the run. CopyClicked must run before any
' callback, because it creates the progress window and the copy log that later steps use.
Imports PUCore
Imports System.Windows.Forms

Partial Public Class CopyProcessor
    Implements CopyTaskDelegate

    Private _OwnerForm As Form
    Private _CopyConfigWindow As CopyConfigWindow
    Private _CopyingRegisterWindow As CopyingRegisterWindow
    ''' <summary>
    ''' WithEvents lets Cancelled receive CancelClicked. CopyClicked reuses this window and only
    ''' replaces it when it is missing or disposed.
    ''' </summary>
    Private WithEvents _CopyProgressWindow As CopyProgressWindow
    Private _myStatusDelegate As StatusDelegate
    Private _iPod As iPod
    Private _CopyLog As CopyLog
    ''' <summary>
    ''' The task most recently started. Cancel requests and the progress window's button, title and
    ''' icon all act on it.
    ''' </summary>
    Private _runningTask As CopyTask
    ''' <summary>
    ''' Starts as an empty array, so UBound returns -1 and the ReDim Preserve growth used for these
    ''' arrays begins at index 0.
    ''' </summary>
    Private _copyTasks As CopyTask() = New CopyTask() {}
    Private _queuedCopyTasks As CopyTask() = New CopyTask() {}
    ''' <summary>
    ''' TaskHasCancelled sets this flag. While it is set, the queue stops advancing and the
    ''' add-to-library step is skipped. CopyClicked clears it for each run.
    ''' </summary>
    Private _shouldCancel As Boolean = False

    ''' <summary>
    ''' AllQueuedTasksReady raises this with its combined readiness result.
    ''' </summary>
    Public Event isReadyChanged(ByVal _isReady As Boolean)

    ''' <summary>
    ''' Each task gets this processor as its CopyTaskDelegate, so all task callbacks arrive here.
    ''' The array reference itself is stored, so CopyTasks returns the caller's array.
    ''' </summary>
    Public Sub New(ByRef _iPod As iPod, ByRef _copyTasks As CopyTask(), ByRef _owner As Form)
        Me._copyTasks = _copyTasks
        Me._iPod = _iPod
        Me._OwnerForm = _owner
        _shouldCancel = False

        For Each _Task As CopyTask In _copyTasks
            _Task.CopyTaskDelegate = Me
        Next
    End Sub

    Private Delegate Sub AddControlToCopyProgressWindow(ByVal _copyProgressView As Control)

    Private Delegate Function TaskDialogResultDelegate(ByVal myTaskDialog As TaskDialog) As TaskDialog.CustomDialogResult

    Public Sub showCopyConfig()
        If _copyTasks IsNot Nothing Then
            If _copyTasks.Length > 0 Then
                _CopyConfigWindow = New CopyConfigWindow

                If (_OwnerForm IsNot Nothing) Then
                    _CopyConfigWindow.Owner = _OwnerForm
                    ' Centres the window over the owner. For example, owner Top 100, Height 600
                    ' and window Height 200 give 100 + 300 - 100 = 300.
                    _CopyConfigWindow.Top = _OwnerForm.Top + (_OwnerForm.Height / 2) - (_CopyConfigWindow.Height / 2)
                    _CopyConfigWindow.Left = _OwnerForm.Left + (Owner.Width / 2) - (_CopyConfigWindow.Width / 2)
                End If

                _CopyConfigWindow.Show(Me)
            End If
        End If
    End Sub

    Public Sub CopyClicked()
        _shouldCancel = False

        ' A progress window that is still alive is shown again instead of being recreated.
        If (_CopyProgressWindow Is Nothing) OrElse (_CopyProgressWindow.IsDisposed) Then
            _CopyProgressWindow = New CopyProgressWindow
        End If

        _CopyProgressWindow.Show(_OwnerForm)
        ' The queue is rebuilt on every click. It holds only the tasks whose ShouldCopy is
        ' currently set, in _copyTasks order.
        _queuedCopyTasks = New CopyTask() {}

        For Each _Task As CopyTask In _copyTasks
            If _Task.ShouldCopy = True Then
                ' A preset that is not registered is replaced by the default before the task runs.
                If SortingPresetsController.SharedInstance().ContainsPreset(_Task.SelectedSortingPreset) = False Then
                    _Task.SelectedSortingPreset = SortingPreset.DefaultPreset
                End If

                ' Grows the queue by one. On an empty queue, UBound -1 becomes size 1 and the task
                ' lands at index 0.
                ReDim Preserve _queuedCopyTasks(UBound(_queuedCopyTasks) + 1)
                _queuedCopyTasks(UBound(_queuedCopyTasks)) = _Task
            End If
        Next

        ' If nothing is queued, no log is created and no task starts, but the progress window
        ' stays shown.
        If _queuedCopyTasks.Length > 0 Then
            _CopyLog = CopyLogController.SharedInstance().CreateCopyLogForiPodSerialNumber(Me._iPod.SerialNumber, "Standard Copy")
            ' Only the first task is started here. Each later task is started from
            ' TaskHasCompleted when its predecessor finishes.
            RunCopyTask(_queuedCopyTasks(0))
        End If
    End Sub

    Public Property Owner() As Form
        Get
            Return _OwnerForm
        End Get
        Set(ByVal value As Form)
            _OwnerForm = value
        End Set
    End Property

    Public Property StatusDelegate() As StatusDelegate
        Get
            Return _myStatusDelegate
        End Get
        Set(ByVal value As StatusDelegate)
            _myStatusDelegate = value
        End Set
    End Property

    Public ReadOnly Property CopyTasks() As CopyTask()
        Get
            Return _copyTasks
        End Get
    End Property

    ''' <summary>
    ''' The cancel is forwarded to the running task, which is expected to report back through
    ''' TaskHasCancelled.
    ''' </summary>
    Public Sub Cancelled() Handles _CopyProgressWindow.CancelClicked
        _runningTask.Cancel()
    End Sub

    ''' <summary>
    ''' Task and Ready are ignored. Readiness is recomputed across all tasks on every call.
    ''' </summary>
    Public Sub TaskIsReadyToCopy(ByVal Task As CopyTask, ByVal Ready As Boolean) Implements CopyTaskDelegate.TaskIsReadyToCopy
        AllQueuedTasksReady()
    End Sub

    Public Sub TaskHasCompleted(ByVal Task As CopyTask) Implements CopyTaskDelegate.TaskHasCompleted
        ' The add-to-library task is always the final step, so its completion finishes the run.
        If TypeOf (Task) Is AddToiTunesOLETask Then
            'everything is done, finalise and get out.
            RunAllTasksFinishedOnMainThread()
        ElseIf Not Task Is _queuedCopyTasks(UBound(_queuedCopyTasks)) And _shouldCancel = False Then
            ' Starts the next task by position. In a queue of three, index 0 finishing starts
            ' index 1.
            RunCopyTask(_queuedCopyTasks(Array.IndexOf(_queuedCopyTasks, Task) + 1))
        ElseIf _shouldCancel = False Then
            'all tasks finished.  
            Dim mFSTrackCollectionsToAddToiTunes As FSTrackCollection() = New FSTrackCollection() {}
            For Each _task As CopyTask In _queuedCopyTasks
                If TypeOf _task Is CopyTaskWithiTunes AndAlso DirectCast(_task, CopyTaskWithiTunes).ShouldAddToiTunes = True Then
                    Dim _FSTracks As FSTrackCollection = DirectCast(_task, CopyTaskWithiTunes).FSCopiedTracks

                    If _FSTracks IsNot Nothing Then
                        ReDim Preserve mFSTrackCollectionsToAddToiTunes(UBound(mFSTrackCollectionsToAddToiTunes) + 1)
                        mFSTrackCollectionsToAddToiTunes(UBound(mFSTrackCollectionsToAddToiTunes)) = _FSTracks
                    End If
                End If

            Next

            ' When no copied tracks were collected, the run finishes without the add-to-library
            ' step.
            If mFSTrackCollectionsToAddToiTunes.Length > 0 Then
                AddTracksToiTunes(mFSTrackCollectionsToAddToiTunes)
            Else
                RunAllTasksFinishedOnMainThread()
            End If
        Else
            ' The run was cancelled, so it finishes without the add-to-library step.
            RunAllTasksFinishedOnMainThread()
        End If
    End Sub

    Public Sub TaskHasCancelled(ByVal Task As CopyTask, ByVal _failed As Boolean) Implements CopyTaskDelegate.TaskHasCancelled
        ' The flag is set before TaskHasCompleted is called, so that call stops the chain instead
        ' of starting the next task.
        _shouldCancel = True
        TaskHasCompleted(Task)
    End Sub


    Public Sub RunCopyTask(ByVal _copyTask As CopyTask)
        ' Must be assigned before CrossThreadSafeProgressView, which reads _runningTask for the
        ' cancel button, title and icon.
        _runningTask = _copyTask

        CrossThreadSafeProgressView(_copyTask.copyProgressView())

        _copyTask.StatusDelegate = _myStatusDelegate
        ' The status delegate is handed over at start, so a later StatusDelegate change only
        ' affects tasks started afterwards.
        _copyTask.Start(_CopyLog)
    End Sub

    Private Sub AllQueuedTasksReady()
        ' Stays False when no task has ShouldCopy. The loop stops at the first selected task that
        ' is not ready. For example, with the first task ready and the second not, the result is
        ' False.
        Dim _isReadyToCopy As Boolean = False
        For Each _Task As CopyTask In _copyTasks
            If _Task.ShouldCopy Then
                _isReadyToCopy = _Task.isReadyToCopy()
                If _isReadyToCopy = False Then
                    Exit For
                End If
            End If
        Next

        RaiseEvent isReadyChanged(_isReadyToCopy)
    End Sub

    Private Sub RunAllTasksFinishedOnMainThread()
        ' The finish step has to run on the progress window's UI thread. If its handle is not
        ' created yet, this waits 500 ms and tries again, blocking the calling thread until it is.
        ' If the window has been closed, the owner's UI thread is used instead.
        If _CopyProgressWindow.IsHandleCreated Then
            ' BeginInvoke queues AllTasksFinished on the window's thread and returns without
            ' waiting.
            _CopyProgressWindow.BeginInvoke(New MethodInvoker(AddressOf AllTasksFinished))
        ElseIf _CopyProgressWindow.IsDisposed Then
            If _OwnerForm IsNot Nothing AndAlso _OwnerForm.IsHandleCreated Then
                _OwnerForm.BeginInvoke(New MethodInvoker(AddressOf AllTasksFinished))
            Else
                AllTasksFinished()
            End If
        Else
            Threading.Thread.Sleep(500)
            RunAllTasksFinishedOnMainThread()
        End If
    End Sub

    Private Sub AllTasksFinished()
        ' If HandleAllTasksFinished throws, it is retried once after one second. If the retry also
        ' throws, the owner is re-enabled and a library scan is requested with True.
        Try
            HandleAllTasksFinished()
        Catch ex As Exception
            Try
                Threading.Thread.Sleep(1000)
                HandleAllTasksFinished()
            Catch ex2 As Exception
                EnableMainWindow()
                iTunesController.SharedInstance().scanLibraryIfPreferencesAllow(True)
            End Try
        End Try
    End Sub

    Private Sub EnableMainWindow()
        ' Returns early when the owner is missing, disposed or has no handle, because
        ' InvokeRequired and Invoke need a live handle.
        If _OwnerForm Is Nothing OrElse _OwnerForm.IsHandleCreated = False OrElse _OwnerForm.IsDisposed Then
            Exit Sub
        End If

        If (_OwnerForm IsNot Nothing) AndAlso _OwnerForm.InvokeRequired Then
            ' Re-enters on the owner's thread, where the branch below enables the form and raises
            ' it.
            _OwnerForm.Invoke(New MethodInvoker(AddressOf EnableMainWindow))
        ElseIf _OwnerForm IsNot Nothing Then
            _OwnerForm.Enabled = True
            _OwnerForm.BringToFront()
        End If
    End Sub

    Public Sub AddTracksToiTunes(ByVal FSTrackCollectionsToAddToiTunes As FSTrackCollection())
        Dim _AddToiTunesTask As New AddToiTunesOLETask(Me, FSTrackCollectionsToAddToiTunes, Me._iPod)
        RunCopyTask(_AddToiTunesTask)
    End Sub

    Private Sub CrossThreadSafeProgressView(ByVal _progressView As Control)
        If _CopyProgressWindow.InvokeRequired Then
            ' Calls itself again on the window's thread with the same control. Invoke blocks until
            ' that call completes.
            _CopyProgressWindow.Invoke(New AddControlToCopyProgressWindow(AddressOf CrossThreadSafeProgressView), New Object() {_progressView})
        Else
            _CopyProgressWindow.btnCancel.Enabled = _runningTask.AllowCancel()
            ' IIf evaluates both branches, so _runningTask.Name() is called even for the
            ' add-to-library task.
            _CopyProgressWindow.Title = IIf(TypeOf (_runningTask) Is AddToiTunesOLETask, "Adding to iTunes...", "Copying " & _runningTask.Name() & "...").ToString
            _CopyProgressWindow.Pict = _runningTask.Icon(GetType(CopyProcessor))
            ' Clears the panel so only the running task's view is shown. Dock Fill is applied
            ' after the view is added.
            _CopyProgressWindow.PanelProgressView.Controls.Clear()
            _CopyProgressWindow.PanelProgressView.Controls.Add(_progressView)
            _progressView.Dock = DockStyle.Fill
        End If
    End Sub

    Public Function TaskDialogResult(ByVal myTaskDialog As TaskDialog) As TaskDialog.CustomDialogResult Implements CopyTaskDelegate.TaskDialogResult
        If _OwnerForm.InvokeRequired Then
            ' Shows the dialog on the owner's thread. Invoke returns the result as an Object,
            ' which is converted on return.
            Return _OwnerForm.Invoke(New TaskDialogResultDelegate(AddressOf Me.TaskDialogResult), New Object() {myTaskDialog})
        Else
            myTaskDialog.Owner = _OwnerForm
            Return myTaskDialog.ShowDialog()
        End If
    End Function

    Public Sub CopyIsProgressing(ByVal _curTrackNum As Integer) Implements CopyTaskDelegate.CopyIsProgressing
        ' Any exception raised while reporting progress is caught here and discarded, so it never
        ' reaches the calling task.
        Try
            If _OwnerForm IsNot Nothing AndAlso _OwnerForm.InvokeRequired Then
                _OwnerForm.Invoke(New Action(Of Integer)(AddressOf CopyIsProgressing), _curTrackNum)
                Exit Sub
            End If

            ' Connection is checked on every progress report. Choosing Cancel Copy cancels the
            ' running task, while Continue lets it carry on.
            If _iPod.isConnected = False Then
                Dim Opt As New TaskDialog

                If Opt.ShowDialog("iPod was disconnected", "One of more files have been skipped.  Check the copy log for more information.", TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Critical, False, "C&ontinue", "&Cancel Copy", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue") = DialogResult.Cancel Then
                    _runningTask.Cancel()
                End If
            End If

            ' Runs on track numbers 0, 50, 100 and so on. Without a license cover for the device's
            ' profile, any open register window is closed and a new one is shown modally, which
            ' blocks this thread until it is closed.
            If _curTrackNum Mod 50 = 0 Then
                Dim mProfile As Profile = ProfilesController.SharedInstance().ProfileForSerialNumber(_iPod.SerialNumber)

                If Not RegistrationController.SharedInstance().ProfileHasLicenseCover(mProfile) Then
                    If _CopyingRegisterWindow Is Nothing OrElse _CopyingRegisterWindow.IsDisposed = True Then

                    Else
                        _CopyingRegisterWindow.Close()
                    End If

                    _CopyingRegisterWindow = New CopyingRegisterWindow
                    _CopyingRegisterWindow.ShowDialog()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


End Class
