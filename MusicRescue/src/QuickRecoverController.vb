''' <summary>
''' Drives a step-by-step recovery wizard inside the startup window, then runs the selected copy
''' tasks one after another. The constructor turns each data provider into a CopyTask and clears the
''' window except its left panel. It then shows a base view whose Back and Next handlers switch on
''' _assistantPage to move through the welcome, media choice, per-task configuration, summary,
''' copying and result pages. Copying starts with the first queued task. Each task reports back
''' through the CopyTaskDelegate members, which start the next queued task, then possibly an
''' AddToiTunesOLETask for copied tracks, and finally AllTasksFinished. Those callbacks arrive from
''' the copy thread, so UI work is marshalled through Invoke.
''' </summary>
Public Class QuickRecoverController
    Implements CopyTaskDelegate

#Region "Controller Vars"

    Private WithEvents _PUCore As PUCore.PUCore = PUCore.PUCore.Core()
    Private _iPod As PUCore.iPod
    Private _iPodProfile As Profile
    Private _window As StartupQuickRecoverWindow
    Private _CopyingRegisterWindow As CopyingRegisterWindow

    ''' <summary>
    ''' _allCopyTasks holds one task per data provider, in provider order. _queuedCopyTasks is the
    ''' subset whose ShouldCopy returned True when the media page was left, in the same order, and
    ''' it sets both the configuration page order and the run order.
    ''' </summary>
    Private _allCopyTasks() As CopyTask = New CopyTask() {}
    Private _queuedCopyTasks() As CopyTask = New CopyTask() {}
    ''' <summary>
    ''' Set by any task cancellation, this stops TaskHasCompleted from starting further tasks.
    ''' Nothing in this class resets it, so one cancellation ends the whole run.
    ''' </summary>
    Private _shouldCancel As Boolean = False
    ''' <summary>
    ''' Ensures the scan-error dialog in SafeGetConnectediPods appears at most once per controller.
    ''' </summary>
    Private _connectediPodsWarned As Boolean = False

    Private Const kGoBack As String = "Go &Back"
    Private Const kContinue As String = "&Continue"
    Private Const kCancel As String = "Cancel"

    Private _copyLog As CopyLog

    ''' <summary>
    ''' The Back and Next handlers branch on this page value. AllTasksFinished sets it to kResult,
    ''' so the Next button, relabelled Done, then closes the window.
    ''' </summary>
    Private _assistantPage As AssistantPage = AssistantPage.kWelcome

    ''' <summary>
    ''' Index into _queuedCopyTasks of the configuration view currently shown on the kCopyConfig
    ''' page.
    ''' </summary>
    Private _copyTaskConfigIndex As Integer = 0
    Private _runningTask As CopyTask
    ''' <summary>
    ''' Once any cancellation reports failure this stays True, so the result page shows failed
    ''' rather than cancelled.
    ''' </summary>
    Private _recoveryFailed As Boolean = False

    Private WithEvents _QRRecoverySetupView As KNQRRecoverySetup
    Private WithEvents _QRBaseView As New KNQRBase
    Private WithEvents _QRSummary As KNQRSummary
    Private WithEvents _QRCopying As New KNQRCopying


#End Region

    #Region "Enums and Delegates"

    Public Enum AssistantPage
        kWelcome
        kChooseMedia
        kCopyConfig
        kSummary
        kCopying
        kResult
    End Enum

    Private Delegate Function TaskDialogResultDelegate(ByVal myTaskDialog As TaskDialog) As TaskDialog.CustomDialogResult

    Private Delegate Sub AddControlToCopyProgressWindow(ByVal _copyProgressView As Control)

#End Region

    Public Sub New(ByVal _iPod As PUCore.iPod, ByVal _dataProviders() As DataProvider, ByVal _startupQuickRecoverWindow As StartupQuickRecoverWindow)
        MyBase.New()

        Me._iPod = _iPod
        CreateCopyTasks(_dataProviders)
        _window = _startupQuickRecoverWindow

        ' The controls are copied to an array first so that removals do not shift the collection
        ' being walked. Everything except pnlLeft is removed so the wizard view can fill the rest.
        Dim _controls(_window.Controls.Count - 1) As Control
        _window.Controls.CopyTo(_controls, 0)
        For Each _control As Control In _controls
            If _control IsNot _window.pnlLeft Then
                _window.Controls.Remove(_control)
            End If
        Next

        _window.Text = "Music Rescue: QuickRecover"
        _window.Height = 390

        _window.Controls.Add(_QRBaseView)

        With _QRBaseView
            .NextButtonText = kContinue
            .BackButtonText = kCancel

            .Dock = DockStyle.Fill
            .BringToFront()

            .DisplayedView = New KNQRWelcome
        End With

        ' The connected device's profile stays flagged connected for the life of the wizard; both
        ' exit paths clear the flag again.
        _iPodProfile = ProfilesController.SharedInstance().ProfileForSerialNumber(_iPod.SerialNumber)
        _iPodProfile.iPodIsConnected = True

    End Sub


    Public ReadOnly Property QuickRecoverBaseView As Control
        Get
            Return CType(_QRBaseView, Control)
        End Get
    End Property

    #Region "Controller Methods"

    ''' <summary>
    ''' Back on the welcome page abandons the wizard. On later pages it steps one view back, walking
    ''' the per-task configuration views in reverse before returning to the media page.
    ''' </summary>
    Private Sub QRBaseView_BackClicked() Handles _QRBaseView.BackClicked
        Select Case _assistantPage
            Case AssistantPage.kWelcome
                _iPodProfile.iPodIsConnected = False
                _window.Hide()

                ' Our own flag was cleared above, so this only finds other connected devices. If
                ' any of their profiles is still flagged connected, the window just closes; the
                ' startup screen is relaunched only when none is.
                For Each _ipodReference As PUCore.iPodReference In SafeGetConnectediPods()
                    If ProfilesController.SharedInstance().ProfileExistsForSerialNumber(_ipodReference.SerialNumber) Then
                        If ProfilesController.SharedInstance().ProfileForSerialNumber(_ipodReference.SerialNumber).iPodIsConnected Then
                            _window.Close()
                            Exit Sub
                        End If
                    End If
                Next

                _window.Close()
                StartupController.SharedInstance().Launch()
            Case AssistantPage.kChooseMedia
                _QRBaseView.DisplayedView = New KNQRWelcome
                _QRBaseView.BackButtonText = kCancel
                _assistantPage = AssistantPage.kWelcome
            Case AssistantPage.kCopyConfig
                ' Example: with three queued tasks at index 2, Back shows task 1's view. At index
                ' 0 it returns to the media page with the index left at 0, which the media page's
                ' Next relies on.
                If _copyTaskConfigIndex > 0 Then
                    _copyTaskConfigIndex -= 1
                    _QRBaseView.DisplayedView = _queuedCopyTasks(_copyTaskConfigIndex).copyConfigurationView()
                Else
                    _QRBaseView.DisplayedView = _QRRecoverySetupView
                    _assistantPage = AssistantPage.kChooseMedia
                End If
            Case AssistantPage.kSummary
                ' The index is still at the last task from the forward pass, so returning here
                ' keeps the index and the shown view in step.
                _QRBaseView.DisplayedView = _queuedCopyTasks(UBound(_queuedCopyTasks)).copyConfigurationView()
                _assistantPage = AssistantPage.kCopyConfig
        End Select
    End Sub

    Private Sub QRBaseView_NextClicked() Handles _QRBaseView.NextClicked
        Select Case _assistantPage
            Case AssistantPage.kWelcome
                _QRRecoverySetupView = New KNQRRecoverySetup(_allCopyTasks)
                _QRBaseView.DisplayedView = _QRRecoverySetupView

                _assistantPage = AssistantPage.kChooseMedia
                _QRBaseView.BackButtonText = kGoBack
                ' Next stays disabled until the setup view reports ready; ReadyChanged keeps it in
                ' sync afterwards.
                _QRBaseView.NextButtonEnabled = _QRRecoverySetupView.IsReady()
            Case AssistantPage.kChooseMedia
                ' The queue is rebuilt on every visit, so tasks deselected after going back are
                ' dropped.
                _queuedCopyTasks = New CopyTask() {}

                For Each _task As CopyTask In _allCopyTasks
                    If _task.ShouldCopy() Then
                        ReDim Preserve _queuedCopyTasks(UBound(_queuedCopyTasks) + 1)

                        _queuedCopyTasks(UBound(_queuedCopyTasks)) = _task
                    End If
                Next

                ' If no task was selected, the page does not change and Next has no effect.
                If _queuedCopyTasks.Length > 0 Then
                    _QRBaseView.DisplayedView = _queuedCopyTasks(_copyTaskConfigIndex).copyConfigurationView
                    _assistantPage = AssistantPage.kCopyConfig
                End If
            Case AssistantPage.kCopyConfig
                ' Example: with two queued tasks UBound is 1, so the first Next moves to index 1
                ' and the second shows the summary.
                If _copyTaskConfigIndex < UBound(_queuedCopyTasks) Then
                    _copyTaskConfigIndex += 1
                    _QRBaseView.DisplayedView = _queuedCopyTasks(_copyTaskConfigIndex).copyConfigurationView
                Else
                    _QRSummary = New KNQRSummary(_allCopyTasks)
                    _QRBaseView.DisplayedView = _QRSummary
                    _assistantPage = AssistantPage.kSummary
                End If
            Case AssistantPage.kSummary
                _QRBaseView.NextButtonEnabled = False
                _QRBaseView.BackButtonEnabled = False
                ' A fresh copy log is created for each run and handed to every task through
                ' RunCopyTask.
                _copyLog = CopyLogController.SharedInstance().CreateCopyLogForiPodSerialNumber(_iPod.SerialNumber, "Quick Recover")
                _QRBaseView.DisplayedView = _QRCopying
                ' Only the first task starts here; the rest are chained from TaskHasCompleted.
                RunCopyTask(_queuedCopyTasks(0))
            Case AssistantPage.kResult
                ' Same exit logic as abandoning from the welcome page, with an extra guard against
                ' Nothing entries.
                _iPodProfile.iPodIsConnected = False
                _window.Hide()

                For Each _ipodReference As PUCore.iPodReference In SafeGetConnectediPods()
                    If Not _ipodReference Is Nothing Then
                        If ProfilesController.SharedInstance().ProfileExistsForSerialNumber(_ipodReference.SerialNumber) Then
                            If ProfilesController.SharedInstance().ProfileForSerialNumber(_ipodReference.SerialNumber).iPodIsConnected Then
                                _window.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                Next

                _window.Close()
                StartupController.SharedInstance().Launch()
        End Select
    End Sub

    ''' <summary>
    ''' Each provider has QueueAll called and is then cast to DataCopier to create its task, so
    ''' every provider passed in must also be a DataCopier or the cast throws InvalidCastException.
    ''' </summary>
    Private Sub CreateCopyTasks(ByVal _dataProviders() As DataProvider)
        _allCopyTasks = New CopyTask() {}

        For Each _dp As DataProvider In _dataProviders
            _dp.QueueAll()

            ReDim Preserve _allCopyTasks(UBound(_allCopyTasks) + 1)
            _allCopyTasks(UBound(_allCopyTasks)) = CType(_dp, DataCopier).createTask()
        Next

        ' Registering the controller as each task's delegate routes dialog, progress, cancel and
        ' completion callbacks here.
        For Each _task As CopyTask In _allCopyTasks
            _task.CopyTaskDelegate = Me
        Next
    End Sub

    Private Sub ReadyChanged(ByVal _state As Boolean) Handles _QRRecoverySetupView.ReadyChanged
        _QRBaseView.NextButtonEnabled = _state
    End Sub

    ''' <summary>
    ''' Lets a task on another thread show a TaskDialog. The call is re-invoked on the window's UI
    ''' thread, where Invoke blocks the caller until the user answers, and the dialog is owned by
    ''' the wizard window.
    ''' </summary>
    Public Function TaskDialogResult(ByVal myTaskDialog As TaskDialog) As TaskDialog.CustomDialogResult Implements CopyTaskDelegate.TaskDialogResult

        If _window.InvokeRequired Then
            Return _window.Invoke(New TaskDialogResultDelegate(AddressOf TaskDialogResult), myTaskDialog)
        Else
            myTaskDialog.Owner = _window

            Return myTaskDialog.ShowDialog()
        End If

    End Function

    #Region "Copy Task Handling Methods"

    ''' <summary>
    ''' Implementing CopyTaskDelegate's TaskHasCancelled method.  In this case a task cancellation (most likely by the CopyIsProgressing function) prompts the entire quick recover to cancel.  This will pass through the TaskHasCompleted method.
    ''' </summary>
    ''' <remarks>All members of CopyTaskDelegate pass from the executing thread.  As such, we must Invoke when affecting the UI.</remarks>
    Public Sub TaskHasCancelled(ByVal Task As CopyTask, ByVal _failed As Boolean) Implements CopyTaskDelegate.TaskHasCancelled
        _shouldCancel = True

        If Not _recoveryFailed Then
            _recoveryFailed = _failed
        End If

        TaskHasCompleted(Task)
    End Sub

    ''' <summary>
    ''' Implementing CopyTaskDelegate's TaskHasCompleted method.  This queues the next task to start.
    ''' </summary>
    ''' <remarks>All members of CopyTaskDelegate pass from the executing thread.  As such, we must Invoke when affecting the UI.</remarks>
    Public Sub TaskHasCompleted(ByVal _Task As CopyTask) Implements CopyTaskDelegate.TaskHasCompleted
        ' AddToiTunesOLETask is started only after the queue is exhausted, so its completion ends
        ' the run whether it succeeded or was cancelled.
        If TypeOf (_Task) Is AddToiTunesOLETask Then
            AllTasksFinished()
        ElseIf _Task IsNot _queuedCopyTasks(UBound(_queuedCopyTasks)) And Not _shouldCancel Then
            RunCopyTask(_queuedCopyTasks(Array.IndexOf(_queuedCopyTasks, _Task) + 1))
        ElseIf Not _shouldCancel Then
            ' After the last queued task, copied tracks are gathered from every
            ' CopyTaskWithiTunes, skipping tasks that produced no collection. If any exist they
            ' are added in one extra task; otherwise the run finishes at once.
            Dim _FSTrackCollections() As FSTrackCollection = New FSTrackCollection() {}

            For Each _queuedTask As CopyTask In _queuedCopyTasks
                If TypeOf _queuedTask Is CopyTaskWithiTunes Then
                    Dim _FSTrackCollection As FSTrackCollection = CType(_queuedTask, CopyTaskWithiTunes).FSCopiedTracks

                    If Not _FSTrackCollection Is Nothing Then
                        ReDim Preserve _FSTrackCollections(UBound(_FSTrackCollections) + 1)

                        _FSTrackCollections(UBound(_FSTrackCollections)) = _FSTrackCollection
                    End If
                End If
            Next

            If _FSTrackCollections.Length > 0 Then
                AddTracksToiTunes(_FSTrackCollections)
            Else
                AllTasksFinished()
            End If
        Else
            AllTasksFinished()
        End If
    End Sub

    ''' <summary>
    ''' Readiness notifications are ignored; the Next button's state comes from the setup view's
    ''' ReadyChanged event instead.
    ''' </summary>
    Public Sub TaskIsReadyToCopy(ByVal Task As CopyTask, ByVal Ready As Boolean) Implements CopyTaskDelegate.TaskIsReadyToCopy
    End Sub

    ''' <summary>
    ''' Triggered by TaskHasCancelled or TaskHasCompleted events, "AllTasksFinished" updates the UI and moves the user to the result view.
    ''' </summary>
    ''' <remarks>All members of CopyTaskDelegate pass from the executing thread.  As such, we must Invoke when affecting the UI.</remarks>
    Public Sub AllTasksFinished()
        ' Reached from the copy thread, so it re-invokes itself on the UI thread before saving
        ' state or touching views.
        If _QRBaseView.InvokeRequired Then
            _QRBaseView.Invoke(New MethodInvoker(AddressOf AllTasksFinished))
        Else
            'Write the copy log, preferences and profiles to disk
            _copyLog.SetDateTimeCompleted(Now)
            CopyLogController.SharedInstance().Write()
            Preferences.SharedInstance().Write()
            _iPodProfile.SaveRoamingProfile()
            ProfilesController.SharedInstance.Write()

            Dim _returnCode As KNQRCopyComplete.CopyStatus = KNQRCopyComplete.CopyStatus.kCopySuccessful

            ' Failure takes precedence over cancellation; with neither flag set, the result is
            ' success.
            If _recoveryFailed Then
                _returnCode = KNQRCopyComplete.CopyStatus.kCopyFailed
            ElseIf _shouldCancel Then
                _returnCode = KNQRCopyComplete.CopyStatus.kCopyCancelled
            End If

            _QRBaseView.DisplayedView = New KNQRCopyComplete(_returnCode)

            iTunesController.SharedInstance().scanLibraryIfPreferencesAllow(True)

            _assistantPage = AssistantPage.kResult
            _QRBaseView.NextButtonText = "&Done"
            _QRBaseView.NextButtonEnabled = True
        End If
    End Sub

    Public Sub AddTracksToiTunes(ByVal FSTrackCollectionsToAddToiTunes() As FSTrackCollection)
        ' TaskHasCompleted recognises this task by its type and ends the run when it completes.
        Dim _addToiTunesTask As AddToiTunesOLETask = New AddToiTunesOLETask(Me, FSTrackCollectionsToAddToiTunes, _iPod)
        RunCopyTask(_addToiTunesTask)
    End Sub

    Public Sub RunCopyTask(ByVal _copyTask As CopyTask)
        ' _runningTask must be set before the progress view is swapped, because
        ' CrossThreadSafeProgressView reads its name, icon and cancel permission.
        _runningTask = _copyTask
        CrossThreadSafeProgressView(_copyTask.copyProgressView)

        _copyTask.StatusDelegate = Nothing

        _copyTask.Start(_copyLog)
    End Sub

    ''' <summary>
    ''' Re-invokes itself on the UI thread when needed, then installs the task's progress view and
    ''' sets the title, icon and cancel button from _runningTask.
    ''' </summary>
    Private Sub CrossThreadSafeProgressView(ByVal _progressView As Control)
        If _QRCopying.InvokeRequired Then
            _QRCopying.Invoke(New AddControlToCopyProgressWindow(AddressOf CrossThreadSafeProgressView), _progressView)
        Else
            _QRCopying.ProgressView = _progressView
            ' IIf evaluates both arguments, so Name() is called even for the add-to-library task.
            _QRCopying.CopyTaskTitle = IIf(TypeOf (_runningTask) Is AddToiTunesOLETask, "Adding to iTunes...", "Recovering " & _runningTask.Name() & "...").ToString
            _QRCopying.CopyTaskPict = _runningTask.Icon(Me.GetType())
            _QRCopying.CancelButtonEnabled = _runningTask.AllowCancel()
        End If
    End Sub

    Private Sub CancelClicked() Handles _QRCopying.CancelClicked
        _runningTask.Cancel()
    End Sub

    ''' <summary>
    ''' Called per track from the copy thread. It hops to the UI thread, offers to cancel if the
    ''' device is gone, and on track numbers divisible by 50 shows the registration window when the
    ''' profile has no licence cover. Any exception inside is caught and discarded.
    ''' </summary>
    Public Sub CopyIsProgressing(ByVal _curTrackNum As Integer) Implements CopyTaskDelegate.CopyIsProgressing
        Try
            If _window.InvokeRequired Then
                _window.Invoke(New Action(Of Integer)(AddressOf CopyIsProgressing), _curTrackNum)
                Exit Sub
            End If

            If Not _iPod.isConnected Then
                ' The Cancel Copy button cancels the running task; Continue lets the copy carry
                ' on.
                If New TaskDialog().ShowDialog("iPod was disconnected", "One of more files have been skipped.  Check the copy log for more information.", TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Critical, False, "C&ontinue", "&Cancel Copy", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue") = Windows.Forms.DialogResult.Cancel Then
                    _runningTask.Cancel()
                End If
            End If

            ' Example: track numbers 0, 50 and 100 pass this test; 49 and 51 do not.
            If _curTrackNum Mod 50 = 0 Then
                If Not RegistrationController.SharedInstance().ProfileHasLicenseCover(ProfilesController.SharedInstance().ProfileForSerialNumber(_iPod.SerialNumber)) Then
                    ' Any earlier registration window still open is closed before a new one is
                    ' shown modally. Because the copy thread is waiting in Invoke, the copy pauses
                    ' until the window is dismissed.
                    If Not (_CopyingRegisterWindow Is Nothing OrElse _CopyingRegisterWindow.IsDisposed) Then
                        _CopyingRegisterWindow.Close()
                    End If

                    _CopyingRegisterWindow = New CopyingRegisterWindow
                    _CopyingRegisterWindow.ShowDialog()
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    #End Region

    ''' <summary>
    ''' Returns the connected device list, or an empty array when the core returns Nothing or
    ''' throws, so callers can loop without checks. Only the first exception shows a warning dialog.
    ''' </summary>
    Private Function SafeGetConnectediPods() As PUCore.iPodReference()
        Try
            Dim _itemReturned() As PUCore.iPodReference = _PUCore.connectediPods()

            If Not _itemReturned Is Nothing Then
                Return _itemReturned
            End If
        Catch ex As Exception
            If Not _connectediPodsWarned Then
                _connectediPodsWarned = True
                Dim myTD As TaskDialog = New TaskDialog
                myTD.ShowDialog("Error scanning for iPod devices", "An occurred while scanning for iPod devices.  Some devices may not appear." & vbNewLine & vbNewLine & ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            End If
        End Try

        Return New PUCore.iPodReference() {}

    End Function

    #End Region

End Class
