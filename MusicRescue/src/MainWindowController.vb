''' <summary>
''' Owns one device's main window: it supplies the source list rows (row 0 a heading, then the
''' top-level providers, then each sub-provider group's heading and providers), hands the providers
''' their delegate and notification centre, and saves the profile when the window closes.
''' </summary>
Public Class MainWindowController
    Implements KNControls.KNTableViewDataSource
    Implements DataProviderDelegate

    Private _iPod As PUCore.iPod
    Private _dataProviders As DataProvider()
    Private _dataSubProviders As DataSubProvider()
    ''' <summary>
    ''' The device's stored profile, found by serial number. It carries the track statuses and the
    ''' connection flag that CloseMainWindow writes back.
    ''' </summary>
    Private _iPodProfile As Profile
    ''' <summary>
    ''' One centre per device window, shared by its providers and the main window. It is kept apart
    ''' from the default centre that carries the iTunes scan notice.
    ''' </summary>
    Private _documentNotificationCentre As New KNControls.KNNotificationCentre
    Private _mainWindow As MainWindow
    ''' <summary>
    ''' Declared WithEvents so that iPodsChanged reaches Core_iPodsChanged. It is assigned only
    ''' after the window is shown and set to Nothing when the window closes, so device events come
    ''' in only while the window is open.
    ''' </summary>
    Private WithEvents _core As PUCore.PUCore
    ''' <summary>
    ''' True while a disconnected window is open. This stops a second one from opening when
    ''' iPodsChanged fires again inside that window's modal loop.
    ''' </summary>
    Private _disconnected As Boolean

    Public Sub New(ByVal _iPod As PUCore.iPod, ByVal _dataProviders As DataProvider())
        Me._iPod = _iPod
        Me._dataProviders = _dataProviders
        _iPodProfile = ProfilesController.SharedInstance().ProfileForSerialNumber(_iPod.SerialNumber)

        Dim _groups As New List(Of DataSubProvider)
        ' Every provider, including each group's sub-providers, gets its centre and delegate
        ' before QueueAll or any ruleset runs.
        For Each _provider As DataProvider In _dataProviders
            SetUpProvider(_provider)
            If _provider.ProvidesSubProviders() Then
                ' Groups are kept in provider order, which is the order ObjectForRow lays out
                ' their rows.
                _groups.Add(_provider.SubProviders())
                For Each _subProvider As DataProvider In _provider.SubProviders().Providers
                    SetUpProvider(_subProvider)
                Next
            End If
        Next
        _dataSubProviders = _groups.ToArray()
        ' The observer is registered before the library scan is requested at the end, so a scan
        ' started there still reaches iTunesLibraryWasScanned.
        KNControls.KNNotificationCentre.DefaultNotificationCentre().AddObserverForNotificationName(AddressOf iTunesLibraryWasScanned, "iTunesXMLController_iTunesXMLWasScanned")

        If Preferences.SharedInstance().GetBool(PreferenceKeys.StartupQueueTracks) Then
            For Each _provider As DataProvider In _dataProviders
                _provider.QueueAll()
            Next
        End If
        For Each _ruleset As RuleSet In RulesetsController.SharedInstance().Rulesets
            ' Rulesets marked ApplyOnLaunch run over all of the device's tracks once, when the
            ' controller is built.
            If _ruleset.ApplyOnLaunch Then _ruleset.ApplyRulesetToTracks(_iPod.Tracks)
        Next
        iTunesController.SharedInstance().scanLibraryIfPreferencesAllow()
    End Sub

    Private Sub SetUpProvider(ByVal _provider As DataProvider)
        ' CObj makes the next assignment late-bound, so the property is found at run time on each
        ' provider's own class. A provider class without it would throw.
        _provider.NotificationCentre(_documentNotificationCentre)
        ' DataProviderDelegate is a property of each provider class, not of the interface.
        CObj(_provider).DataProviderDelegate = Me
    End Sub

    Public Sub ShowMainWindow()
        _mainWindow = New MainWindow(Me, _documentNotificationCentre)
        _mainWindow.CreateDocument(_iPod, _dataProviders)
        _mainWindow.Show()
        ' Row 1 is the first top-level provider, because row 0 is the device heading.
        _mainWindow.SourceList.SetSelectedRow(1)
        ' Opening stopped the device polling; without device notifications (off Windows) polling is
        ' what notices the device going away.
        _core = PUCore.PUCore.Core()
        _core.BeginCheckingForNewiPods()

        ' This runs after Show, so the question appears over the open main window.
        If _iPodProfile.iPodType = PUCore.PUCoreConstants.iPodType.kiPodTypeUnknown AndAlso Preferences.SharedInstance().GetBool(PreferenceKeys.StartupWarnIfiPodTypeUnknown) Then
            Dim _unknownWindow As New UnknowniPodTypeWindow(_iPodProfile)
            _unknownWindow.SetMainWindowController(Me)
            _unknownWindow.ShowDialog(_mainWindow)
            _unknownWindow.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' When the open device is no longer listed, the disconnected window waits for it; closing that
    ''' window closes the main window.
    ''' </summary>
    Private Sub Core_iPodsChanged() Handles _core.iPodsChanged
        ' The event can arrive off the window's thread. BeginInvoke runs the handler again there
        ' without blocking the core.
        If _mainWindow.InvokeRequired Then
            _mainWindow.BeginInvoke(New MethodInvoker(AddressOf Core_iPodsChanged))
        ElseIf Not _disconnected AndAlso Not Array.Exists(_core.connectediPods(), Function(r) r.SerialNumber = _iPod.SerialNumber) Then
            _disconnected = True
            Dim _window As New DisconnectedWindow
            ' With OK the main window stays open; any other result closes it.
            If _window.ShowDialog(_iPod, _mainWindow) <> DialogResult.OK Then
                ' Gone, so closing writes no roaming profile to it.
                _iPodProfile.iPodIsConnected = False
                _mainWindow.Close()
            End If
            _window.Dispose()
            ' Cleared once the dialog is gone, so a later disconnect is handled again.
            _disconnected = False
        End If
    End Sub

    Public Sub CloseMainWindow()
        ' Setting the WithEvents field to Nothing detaches Core_iPodsChanged, so device changes
        ' stop reaching a closed window.
        _core = Nothing
        ' Written while still connected, so the profile keeps the track statuses and the roaming copy.
        ProfilesController.SharedInstance().UpdateProfile(_iPodProfile)
        ProfilesController.SharedInstance().Write()
        Preferences.SharedInstance().Write()
        ' This is cleared only after the write, and the loop below then counts this device as
        ' gone.
        _iPodProfile.iPodIsConnected = False
        KNControls.KNNotificationCentre.DefaultNotificationCentre().RemoveObserver(Me)

        ' The startup window comes back only when no profile is still marked connected, which
        ' means this was the last open device window.
        For Each _profile As Profile In ProfilesController.SharedInstance().Profiles
            If _profile.iPodIsConnected Then Exit Sub
        Next
        StartupController.SharedInstance().Launch()
    End Sub

    Public Sub ResetStatusCache()
        ' Copied state is forgotten both in the profile and on each track. UpdateProfile keeps the
        ' change in memory, and the file is written at close.
        _iPodProfile.TrackStatuses = New Dictionary(Of String, Object)
        For Each _track As PUCore.Track In _iPod.Tracks
            _track.CustomProperty("hasCopied") = False
        Next
        ProfilesController.SharedInstance().UpdateProfile(_iPodProfile)
        ' Only the provider on screen is refreshed here.
        If _mainWindow.SelectedProviderView IsNot Nothing Then CType(_mainWindow.SelectedProviderView, DataProvider).UpdateInterface()
    End Sub

    ''' <summary>
    ''' After each iTunes library scan every track is compared with the library again.
    ''' </summary>
    Private Sub iTunesLibraryWasScanned(ByRef _notification As KNControls.KNNotification)
        For Each _track As PUCore.Track In _iPod.Tracks
            _track.CustomProperty("isIniTunes") = iTunesController.SharedInstance().compareiPodTrack(_track)
        Next
        ' _mainWindow is checked because the observer is registered in the constructor, so a scan
        ' can finish before ShowMainWindow creates the window.
        If _mainWindow IsNot Nothing AndAlso _mainWindow.SelectedProviderView IsNot Nothing Then CType(_mainWindow.SelectedProviderView, DataProvider).UpdateInterface()
    End Sub

    ''' <summary>
    ''' Sends the model the user picked for an unknown device. False when the server can't be reached.
    ''' </summary>
    Public Function SubmitiPodType(ByVal _serialNumber As String, ByVal _friendlyName As String) As Boolean
        ' Any failure, including a network or HTTP error thrown by WebClient, returns False
        ' instead of reaching the caller.
        Try
            Dim _values As New System.Collections.Specialized.NameValueCollection
            _values.Add("serial", _serialNumber)
            _values.Add("type", _friendlyName)
            Using _client As New System.Net.WebClient
                ' UploadValues posts the pairs as form fields to the "ipodtype" address.
                _client.UploadValues(kMusicRescueUrl & "ipodtype", _values)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#Region "Properties"
    Public ReadOnly Property DataProviders() As DataProvider()
        Get
            Return _dataProviders
        End Get
    End Property

    Public ReadOnly Property DataSubProviders() As DataSubProvider()
        Get
            Return _dataSubProviders
        End Get
    End Property

    Public ReadOnly Property iPod() As PUCore.iPod
        Get
            Return _iPod
        End Get
    End Property

    Public ReadOnly Property iPodProfile() As Profile
        Get
            Return _iPodProfile
        End Get
    End Property

    Public ReadOnly Property DocumentNotificationCentre() As KNControls.KNNotificationCentre
        Get
            Return _documentNotificationCentre
        End Get
    End Property
#End Region

#Region "Source List Data Source"
    Public Function NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView
        ' The count is one heading, the top-level providers, and then a heading plus its providers
        ' for each group. For example, 3 providers and one group of 2 gives 1 + 3 + 1 + 2 = 7
        ' rows.
        Dim _count As Integer = 1 + _dataProviders.Length
        For Each _group As DataSubProvider In _dataSubProviders
            _count += 1 + _group.Providers.Length
        Next
        Return _count
    End Function

    ''' <summary>
    ''' The "expand" column gets True on group headings (drawn as an open disclosure triangle); the
    ''' "source" column gets a heading String or the row's DataProvider.
    ''' </summary>
    Public Function ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow
        Dim _row As Object = Nothing
        If rowIndex = 0 Then
            _row = _iPod.Name.ToUpper()
        ElseIf rowIndex <= _dataProviders.Length Then
            _row = _dataProviders(rowIndex - 1)
        Else
            ' With that layout, i starts at 4, the group heading, and rows 5 and 6 are
            ' Providers(0) and Providers(1); row 6 gives 6 − 4 − 1 = 1.
            Dim i As Integer = _dataProviders.Length + 1
            For Each _group As DataSubProvider In _dataSubProviders
                If rowIndex = i Then
                    _row = _group.Name.ToUpper()
                    Exit For
                ElseIf rowIndex <= i + _group.Providers.Length Then
                    _row = _group.Providers(rowIndex - i - 1)
                    Exit For
                End If
                ' Moves past this group's heading and providers to the next group's heading row.
                i += _group.Providers.Length + 1
            Next
        End If

        If tableColumn.Identifier = "expand" Then
            ' Only group headings are Strings past row 0. The device heading in row 0 and every
            ' provider row get Nothing, so they show no triangle.
            If TypeOf _row Is String AndAlso rowIndex > 0 Then Return True
            Return Nothing
        End If
        Return _row
    End Function
#End Region

#Region "Data Provider Delegate"
    Private Function IsShown(ByVal sender As DataProvider) As Boolean
        ' ReferenceEquals keeps reports from providers that are not on screen from overwriting the
        ' labels and buttons of the one that is.
        Return _mainWindow IsNot Nothing AndAlso ReferenceEquals(_mainWindow.SelectedProviderView, sender)
    End Function

    Public Sub searchLabelChanged(ByVal sender As DataProvider, ByVal searchLabel As String) Implements DataProviderDelegate.searchLabelChanged
        If IsShown(sender) Then _mainWindow.SearchLabel = searchLabel
    End Sub

    Public Sub bottomStatusChanged(ByVal sender As DataProvider, ByVal bottomStatus As String) Implements DataProviderDelegate.bottomStatusChanged
        If IsShown(sender) Then _mainWindow.BottomStatusString = bottomStatus
    End Sub

    Public Sub selectAllState(ByVal sender As DataProvider, ByVal state As Boolean) Implements DataProviderDelegate.selectAllState
        If IsShown(sender) Then _mainWindow.SelectAllState = state
    End Sub

    Public Sub deselectState(ByVal sender As DataProvider, ByVal state As Boolean) Implements DataProviderDelegate.deselectState
        If IsShown(sender) Then _mainWindow.DeselectState = state
    End Sub

    Public Sub invertSelectionState(ByVal sender As DataProvider, ByVal state As Boolean) Implements DataProviderDelegate.invertSelectionState
        If IsShown(sender) Then _mainWindow.InvertState = state
    End Sub

    Public Sub getInfoState(ByVal sender As DataProvider, ByVal state As Boolean) Implements DataProviderDelegate.getInfoState
        If IsShown(sender) Then _mainWindow.GetInfoState = state
    End Sub

    ''' <summary>
    ''' Asks what to export, then where. The complete list joins every top-level provider's list,
    ''' each under its own header (the categories have different columns), a blank line between.
    ''' </summary>
    Public Sub exportTracks(ByVal sender As DataProvider) Implements DataProviderDelegate.exportTracks
        Dim _exportWindow As New ExportTrackListWindow
        ' The first option names the sender's category.
        _exportWindow.rbAllProvider.Text = "All " & sender.ProviderName() & " items"
        If _exportWindow.ShowDialog(_mainWindow) <> DialogResult.OK Then
            _exportWindow.Dispose()
            Exit Sub
        End If

        Dim _saveDialog As New SaveFileDialog
        _saveDialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        _saveDialog.FileName = _iPod.Name & " Item List.txt"
        If _saveDialog.ShowDialog(_mainWindow) = DialogResult.OK Then
            If _exportWindow.rbComplete.Checked Then
                Dim _lines As New List(Of String)
                ' Every provider writes into the same temporary file, which is read back before
                ' the next provider overwrites it. A blank line goes in only once _lines holds
                ' something, so an empty first export adds no leading gap.
                Dim _partFile As String = System.IO.Path.GetTempFileName()
                For Each _provider As DataProvider In _dataProviders
                    _provider.ExportTrackList(_partFile, False)
                    If _lines.Count > 0 Then _lines.Add("")
                    _lines.AddRange(System.IO.File.ReadAllLines(_partFile))
                Next
                System.IO.File.Delete(_partFile)
                Try
                    System.IO.File.WriteAllLines(_saveDialog.FileName, _lines.ToArray())
                Catch ex As Exception
                    Dim _alert As New TaskDialog
                    _alert.ShowDialog("Could not export track list", "An error occured exporting track list" & vbNewLine & vbNewLine & "More Information: " & ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, True, "OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
                    _alert.Dispose()
                End Try
            Else
                ' The second argument is True for the visible-items choice; the complete list
                ' always passes False.
                sender.ExportTrackList(_saveDialog.FileName, _exportWindow.rbVisible.Checked)
            End If
        End If
        ' Cancelling the first window disposes it and leaves earlier; every other path disposes
        ' both dialogs here.
        _saveDialog.Dispose()
        _exportWindow.Dispose()
    End Sub
#End Region

End Class
