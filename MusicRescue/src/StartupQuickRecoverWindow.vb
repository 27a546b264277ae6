' Lets the user pick a connected device to open normally or in quick-recover mode, then builds
' that device's data providers on a worker thread. The constructor and the Load handler start
' device polling, and device events refresh the chooser list. OpeniPod swaps in a progress view
' and starts CreateiPod, which loads the device and calls CreateProviders. CreateProviders
' marshals its result back through PerformProvidersCreatedOnMainThread to ProvidersCreated. That
' step hands the device and providers to a QuickRecoverController or to the main window. The
' fields _quickRecover, _selectediPodReference and _selectediPod carry the choice from the UI
' thread to the worker thread and back.
Imports PUCore
Imports KNControls

Public Class StartupQuickRecoverWindow

    Private WithEvents _PUCore As PUCore.PUCore = PUCore.PUCore.Core()
    ''' <summary>
    ''' Set on the UI thread in OpeniPod just before the worker thread starts, and read by
    ''' CreateiPod, CreateProviders and the error handlers on that thread.
    ''' </summary>
    Private _selectediPodReference As iPodReference
    Private _selectediPod As iPod
    ''' <summary>
    ''' Decides the hand-off in ProvidersCreated and whether saved "Queued" flags are restored. It
    ''' also stops the chooser list from refreshing or resizing once quick recovery was chosen.
    ''' </summary>
    Private _quickRecover As Boolean = False
    ''' <summary>
    ''' Set when the worker thread starts and never cleared, so the window stops resizing for the
    ''' chooser once the progress view is shown.
    ''' </summary>
    Private _creatingiPod As Boolean = False
    ''' <summary>
    ''' Makes sure a failed device scan shows its warning dialog only once for each window, however
    ''' often the list is refreshed.
    ''' </summary>
    Private _connectediPodsWarned As Boolean = False
    ''' <summary>
    ''' Vertical DPI of this window, which starts at 96 and is replaced in the constructor.
    ''' CreatingiPodView uses it to scale the progress view's height.
    ''' </summary>
    Private _dpi As Single = 96

    Public Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim g As Graphics = Me.CreateGraphics
        ' Read from a temporary Graphics and disposed at once; only the DPI value is kept.
        _dpi = g.DpiY
        g.Dispose()

        _PUCore.BeginCheckingForNewiPods()
    End Sub

    Public ReadOnly Property isQuickRecoverMode() As Boolean
        Get
            Return _quickRecover
        End Get
    End Property

    Private Sub StartupQuickRecoverWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Forces a normal window state so the sizing and centering in the resize handler apply to
        ' a normal window.
        If Me.WindowState <> FormWindowState.Normal Then Me.WindowState = FormWindowState.Normal

        _PUCore.BeginCheckingForNewiPods()

        ' Never Nothing: SafeGetConnectediPods returns an empty array on failure, so the checks
        ' below only have to guard against null entries.
        Dim _iPodReferences As iPodReference() = SafeGetConnectediPods()

        'If there is only one iPod, just open it automatically
        If (Not _iPodReferences Is Nothing AndAlso _iPodReferences.Length = 1 AndAlso Not _iPodReferences(0) Is Nothing) AndAlso StartupController.SharedInstance.FirstLaunch Then

            ' Cleared before opening, so any later showing of the chooser lists the devices
            ' instead of opening one automatically.
            StartupController.SharedInstance.FirstLaunch = False

            _selectediPodReference = _iPodReferences(0)

            ' Any preference value other than the two handled cases falls through, and the chooser
            ' is shown as usual.
            Select Case Preferences.SharedInstance.GetInt("StartupOneiPodAction")

                Case PreferenceKeys.OneiPodActionEnum.kOpen
                    _quickRecover = False
                    Call OpeniPod(_selectediPodReference)
                    Exit Sub

                Case PreferenceKeys.OneiPodActionEnum.kQuickRecover
                    _quickRecover = True
                    Call OpeniPod(_selectediPodReference)
                    Exit Sub

            End Select

        End If

        Me.AcceptButton = KnStartupChooseiPod1.btnOpen
        Me.CancelButton = KnStartupChooseiPod1.btnCancel

        ' Reached when there is not exactly one device, it is not the first launch, or the
        ' preference asks to choose.
        KnStartupChooseiPod1.iPodReferences = _iPodReferences

    End Sub

#Region "Paint Left Bar"

    Private Sub pnlLeft_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlLeft.Paint
        ' The 256x256 image starts above and to the left of the panel's origin, so only its
        ' lower-right part shows; it is drawn only when the repaint area overlaps it.
        Dim r As New Rectangle(-122, -52, 256, 256)
        If e.ClipRectangle.IntersectsWith(r) Then
            e.Graphics.DrawImage(New Bitmap(Me.GetType(), "MRAssistant.png"), r)
        End If
    End Sub

#End Region

#Region "iPodReferenced added"
    ''' <summary>
    ''' The reference passed by the event is not used; the whole list is fetched again. A failure is
    ''' retried once after one second, and a second failure is ignored.
    ''' </summary>
    Private Sub iPod_Connected(ByRef iPodRef As iPodReference) Handles _PUCore.newiPodDetected
        Try
            If Not _quickRecover Then KnStartupChooseiPod1.iPodReferences = SafeGetConnectediPods()
        Catch ex As Exception
            System.Threading.Thread.Sleep(1000)
            Try
                If Not _quickRecover Then KnStartupChooseiPod1.iPodReferences = SafeGetConnectediPods()
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Only refreshes while the chooser is in use; after quick recovery is chosen the chooser list
    ''' is left as it is.
    ''' </summary>
    Private Sub _PUCore_iPodsChanged() Handles _PUCore.iPodsChanged
        If Not _quickRecover Then
            KnStartupChooseiPod1.iPodReferences = SafeGetConnectediPods()
        End If
    End Sub

    Private Sub StartupQuickRecoverWindow_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' A closed window stops listening, or the next device change would reach its disposed list.
        _PUCore = Nothing
    End Sub

#End Region

#Region "Cancel Clicked"
    Private Sub KnStartupChooseiPod1_CancelClicked() Handles KnStartupChooseiPod1.CancelClicked
        ' Hidden first, so the window disappears at once while the checks below decide whether to
        ' close it or exit the application.
        Me.Hide()

        ' Device polling is shared, so it is stopped only when no open chooser window is in
        ' regular, non-quick-recover mode.
        Dim _hasRegularMode As Boolean = False
        For Each _form As Form In Application.OpenForms
            If TypeOf _form Is StartupQuickRecoverWindow Then
                If Not DirectCast(_form, StartupQuickRecoverWindow).isQuickRecoverMode Then
                    _hasRegularMode = True
                    Exit For
                End If
            End If
        Next

        If Not _hasRegularMode Then
            _PUCore.EndCheckingForNewiPods()
        End If

        Dim _iPodReferences As iPodReference() = SafeGetConnectediPods()

        ' If any connected device already has a profile marked connected, another window is using
        ' it, so only this window closes and the application keeps running.
        If Not _iPodReferences Is Nothing Then
            For Each _iPodRef As iPodReference In _iPodReferences
                If Not _iPodRef Is Nothing Then
                    If ProfilesController.SharedInstance.ProfileExistsForSerialNumber(_iPodRef.SerialNumber) AndAlso _
                            ProfilesController.SharedInstance.ProfileForSerialNumber(_iPodRef.SerialNumber).iPodIsConnected Then
                        Me.Close()
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Otherwise the application exits, unless the static profile reports a connected device.
        If Not ProfilesController.StaticProfile.iPodIsConnected Then
            Application.Exit()
        End If
    End Sub

#End Region

#Region "Open/Quick Recover clicked"
    Private Sub KnStartupChooseiPod1_OpenClicked(ByVal _iPodReference As iPodReference) Handles KnStartupChooseiPod1.OpenClicked
        ' The mode must be set before OpeniPod, because the worker thread reads it to restore
        ' track flags and to choose the hand-off.
        _quickRecover = False
        OpeniPod(_iPodReference)
    End Sub

    Private Sub KnStartupChooseiPod1_QuickRecoverClicked(ByVal _iPodReference As iPodReference) Handles KnStartupChooseiPod1.QuickRecoverClicked
        _quickRecover = True
        OpeniPod(_iPodReference)
    End Sub

    Private Sub OpeniPod(ByVal _iPodReference As iPodReference)
        ' A missing serial number only triggers a warning; the open still goes on to the profile
        ' lookup below.
        If _iPodReference.SerialNumber Is Nothing Or _iPodReference.SerialNumber Is String.Empty Then
            Dim _taskDialog As New TaskDialog
            _taskDialog.ShowDialog("Error reading data from the iPod", "Music Rescue was unable to read the serial number for this iPod.  Some functionality may be unavailable.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            _taskDialog.Dispose()
        End If

        ' A profile already marked connected means another window holds this device, so the open
        ' is refused and the chooser stays in place.
        If ProfilesController.SharedInstance.ProfileForSerialNumber(_iPodReference.SerialNumber).iPodIsConnected Then
            Dim _taskDialog As New TaskDialog
            _taskDialog.ShowDialog("This iPod is already open in Music Rescue", "To continue, please close any Music Rescue windows using this iPod.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Information, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            _taskDialog.Dispose()
            Exit Sub
        End If

        ' The progress view replaces the chooser before the worker thread starts, so the UI shows
        ' the wait while the device loads.
        Call CreatingiPodView(_iPodReference)

        ' Stored in the field because the thread start routine takes no arguments; CreateiPod
        ' reads it from here.
        _selectediPodReference = _iPodReference
        Dim _creatingThread As New System.Threading.Thread(AddressOf CreateiPod)
        _creatingThread.Start()

    End Sub

#End Region

#Region "Create iPod"

    ''' <summary>
    ''' Runs on the worker thread. Polling is stopped first so device events do not refresh a
    ''' chooser that has already been removed. Any failure goes to ErrorCreatingiPod, which marshals
    ''' to the UI thread.
    ''' </summary>
    Private Sub CreateiPod()
        _creatingiPod = True
        Try
            _PUCore.EndCheckingForNewiPods()

            ' AFC references get the AFCiPod subtype, which later lets CreateProviders list
            ' recordings through its AFCProvider rather than through a drive path.
            If TypeOf _selectediPodReference Is AFCiPodReference Then
                _selectediPod = New AFCiPod(DirectCast(_selectediPodReference, AFCiPodReference), Nothing)
            Else
                _selectediPod = New iPod(_selectediPodReference, Nothing)
            End If

            iPodCreated()

        Catch ex As Exception
            Call ErrorCreatingiPod(ex)
        End Try
    End Sub

    Private Sub iPodCreated()
        Call CreateProviders()
    End Sub

#End Region

#Region "Create providers"
    Private Sub CreateProviders()
        ' Upper bound -1 gives empty arrays, so each append below with ReDim Preserve to UBound +
        ' 1 goes 0, 1, 2 in turn and Length counts the items.
        Dim _dataProviders(-1) As DataProvider
        Dim _videoTracks(-1) As Track
        Dim _audiobookTracks(-1) As Track

        ' Each category has its own Try, so a failure shows an error dialog for that category only
        ' and the later categories are still built. A music failure means the video and audiobook
        ' lists stay empty.
        Try
            Dim _profile As Profile = ProfilesController.SharedInstance.ProfileForSerialNumber(_selectediPodReference.SerialNumber)
            With _profile
                ' The profile is marked connected before any provider exists; that is the flag
                ' OpeniPod and the Cancel handler check to find a device already in use.
                .iPodIsConnected = True
                .iPod = _selectediPod

                .AutodetectedType = _selectediPod.Type
                .LastKnownName = _selectediPod.Name
            End With
            ProfilesController.SharedInstance.UpdateProfile(_profile)

            Dim _trackStatuses As Dictionary(Of String, Object) = _profile.TrackStatuses

            ' Saved statuses are keyed by track ID. In quick-recover mode only the "Copied" flag
            ' comes back, so no earlier queue selection is restored.
            For Each _track As Track In _selectediPod.Tracks
                If _trackStatuses.ContainsKey(_track.TrackID) Then
                    Dim _savedTrack As Dictionary(Of String, Object) = _trackStatuses(_track.TrackID)
                    If Not _quickRecover Then
                        If _savedTrack.ContainsKey("Queued") Then _track.CustomProperty("shouldCopy") = CBool(_savedTrack("Queued"))
                    End If
                    If _savedTrack.ContainsKey("Copied") Then _track.CustomProperty("hasCopied") = CBool(_savedTrack("Copied"))
                End If
                Select Case _track.MediaType

                    ' Four media types share one video list. Tracks of any other type are only
                    ' used by the music provider, which takes the whole device.
                    Case Track.MediaTypes.Video, Track.MediaTypes.TVShow, Track.MediaTypes.Movie, Track.MediaTypes.MusicVideo
                        ReDim Preserve _videoTracks(UBound(_videoTracks) + 1)
                        _videoTracks(UBound(_videoTracks)) = _track

                    Case Track.MediaTypes.Audiobook
                        ReDim Preserve _audiobookTracks(UBound(_audiobookTracks) + 1)
                        _audiobookTracks(UBound(_audiobookTracks)) = _track

                End Select
            Next

            ' When this step succeeds, the music provider is always the first item of the array.
            Dim _musicProvider As New KNMusicProviderView(_selectediPod)
            ReDim Preserve _dataProviders(UBound(_dataProviders) + 1)
            _dataProviders(UBound(_dataProviders)) = _musicProvider

        Catch ex As Exception
            Call ErrorCreatingProviders(ex, "Music")
        End Try

        Try
            If _videoTracks.Length > 0 Then
                Dim _videoProvider As New KNMovieProviderView(_videoTracks)
                ReDim Preserve _dataProviders(UBound(_dataProviders) + 1)
                _dataProviders(UBound(_dataProviders)) = _videoProvider
            End If
        Catch ex As Exception
            Call ErrorCreatingProviders(ex, "Videos")
        End Try


        Try
            ' Podcasts come straight from the device object rather than from the track loop above.
            If _selectediPod.PodcastCount > 0 Then
                Dim _podcastProvider As New KNPodcastProviderView(_selectediPod.Podcasts)
                ReDim Preserve _dataProviders(UBound(_dataProviders) + 1)
                _dataProviders(UBound(_dataProviders)) = _podcastProvider
            End If
        Catch ex As Exception
            Call ErrorCreatingProviders(ex, "Podcasts")
        End Try


        Try
            If _audiobookTracks.Length > 0 Then
                Dim _audiobookProvider As New KNAudiobookProviderView(_audiobookTracks)
                ReDim Preserve _dataProviders(UBound(_dataProviders) + 1)
                _dataProviders(UBound(_dataProviders)) = _audiobookProvider
            End If
        Catch ex As Exception
            Call ErrorCreatingProviders(ex, "Audiobooks")
        End Try


        If TypeOf _selectediPod Is AFCiPod Then
            Try
                ' AFC devices are listed through their AFCProvider at a device path; other devices
                ' use a folder under their drive, and only those also get a Notes provider.
                Dim _recordingsPath As String = "/Recordings"
                Dim _AFCiPod As AFCiPod = DirectCast(_selectediPod, AFCiPod)
                Dim _recordingFiles() As String = _AFCiPod.AFCProvider.GetFiles(_recordingsPath)
                If Not _recordingFiles Is Nothing AndAlso _recordingFiles.Length > 0 Then
                    Dim _recordingProvider As New KNAudioRecordingProviderView(_recordingsPath, _AFCiPod.AFCProvider)
                    ReDim Preserve _dataProviders(UBound(_dataProviders) + 1)
                    _dataProviders(UBound(_dataProviders)) = _recordingProvider
                End If
            Catch ex As Exception
                Call ErrorCreatingProviders(ex, "Recordings")
            End Try
        End If

        If Not TypeOf _selectediPod Is AFCiPod Then
            Try
                Dim _recordingsPath As String = _selectediPod.Drive & "Recordings\"
                ' A provider is added only if the folder exists and holds at least one file
                ' directly inside it.
                If System.IO.Directory.Exists(_recordingsPath) AndAlso (System.IO.Directory.GetFiles(_recordingsPath)).Length > 0 Then

                    Dim _recordingProvider As New KNAudioRecordingProviderView(_recordingsPath, Nothing)
                    ReDim Preserve _dataProviders(UBound(_dataProviders) + 1)
                    _dataProviders(UBound(_dataProviders)) = _recordingProvider
                End If
            Catch ex As Exception
                Call ErrorCreatingProviders(ex, "Recordings")
            End Try

            Try
                Dim _notesPath As String = _selectediPod.Drive & "Notes\"
                If System.IO.Directory.Exists(_notesPath) AndAlso (System.IO.Directory.GetFiles(_notesPath)).Length > 0 Then

                    Dim _noteProvider As New KNNoteProviderView(_notesPath)
                    ReDim Preserve _dataProviders(UBound(_dataProviders) + 1)
                    _dataProviders(UBound(_dataProviders)) = _noteProvider
                End If
            Catch ex As Exception
                Call ErrorCreatingProviders(ex, "Notes")
            End Try
        End If

        ' With no providers at all, the connected flag is cleared so the device can be opened
        ' again. Then the window closes and the startup flow runs again.
        If _dataProviders.Length > 0 Then
            Call PerformProvidersCreatedOnMainThread(_dataProviders)
        Else
            Try
                ProfilesController.SharedInstance.ProfileForSerialNumber(_selectediPod.SerialNumber).iPodIsConnected = False
            Catch ex As Exception
            Finally
                Me.Close()
                StartupController.SharedInstance.Launch()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' BeginInvoke needs a window handle, so this waits in 500 ms steps until the handle exists.
    ''' BeginInvoke then returns at once, and the worker thread ends while ProvidersCreated runs on
    ''' the UI thread.
    ''' </summary>
    Private Sub PerformProvidersCreatedOnMainThread(ByRef dataProviders As DataProvider())
        If Not Me.IsHandleCreated Then
            System.Threading.Thread.Sleep(500)
            Call PerformProvidersCreatedOnMainThread(dataProviders)
            Exit Sub
        End If

        Dim pcod As New ProvidersCreatedDelegate(AddressOf ProvidersCreated)
        Me.BeginInvoke(pcod, New Object() {dataProviders})
    End Sub

    Private Sub ProvidersCreated(ByRef _dataProviders As DataProvider())
        ' Waits in 500 ms steps while the handle is zero.
        If Me.Handle = IntPtr.Zero Then
            System.Threading.Thread.Sleep(500)
            Call ProvidersCreated(_dataProviders)
        End If

        ' If called off the UI thread, it re-runs itself through a synchronous Invoke so the
        ' window and controller are created on the UI thread.
        If Me.InvokeRequired Then
            System.Threading.Thread.Sleep(500)
            Dim p As New ProvidersCreatedDelegate(AddressOf ProvidersCreated)
            Me.Invoke(p, New Object() {_dataProviders})
            Exit Sub
        End If

        If _quickRecover Then
            ' In quick-recover mode this window is passed to the controller instead of being
            ' closed here.
            Dim _qrc As New QuickRecoverController(_selectediPod, _dataProviders, Me)
        Else
            Me.Close()
            StartupController.SharedInstance.CreateMainWindow(_selectediPod, _dataProviders)
        End If

    End Sub

    ''' <summary>
    ''' The parameter is ByRef to match ProvidersCreated, so AddressOf can bind to it.
    ''' </summary>
    Private Delegate Sub ProvidersCreatedDelegate(ByRef _dataProviders As DataProvider())

    ''' <summary>
    ''' If showing the error fails, it is tried once more after one second; a second failure is
    ''' ignored.
    ''' </summary>
    Private Sub ErrorCreatingiPod(ByRef ex As Exception)
        Try
            Call HandleErrorCreatingiPod(ex)
        Catch ex2 As Exception
            Try
                System.Threading.Thread.Sleep(1000)
                Call HandleErrorCreatingiPod(ex)
            Catch ex3 As Exception

            End Try
        End Try
    End Sub

    Private Sub HandleErrorCreatingiPod(ByRef ex As Exception)
        ' Without a usable window handle the dialog is shown directly, with no marshaling, and the
        ' startup flow runs again without closing this window. The other branch first moves to the
        ' UI thread.
        If Not Me.IsHandleCreated OrElse Me.IsDisposed Then

            Dim _taskDialog As New TaskDialog

            ' The second button, labeled Save Error Log, returns Cancel, so that result is what
            ' triggers saving the log.
            If _taskDialog.ShowDialog("Could not connect to iPod", "Music Rescue could not connect to iPod named """ & _selectediPodReference.Name & """" & vbCrLf & vbCrLf & ex.Message, TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Critical, True, "&OK", "&Save Error Log", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue") = Windows.Forms.DialogResult.Cancel Then
                Call SaveCrashLog(ex, "connecting to iPod")
            End If

            Try
                ' If the device object was never built, reading its serial number throws; the
                ' empty Catch absorbs that and Finally still relaunches startup.
                ProfilesController.SharedInstance.ProfileForSerialNumber(_selectediPod.SerialNumber).iPodIsConnected = False
            Catch ex2 As Exception
            Finally
                StartupController.SharedInstance.Launch()
            End Try

        Else
            If Me.InvokeRequired Then
                ' Goes back through ErrorCreatingiPod, so the UI-thread attempt also gets the
                ' retry wrapper.
                Invoke(New iPodErrorDelegate(AddressOf ErrorCreatingiPod), New Object() {ex})
                Exit Sub
            End If

            Dim _taskDialog As New TaskDialog

            If _taskDialog.ShowDialog("Could not connect to iPod", "Music Rescue could not connect to iPod named """ & _selectediPodReference.Name & """" & vbCrLf & vbCrLf & ex.Message, TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Critical, True, "&OK", "&Save Error Log", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue") = Windows.Forms.DialogResult.Cancel Then
                Call SaveCrashLog(ex, "connecting to iPod")
            End If

            Try
                ProfilesController.SharedInstance.ProfileForSerialNumber(_selectediPod.SerialNumber).iPodIsConnected = False
            Catch ex2 As Exception
            Finally
                Me.Close()
                StartupController.SharedInstance.Launch()
            End Try
        End If
    End Sub

    Private Delegate Sub iPodErrorDelegate(ByRef ex As Exception)

    Private Sub ErrorCreatingProviders(ByRef ex As Exception, ByVal providerName As String)
        ' Invoke is synchronous, so the worker thread in CreateProviders waits until the user
        ' dismisses this dialog before it builds the next category.
        If Me.InvokeRequired Then
            Invoke(New ProviderErrorDelegate(AddressOf ErrorCreatingProviders), New Object() {ex, providerName})
            Exit Sub
        End If

        Dim _taskDialog2 As New TaskDialog

        If _taskDialog2.ShowDialog("Could not create " & providerName & " data provider", "An error occurred while creating the " & providerName & " data provider. Some media may not appear." & vbCrLf & vbCrLf & ex.Message, TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Critical, True, "&OK", "&Save Error Log", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue") = Windows.Forms.DialogResult.Cancel Then
            Call SaveCrashLog(ex, "creating " & providerName & " data provider")
        End If
    End Sub

    Private Delegate Sub ProviderErrorDelegate(ByRef ex As Exception, ByVal providerName As String)

    ''' <summary>
    ''' Asks for a destination. The log holds the product name and version, the exception message
    ''' and stack trace, the operating system and the .NET version.
    ''' </summary>
    Private Sub SaveCrashLog(ByVal ex As Exception, ByVal type As String)
        Dim _sfd As New SaveFileDialog
        _sfd.Filter = "Text File (*.txt)|*.txt"
        _sfd.FileName = "Error Log - Error " & type

        If _sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim _log As String = My.Application.Info.ProductName & " (Win) " & My.Application.Info.Version.ToString & vbCrLf
            _log &= vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf & vbCrLf
            _log &= vbCrLf & "OS Version: " & Environment.OSVersion.VersionString
            _log &= vbCrLf & ".NET Version: " & RuntimeInformationWindow.DotNetVersion

            Try
                Dim _writer As New IO.StreamWriter(_sfd.FileName)
                _writer.WriteLine(_log)
                _writer.Close()
                _writer.Dispose()
            Catch ex2 As Exception
                ' If the file cannot be written, the log text goes to the clipboard so it is not
                ' lost, and a dialog says so.
                My.Computer.Clipboard.Clear()
                My.Computer.Clipboard.SetText(_log)
                Dim _taskDialog As New TaskDialog
                _taskDialog.ShowDialog("Could not save error log", "An error occurred while attempting to save the log file." & vbCrLf & vbCrLf & "More Information:" & vbCrLf & ex2.Message & vbCrLf & vbCrLf & "The error log information has been copied to the clipboard.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            End Try
        End If
    End Sub

#End Region

    Private Sub KnStartupChooseiPod1_RequiresResize(ByVal rows As Integer) Handles KnStartupChooseiPod1.RequiresResize

        ' Only resizes while the chooser is shown. For example, 3 rows give 336 + 2 * 123 = 582
        ' pixels; on a 768-pixel screen the cap is 708, so 582 is used and the top becomes 384 -
        ' 291 = 93.
        If Not _quickRecover And Not _creatingiPod Then
            Dim _height As Integer = 336
            If rows > 1 Then _height += (rows - 1) * 123
            If _height > My.Computer.Screen.Bounds.Height - 60 Then
                Me.Height = My.Computer.Screen.Bounds.Height - 60
            Else
                If Not Me.Height = _height Then Me.Height = _height
            End If
            Me.Top = (My.Computer.Screen.Bounds.Height / 2) - (Me.Height / 2)
        End If

    End Sub

    Private Sub CreatingiPodView(ByVal _iPodReference As iPodReference)
        Me.SuspendLayout()
        Me.Controls.Remove(KnStartupChooseiPod1)
        ' The progress view's height scales with DPI: 2.56 * 96 = 245.76 rounds up to 246 pixels,
        ' and at 120 DPI 307.2 rounds up to 308.
        Me.Height = Math.Ceiling(2.56 * _dpi)

        Dim creatingPanel As New KNCreatingiPod(_iPodReference.Name, _iPodReference.Type)
        Me.Controls.Add(creatingPanel)
        Me.Controls.Remove(MenuStrip1)
        creatingPanel.Dock = DockStyle.Fill
        ' Keeps the left bar docked ahead of the fill-docked progress panel, so the panel takes
        ' the remaining space.
        pnlLeft.SendToBack()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Returns the live list, or an empty array when the list is Nothing or the call throws, so
    ''' callers never have to check for Nothing.
    ''' </summary>
    Private Function SafeGetConnectediPods() As iPodReference()
        Try
            Dim _iPodReferences As iPodReference() = _PUCore.connectediPods

            If Not _iPodReferences Is Nothing Then Return _iPodReferences
        Catch ex As Exception
            If Not _connectediPodsWarned Then
                _connectediPodsWarned = True
                Dim _task As New TaskDialog
                _task.ShowDialog("Error scanning for iPod devices", "An occurred while scanning for iPod devices.  Some devices may not appear." & vbCrLf & vbCrLf & ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            End If
        End Try

        Return New iPodReference() {}
    End Function

#Region "Menu"

    Private Sub KnStartupChooseiPod1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnStartupChooseiPod1.Load

    End Sub

    Private Sub LastResortCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastResortCopyToolStripMenuItem.Click
        Dim _lrw As New LastResortWindow
        _lrw.ShowDialog()
    End Sub

    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Try
            ' If exiting throws, only the current thread's message loop is ended instead.
            Application.Exit()
        Catch ex As Exception
            Application.ExitThread()
        End Try
    End Sub

    Private Sub EditPresetsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditPresetsToolStripMenuItem.Click
        PresetEditorWindow.Owner = Me

        ' Centers the editor over this window: with this window at Left 100 and 400 wide and the
        ' editor 300 wide, Left = 100 + (200 - 150) = 150.
        PresetEditorWindow.Left = Me.Left + ((Me.Width / 2) - (PresetEditorWindow.Width / 2))
        PresetEditorWindow.Top = Me.Top + ((Me.Height / 2) - (PresetEditorWindow.Height / 2))

        PresetEditorWindow.Show()
        PresetEditorWindow.BringToFront()
    End Sub

    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click
        PreferencesWindow.Show()
        PreferencesWindow.BringToFront()
    End Sub

    Private Sub ShowCopyLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowCopyLogToolStripMenuItem.Click
        CopyLogsWindow.Owner = Me
        CopyLogsWindow.Left = Me.Left + ((Me.Width / 2) - (CopyLogsWindow.Width / 2))
        CopyLogsWindow.Top = Me.Top + ((Me.Height / 2) - (CopyLogsWindow.Height / 2))

        CopyLogsWindow.Show()
        CopyLogsWindow.BringToFront()
    End Sub

    Private Sub ShowRuntimeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowRuntimeToolStripMenuItem.Click
        RuntimeInformationWindow.Show()
        RuntimeInformationWindow.BringToFront()
    End Sub

    Private Sub MusicRescueHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicRescueHelpToolStripMenuItem.Click
        Dim homePath As String = My.Application.Info.DirectoryPath
        ' Adds a trailing backslash if missing, so the relative help path joins onto the
        ' application folder correctly.
        If Microsoft.VisualBasic.Right(homePath, 1) <> "\" Then homePath &= "\"
        homePath &= "Resources\Help\index.html"
        Try
            ' Opens the bundled help page if it is installed and otherwise falls back to the
            ' online help page; a failure to launch either is ignored.
            If IO.File.Exists(homePath) Then
                Process.Start(homePath)
            Else
                Process.Start("http://www.vendor.example/go?location=musicrescuewinhelp")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MusicRescueWebsiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicRescueWebsiteToolStripMenuItem.Click
        Try
            Process.Start("http://www.vendor.example/products/musicrescue/")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MusicToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicToolStripMenuItem.Click
        Try
            Process.Start("http://www.vendor.example/go?location=musicrescuesupport")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        ' A registered copy only shows the stored registration name; otherwise the registration
        ' dialog is shown modally and disposed afterwards.
        If RegistrationController.SharedInstance.IsLocallyRegistered Then

            Dim _taskDialog As New TaskDialog()
            _taskDialog.ShowDialog("Licensed", "This application is registered to " & Preferences.SharedInstance.GetString("ComputerRegistrationName") & ".", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Information, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")

        Else

            Dim _copyingRegisterWindow As New CopyingRegisterWindow()
            _copyingRegisterWindow.ShowDialog()
            _copyingRegisterWindow.Dispose()
        End If
    End Sub

#End Region

#Region "Menu - Help"

    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        ' Hands the check to the shared SparkleDotNET updater, which does the rest.
        SparkleDotNET.SUUpdater.SharedUpdater.CheckForUpdates()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim _about As New AboutWindow
        _about.ShowDialog()
    End Sub

#End Region

End Class
