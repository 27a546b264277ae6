' Hosts the main document window. A source list on the left chooses which data provider view fills
' the main panel. Most menu items, the search field and the browse button then forward to
' whichever provider is held in _selectedProviderView. The form also acts as delegate for the
' source list table, the media player and the copy processor's status reporting: player state is
' mirrored onto the Controls menu items, and copy status goes into the title bar. Notifications on
' the document's centre reveal tracks and switch the summary panel, while the shared default
' centre rebuilds the ruleset menu, which CreateDocument fills for the first time after
' construction.
Imports SparkleDotNET

''' <summary>
''' Implements three callback interfaces so the source table, the media player and the copy status
''' reporter can call back into this form; provider data and the device are reached through
''' _controller.
''' </summary>
Public Class MainWindow
    Implements KNControls.KNTableViewDelegate
    Implements MediaPlayerDelegate
    Implements StatusDelegate

    ''' <summary>
    ''' The media player callbacks below only copy player state onto menu items and keep no state of
    ''' their own, so each menu item shows the last value the player pushed.
    ''' </summary>
    Public Sub NextTrackEnabaledState(ByVal value As Boolean) Implements MediaPlayerDelegate.NextTrackEnabaledState
        NextTrackToolStripMenuItem.Enabled = value
    End Sub

    Public Sub PlayPauseEnabledState(ByVal value As Boolean) Implements MediaPlayerDelegate.PlayPauseEnabledState
        PlayPauseToolStripMenuItem.Enabled = value
    End Sub

    Public Sub PreviousTrackEnabledState(ByVal value As Boolean) Implements MediaPlayerDelegate.PreviousTrackEnabledState
        PreviousTrackToolStripMenuItem.Enabled = value
    End Sub

    Public Sub ShuffleCheckedState(ByVal value As Boolean) Implements MediaPlayerDelegate.ShuffleCheckedState
        ShuffleToolStripMenuItem.Checked = value
    End Sub

    Public Sub ShowCurrentLocationEnabledState(ByVal value As Boolean) Implements MediaPlayerDelegate.ShowCurrentLocationEnabledState
        ShowCurrentTrackToolStripMenuItem.Enabled = value
    End Sub

    Public Sub RepeatMode(ByVal value As KNMediaPlayer.RepeatMode) Implements MediaPlayerDelegate.RepeatMode
        ' Each item is checked only when its mode matches, so one of the three is checked for any
        ' of these modes and none for any other value.
        RepeatOffToolStripMenuItem.Checked = (value = KNMediaPlayer.RepeatMode.kRepeatOff)
        RepeatOneToolStripMenuItem.Checked = (value = KNMediaPlayer.RepeatMode.kRepeatOne)
        RepeatAllToolStripMenuItem.Checked = (value = KNMediaPlayer.RepeatMode.kRepeatAll)
    End Sub

    'Status Delegate
    Public Delegate Sub TitleTextDelegate(ByVal _statusText As String)
    ''' <summary>
    ''' This can be called off the UI thread. Invoke re-enters this same method on the thread that
    ''' owns the form, because form properties such as Text must be set from that thread.
    ''' </summary>
    Private Sub SetStatusText(ByVal _statusText As String) Implements StatusDelegate.SetStatusText
        If InvokeRequired Then
            Dim d As New TitleTextDelegate(AddressOf SetStatusText)
            Me.Invoke(d, New Object() {_statusText})
        Else
            ' Assign the value to the control
            If Not _statusText Is Nothing Then
                Text = _statusText
            Else
                ' Passing Nothing restores the default title held in _titleText, so a status
                ' message ends by sending Nothing.
                Text = _titleText
            End If
        End If
    End Sub

    'KNControls Table View Delegate
    Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked
        ' Returning None for every header click keeps tables using this delegate unsorted,
        ' whatever order the view suggests.
        Return SortOrder.None
    End Function

    ''' <summary>
    ''' Rows holds the selected source-list rows, and only the first one is used. Row numbers map to
    ''' providers in the same layout that ShouldSelectRow and TrackShouldBeShown assume.
    ''' </summary>
    Sub SourceChanged(ByVal Rows As System.Collections.ArrayList) Handles SourceList.SelectionChanged
        If Not Rows Is Nothing AndAlso Rows.Count > 0 Then
            ' Row 0 is a heading above the top-level providers, so subtracting one turns rows into
            ' provider indexes. With three top-level providers, rows 1 to 3 give indexes 0 to 2,
            ' and a selection of row 0 gives -1, which the next test ignores.
            Dim rowIndex As Integer = CInt(Rows.Item(0)) - 1
            Dim i As Integer = 0

            If rowIndex <> -1 Then
                If rowIndex < _controller.DataProviders.Length Then
                    ' Selecting the provider already shown does nothing, so its search text and
                    ' browse state survive a repeated click.
                    If Not ReferenceEquals(_selectedProviderView, _controller.DataProviders(rowIndex)) Then
                        ' Only one provider view is hosted at a time. The search text is cleared
                        ' before _selectedProviderView changes, so the TextChanged handler sends
                        ' the empty string to the outgoing provider.
                        KnPanelMain.Controls.Clear()
                        KnSearchfield1.Text = String.Empty

                        _selectedProviderView = _controller.DataProviders(rowIndex)
                        KnPanelMain.Controls.Add(_selectedProviderView)
                        _selectedProviderView.Dock = DockStyle.Fill
                        ' The browse button follows the new provider's AllowsBrowse, and
                        ' UpdateInterface lets the provider refresh its view.
                        KnBrowseButton1.Enabled = CType(_selectedProviderView, DataProvider).AllowsBrowse()
                        CType(_selectedProviderView, DataProvider).UpdateInterface()
                    End If
                Else
                    ' Rows past the top-level providers belong to sub-provider groups, each taking
                    ' one heading row plus one row per provider, and i holds the index of the
                    ' current group's heading. Example with 3 top-level providers and a first
                    ' group of 2: rowIndex 3 is its heading, 4 and 5 map to Providers(0) and
                    ' Providers(1), and rowIndex 6 moves i to 3 + 2 + 1 = 6, the next group's
                    ' heading.
                    i = _controller.DataProviders.Length
                    For Each Provider As DataSubProvider In _controller.DataSubProviders
                        If rowIndex <= i + Provider.Providers.Length Then
                            ' A group heading selects nothing and leaves the current view in
                            ' place.
                            If rowIndex = i Then
                                ' Do Nothing
                            ElseIf Not ReferenceEquals(_selectedProviderView, Provider.Providers(rowIndex - i - 1)) Then
                                ' The same ordering as the top-level branch applies: the field is
                                ' cleared while the previous provider is still selected.
                                KnSearchfield1.Text = String.Empty
                                _selectedProviderView = Provider.Providers(rowIndex - i - 1)
                                KnPanelMain.Controls.Clear()
                                KnPanelMain.Controls.Add(_selectedProviderView)
                                _selectedProviderView.Dock = DockStyle.Fill
                                CType(_selectedProviderView, DataProvider).UpdateInterface()
                                KnBrowseButton1.Enabled = CType(_selectedProviderView, DataProvider).AllowsBrowse()
                            End If
                            ' Stop at the containing group so i is not advanced past it.
                            Exit For
                        Else
                            i += Provider.Providers.Length + 1
                        End If
                    Next
                End If

                ' The menu titles follow whatever provider is now shown. After a heading click,
                ' that is still the previous one.
                QueueAllToolStripMenuItem.Text = "Queue All " & CType(_selectedProviderView, DataProvider).ProviderName()
                UnqueueAllToolStripMenuItem.Text = "Unqueue All " & CType(_selectedProviderView, DataProvider).ProviderName()
            End If
        End If
    End Sub

    ''' <summary>
    ''' For the source list, this blocks row 0 and the row just after the top-level providers, the
    ''' two headings that SourceChanged maps to -1 and to the first group's heading. Rows in other
    ''' tables are always selectable.
    ''' </summary>
    Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        If ReferenceEquals(tableView, SourceList) Then
            ' With 3 top-level providers, rows 0 and 4 return False and every other row returns
            ' True.
            If rowIndex = 0 Or rowIndex - 1 = _controller.DataProviders.Length Then
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function

    'Notification Delegates
    Private Sub myRulesetChangedListener(ByRef notification As KNControls.KNNotification)
        ' Rebuilds the Apply Ruleset submenu from scratch whenever the shared ruleset list
        ' changes. The notification argument is never read, which is why CreateDocument can pass
        ' Nothing.
        ApplyRulesetToolStripMenuItem.DropDownItems.Clear()
        If RulesetsController.SharedInstance().Rulesets.Length > 0 Then
            For Each __ruleset As RuleSet In RulesetsController.SharedInstance().Rulesets
                Dim RulesetMenuItem As New ToolStripMenuItem(__ruleset.ToString(), Nothing, AddressOf ApplyRulesetRuleset_Click)
                ' Only the first ten rulesets get a shortcut. Positions 0 to 8 map to Ctrl+1
                ' through Ctrl+9 and position 9 to Ctrl+0, following the order of the number row.
                ' Later rulesets appear without a shortcut.
                If Array.IndexOf(RulesetsController.SharedInstance().Rulesets, __ruleset) <= 9 Then
                    Dim key As System.Windows.Forms.Keys = Windows.Forms.Keys.D0
                    Select Case Array.IndexOf(RulesetsController.SharedInstance().Rulesets, __ruleset)
                        Case 0
                            key = Windows.Forms.Keys.D1
                        Case 1
                            key = Windows.Forms.Keys.D2
                        Case 2
                            key = Windows.Forms.Keys.D3
                        Case 3
                            key = Windows.Forms.Keys.D4
                        Case 4
                            key = Windows.Forms.Keys.D5
                        Case 5
                            key = Windows.Forms.Keys.D6
                        Case 6
                            key = Windows.Forms.Keys.D7
                        Case 7
                            key = Windows.Forms.Keys.D8
                        Case 8
                            key = Windows.Forms.Keys.D9
                        Case 9
                            key = Windows.Forms.Keys.D0
                    End Select
                    RulesetMenuItem.ShortcutKeys = Windows.Forms.Keys.Control Or key
                End If

                ' The Tag carries the ruleset, so the shared ApplyRulesetRuleset_Click handler
                ' knows which one to apply.
                RulesetMenuItem.Tag = __ruleset
                ApplyRulesetToolStripMenuItem.DropDownItems.Add(RulesetMenuItem)
            Next
        Else
            ' With no rulesets, a disabled placeholder keeps the submenu from opening empty.
            Dim RulesetMenuItem As New ToolStripMenuItem("No Rulesets")
            RulesetMenuItem.Enabled = False
            ApplyRulesetToolStripMenuItem.DropDownItems.Add(RulesetMenuItem)
        End If
    End Sub

    ''' <summary>
    ''' This is the label drawn under the search field by KnPanelTop_Paint. Change it through
    ''' SearchLabel so the panel repaints.
    ''' </summary>
    Private _strSearch As String = "Search"
    ''' <summary>
    ''' Text centred in the bottom panel. Set it through BottomStatusString so the panel repaints.
    ''' </summary>
    Private _strBottomStatus As String = ""
    Private _core As PUCore.PUCore
    Private _iPodInfoWindow As iPodInfoWindow

    ''' <summary>
    ''' Title restored by SetStatusText when it receives Nothing.
    ''' </summary>
    Private _titleText As String = "Music Rescue 4"
    ''' <summary>
    ''' Set to True by TrackShouldBeShown just before the source list reloads.
    ''' </summary>
    Private _expandPlaylists As Boolean = True

    ''' <summary>
    ''' Backing field for DisconnectionNotice.
    ''' </summary>
    Private _disconnectionClose As Boolean = False

    ''' <summary>
    ''' Built on the first copy request and reused by later ones.
    ''' </summary>
    Private _copyProcessor As CopyProcessor

    'Notification Listeners
    Private Sub TrackShouldBeShown(ByRef notification As KNControls.KNNotification)
        ' Selects the source-list row of the provider named in a player notification. The
        ' notification must carry a DataProvider under the key "provider", or the lookup or cast
        ' fails.
        Dim properties As Dictionary(Of String, Object) = notification.Properties
        Dim provider As DataProvider = CType(properties("provider"), DataProvider)

        If Array.IndexOf(_controller.DataProviders, provider) <> -1 Then
            If Array.IndexOf(_controller.DataProviders, provider) <> -1 Then
                ' A top-level provider at index k sits on row k + 1 because row 0 is a heading;
                ' setting the row raises SelectionChanged, which swaps the view.
                SourceList.SetSelectedRow(Array.IndexOf(_controller.DataProviders, provider) + 1)
                Exit Sub
            End If
        End If

        For Each Prov As DataSubProvider In _controller.DataSubProviders
            If Array.IndexOf(Prov.Providers, provider) <> -1 Then
                _expandPlaylists = True
                ' The list is reloaded before the row is selected so the selection lands on the
                ' refreshed rows.
                SourceList.ReloadData()
                ' Sub-provider rows start after the top-level rows and the heading between them.
                ' With 3 top-level providers, Providers(0) of a group goes to row 3 + 2 + 0 = 5,
                ' which SourceChanged turns into rowIndex 4 and then Providers(4 - 3 - 1).
                SourceList.SetSelectedRow(_controller.DataProviders.Length + 2 + Array.IndexOf(Prov.Providers, provider))
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' The album art and selection summary views are created with the form. The constructor
    ''' attaches them to the document notification centre and hands them to the summary panel.
    ''' </summary>
    Private _SelectionSummaryView As New KNSelectionSummaryView
    Private _AlbumArtView As New KNArtworkView

    ''' <summary>
    ''' This stays Nothing if the player fails to construct in MainWindow_Load, so every player menu
    ''' handler checks it before use.
    ''' </summary>
    Private _MediaPlayerView As KNMediaPlayer

    ''' <summary>
    ''' The provider view currently hosted in KnPanelMain. Handlers cast it to DataProvider, so
    ''' anything placed here must be both a Control and a DataProvider.
    ''' </summary>
    Private _selectedProviderView As Control

    ''' <summary>
    ''' Source of providers, sub-providers, the device and its profile. It is set once in the
    ''' constructor.
    ''' </summary>
    Private _controller As MainWindowController

    Private Sub PlayMediaNotification(ByRef _Notification As KNControls.KNNotification)
        ' Switches the summary panel to the player only when the preference asks for it and the
        ' player is not already shown, which avoids a redundant mode change.
        If Preferences.SharedInstance().GetBool("GeneralSwitchToMediaPlayer") AndAlso _
        KnSummaryPanel1.SummaryPanelMode <> KNSummaryPanel.SummaryPanelModeEnum.kSummaryPanelMediaPlayer Then
            KnSummaryPanel1.SummaryPanelMode = KNSummaryPanel.SummaryPanelModeEnum.kSummaryPanelMediaPlayer
        End If
    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        StartupController.SharedInstance().Launch()
    End Sub

    Private Sub GetInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetInfoToolStripMenuItem.Click
        CType(_selectedProviderView, DataProvider).GetInfo()
    End Sub

    Private Sub GetIPodInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetIPodInfoToolStripMenuItem.Click
        ' One info window is reused while it is open, and a new one is made once it has been
        ' closed and disposed.
        If _iPodInfoWindow Is Nothing OrElse _iPodInfoWindow.IsDisposed Then
            _iPodInfoWindow = New iPodInfoWindow()
        End If

        ' Setting Owner keeps the info window above this one; Show is given the device whose
        ' details it displays.
        _iPodInfoWindow.Owner = Me
        _iPodInfoWindow.Focus()
        _iPodInfoWindow.Show(_controller.iPod)
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        _controller.exportTracks(CType(_selectedProviderView, DataProvider))
    End Sub

    Private Sub LastResortCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LastResortCopyToolStripMenuItem.Click
        ' Modal dialogs are disposed explicitly because closing a form shown with ShowDialog does
        ' not dispose it.
        Dim lastResortDialog As LastResortWindow = New LastResortWindow
        lastResortDialog.ShowDialog()
        lastResortDialog.Dispose()
    End Sub

    Private Sub BeginCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeginCopyToolStripMenuItem.Click
        ' The menu item and the copy button share one code path.
        btnCopy_click(sender, e)
    End Sub

    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Try
            ' If Exit throws, ExitThread ends this thread's message loop instead.
            Application.Exit()
        Catch ex As Exception
            Application.ExitThread()
        End Try
    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        ' The selection commands act on the provider currently shown and rely on one having been
        ' selected.
        CType(_selectedProviderView, DataProvider).SelectAll()
    End Sub

    Private Sub DeselectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeselectToolStripMenuItem.Click
        CType(_selectedProviderView, DataProvider).Deselect()
    End Sub

    Private Sub InvertSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InvertSelectionToolStripMenuItem.Click
        CType(_selectedProviderView, DataProvider).InvertSelection()
    End Sub

    Private Sub EditPresetsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditPresetsToolStripMenuItem.Click
        PresetEditorWindow.Owner = Me
        ' Centres the editor over this window. With Left 100, Width 800 and an editor 400 wide,
        ' its Left becomes 100 + (400 - 200) = 300; Top is worked out the same way from the
        ' heights.
        PresetEditorWindow.Left = Left + CInt((Width / 2) - (PresetEditorWindow.Width / 2))
        PresetEditorWindow.Top = Top + CInt((Height / 2) - (PresetEditorWindow.Height / 2))

        PresetEditorWindow.Show()
        PresetEditorWindow.BringToFront()
    End Sub

    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click
        ' Show followed by BringToFront raises the window if it is already open instead of leaving
        ' it behind.
        PreferencesWindow.Show()
        PreferencesWindow.BringToFront()

    End Sub

    Private Sub PlayPauseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayPauseToolStripMenuItem.Click
        ' The Controls menu items forward to the player only when it exists; the player reports
        ' back through the state callbacks at the top of the class.
        If Not _MediaPlayerView Is Nothing Then _MediaPlayerView.PlayPauseClicked()
    End Sub

    Private Sub NextTrackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextTrackToolStripMenuItem.Click
        If Not _MediaPlayerView Is Nothing Then _MediaPlayerView.NextTrackClicked()
    End Sub

    Private Sub PreviousTrackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreviousTrackToolStripMenuItem.Click
        If Not _MediaPlayerView Is Nothing Then _MediaPlayerView.PreviousTrackClicked()
    End Sub

    Private Sub ShuffleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShuffleToolStripMenuItem.Click
        If Not _MediaPlayerView Is Nothing Then _MediaPlayerView.ShuffleClicked()
    End Sub

    Private Sub RepeatOffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepeatOffToolStripMenuItem.Click
        If Not _MediaPlayerView Is Nothing Then _MediaPlayerView.RepeatOffClicked()
    End Sub

    Private Sub RepeatOneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepeatOneToolStripMenuItem.Click
        If Not _MediaPlayerView Is Nothing Then _MediaPlayerView.RepeatOneClicked()
    End Sub

    Private Sub RepeatAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepeatAllToolStripMenuItem.Click
        If Not _MediaPlayerView Is Nothing Then _MediaPlayerView.RepeatAllClicked()
    End Sub

    Private Sub ShowCurrentTrackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowCurrentTrackToolStripMenuItem.Click
        If Not _MediaPlayerView Is Nothing Then _MediaPlayerView.ShowCurrentTrackClicked()
    End Sub

    Private Sub QuickRuleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuickRuleToolStripMenuItem.Click
        Dim ruleWindow As QuickRuleWindow = New QuickRuleWindow
        ruleWindow.Owner = Me
        ' The dialog is centred horizontally over this window and positioned vertically from the
        ' window's height and its own.
        ruleWindow.Left = Left + CInt((Width / 2) - (ruleWindow.Width / 2))
        ruleWindow.Top = Top + CInt((Height / 2) - ruleWindow.Height)

        ' ShowDialog blocks until the dialog closes. QuickRuleSet is read afterwards, and when it
        ' is Nothing no rule is applied.
        ruleWindow.ShowDialog(_controller.iPod)
        If Not ruleWindow.QuickRuleSet Is Nothing Then
            ApplyRuleset(ruleWindow.QuickRuleSet)
        End If
        ruleWindow.Dispose()
    End Sub

    Private Sub BuildRulesetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuildRulesetToolStripMenuItem.Click
        RulesetWindow.Owner = Me
        RulesetWindow.Left = Left + CInt((Width / 2) - (RulesetWindow.Width / 2))
        RulesetWindow.Top = Top + CInt((Height / 2) - (RulesetWindow.Height / 2))

        ' The ruleset builder is non-modal and receives the device; rulesets it saves reach the
        ' menu through the ruleset-changed notification.
        RulesetWindow.Show(_controller.iPod)
        RulesetWindow.BringToFront()
    End Sub

    Private Sub ApplyRulesetRuleset_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The TypeOf check guards the cast, and the ruleset comes from the Tag set when the
        ' submenu was built.
        If TypeOf sender Is ToolStripMenuItem Then
            ApplyRuleset(CType(CType(sender, ToolStripMenuItem).Tag, RuleSet))
        End If
    End Sub

    Private Sub ApplyRule0ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyRule0ToolStripMenuItem.Click
        ' Applies whichever ruleset is first in the shared list at the time of the click.
        ApplyRuleset(RulesetsController.SharedInstance().Rulesets(0))
    End Sub

    Private Sub QueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueAllToolStripMenuItem.Click
        ' After queued state changes, UpdateInterface is called so the provider's view shows the
        ' new state.
        If _selectedProviderView IsNot Nothing Then
            CType(_selectedProviderView, DataProvider).QueueAll()
            CType(_selectedProviderView, DataProvider).UpdateInterface()
        End If
    End Sub

    Private Sub UnqueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnqueueAllToolStripMenuItem.Click
        CType(_selectedProviderView, DataProvider).UnqueueAll()
        CType(_selectedProviderView, DataProvider).UpdateInterface()
    End Sub

    Private Sub UnqueueSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnqueueSelectionToolStripMenuItem.Click
        If _selectedProviderView IsNot Nothing Then
            ' QueueSelection takes the target state: False unqueues the selected tracks and True
            ' queues them.
            CType(_selectedProviderView, DataProvider).QueueSelection(False)
            CType(_selectedProviderView, DataProvider).UpdateInterface()
        End If
    End Sub

    Private Sub QueueSelectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueSelectionToolStripMenuItem.Click
        If _selectedProviderView IsNot Nothing Then
            CType(_selectedProviderView, DataProvider).QueueSelection(True)
            CType(_selectedProviderView, DataProvider).UpdateInterface()
        End If
    End Sub

    Private Sub RescanITunesLibraryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RescanITunesLibraryToolStripMenuItem.Click
        ' If scanning is turned off, the user is asked first. Button 1 is Enable Scanning and
        ' stores the preference; any other result returns without scanning.
        If Preferences.SharedInstance().GetBool("StartupScaniTunes") = False Then
            Dim _taskDialog As TaskDialog = New TaskDialog
            Dim scanChoice As TaskDialog.CustomDialogResult = CType(_taskDialog.ShowDialog("iTunes Library scanning is currently disabled", "iTunes Library scanning has to be enabled for you to continue, would you like to enabled it?", TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Information, False, "&Enable Scanning", "&Cancel", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue"), TaskDialog.CustomDialogResult)
            _taskDialog.Dispose()
            Select Case scanChoice
                Case TaskDialog.CustomDialogResult.DialogButton1
                    Preferences.SharedInstance().SetValue("StartupScaniTunes", True)
                Case Else
                    Exit Sub
            End Select
        End If

        ' The preference is read again so a scan starts only when it is on after any prompt.
        If Preferences.SharedInstance().GetBool("StartupScaniTunes") Then
            iTunesController.SharedInstance().scanLibrary(False)
        End If
    End Sub

    Private Sub ResetStatusCacheToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetStatusCacheToolStripMenuItem.Click
        ' Asks for confirmation before the controller clears the copied-track record kept in the
        ' device profile.
        Dim resetDialog As TaskDialog = New TaskDialog

        If resetDialog.ShowDialog("Are you sure you want to reset track statuses?", "Music Rescue holds a list of the tracks that have been copied from this iPod in the iPod profile." & vbCrLf & vbCrLf & "Resetting this cache will mark all tracks as uncopied which may cause tracks previously copied to this computer using Music Rescue to be overwritten or duplicated.", TaskDialog.Buttons.TwoButtons, TaskDialog.MessageType.Question, False, "&Cancel", "&Reset", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue") = DialogResult.Cancel Then
            _controller.ResetStatusCache()
        End If
    End Sub

    Private Sub ShowCopyLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowCopyLogToolStripMenuItem.Click
        CopyLogsWindow.Owner = Me
        CopyLogsWindow.Left = Left + CInt((Width / 2) - (CopyLogsWindow.Width / 2))
        CopyLogsWindow.Top = Top + CInt((Height / 2) - (CopyLogsWindow.Height / 2))

        CopyLogsWindow.Show()
        CopyLogsWindow.BringToFront()
    End Sub

    Private Sub ShowRuntimeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowRuntimeToolStripMenuItem.Click
        RuntimeInformationWindow.Show()
        RuntimeInformationWindow.BringToFront()
    End Sub

    Private Sub MusicRescueHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicRescueHelpToolStripMenuItem.Click
        ' Builds the help path from the program folder, adding a separator only when one is
        ' missing, so the joined path has a single backslash.
        Dim helpLocation As String = My.Application.Info.DirectoryPath

        If Strings.Right(helpLocation, 1) <> "\" Then helpLocation = helpLocation & "\"

        helpLocation = helpLocation & "Resources\Help\index.html"

        Try
            ' A local help file is opened when present, with an online page as fallback. Errors
            ' from starting a viewer are swallowed so they cannot end the program.
            If System.IO.File.Exists(helpLocation) Then
                System.Diagnostics.Process.Start(helpLocation)
            Else
                System.Diagnostics.Process.Start("http://www.vendor.example/go?location=musicrescuewinhelp")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MusicRescueWebsiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicRescueWebsiteToolStripMenuItem.Click
        ' Failures to open the browser are swallowed so the menu click cannot raise an error.
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/products/musicrescue/")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MusicToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicToolStripMenuItem.Click
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example/go?location=musicrescuesupport")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        ' A covered profile just reports whom it is registered to; an uncovered one opens the
        ' registration window.
        If RegistrationController.SharedInstance().ProfileHasLicenseCover(_controller.iPodProfile) Then
            Dim UserRegistrationString As String = Nothing
            UserRegistrationString = Preferences.SharedInstance().GetString("ComputerRegistrationName")
            ' IsNullOrWhiteSpace treats blank names as missing, so the fallback order is the
            ' computer's registration name, the profile's registration name, its local
            ' registration name, then Unknown.
            If String.IsNullOrWhiteSpace(UserRegistrationString) Then
                UserRegistrationString = _controller.iPodProfile.RegistrationName
            End If
            If String.IsNullOrWhiteSpace(UserRegistrationString) Then
                UserRegistrationString = _controller.iPodProfile.LocalRegistrationName
            End If
            If String.IsNullOrWhiteSpace(UserRegistrationString) Then
                UserRegistrationString = "Unknown"
            End If

            Dim __taskDialog As TaskDialog = New TaskDialog
            __taskDialog.ShowDialog("Licensed", "This application is registered to " & UserRegistrationString & ".", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Information, False, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
        Else
            Dim _window As CopyingRegisterWindow = New CopyingRegisterWindow
            _window.ShowDialog()
            _window.Dispose()
        End If
    End Sub

    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        ' Update checks go through the shared updater of the imported SparkleDotNET library.
        Dim centre As SUUpdater = SUUpdater.SharedUpdater()
        centre.CheckForUpdates()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim aboutDialog As New AboutWindow
        aboutDialog.ShowDialog()
        aboutDialog.Dispose()
    End Sub

    Private Sub KnBrowseButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnBrowseButton1.Click
        ' Browse is toggled only for providers that allow it, matching the enabled state set on
        ' the button in SourceChanged.
        If (CType(_selectedProviderView, DataProvider).AllowsBrowse()) Then
            CType(_selectedProviderView, DataProvider).ToggleBrowse()
        End If
    End Sub

    Private Sub KnSearchfield1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KnSearchfield1.TextChanged
        ' Every text change is forwarded to the current provider, including the clearing done by
        ' SourceChanged and by the SearchString setter.
        CType(_selectedProviderView, DataProvider).SearchStringChanged(KnSearchfield1.Text)
    End Sub

#Region "Window Dragging"
    Dim dragOffsetX, dragOffsetY As Integer
    Private Sub KnPanelTop_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KnPanelTop.MouseDown
        ' Records where the cursor is relative to the window's corner, in screen coordinates.
        ' Example: window at (100, 50) and click at (130, 60) give an offset of (30, 10).
        dragOffsetX = Control.MousePosition.X - Me.Location.X
        dragOffsetY = Control.MousePosition.Y - Me.Location.Y
    End Sub

    Private newPoint As Point = New Point

    Private Sub KnPanelTop_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KnPanelTop.MouseMove
        If e.Button = MouseButtons.Left Then
            ' While the left button is held, the window moves so the grabbed point stays under the
            ' cursor: with the offset above, a cursor at (200, 90) puts the window at (170, 80).
            newPoint = Control.MousePosition
            newPoint.X -= (dragOffsetX)
            newPoint.Y -= (dragOffsetY)
            Me.Location = newPoint
        End If
    End Sub
#End Region

    Private Sub KnPanelTop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles KnPanelTop.Paint
        ' Fonts and brushes are created for each paint and disposed at the end so GDI objects do
        ' not pile up between repaints.
        Dim headerFont As Font = New Font("Tahoma", 9, FontStyle.Bold)
        Dim detailFont As Font = New Font("Tahoma", 8, FontStyle.Regular)

        Dim shadowBrush As SolidBrush = New SolidBrush(Color.FromArgb(100, 255, 255, 255))
        Dim textBrush As SolidBrush = New SolidBrush(Color.Black)

        ' A disabled window draws gray text; the black brush is disposed before it is replaced.
        If Not Enabled Then
            textBrush.Dispose()
            textBrush = New SolidBrush(Color.Gray)
        End If

        ' The two-line top edge, dark over light, is drawn only when the clip touches the first
        ' two pixel rows.
        If e.ClipRectangle.IntersectsWith(New Rectangle(0, 0, KnPanelTop.Width, 2)) Then
            ' Top Edge
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
            e.Graphics.DrawLine(Pens.GhostWhite, e.ClipRectangle.X, 1, e.ClipRectangle.X + e.ClipRectangle.Width, 1)
        End If

        ' The label is centred under the search field. With the field at Left 500, Width 160 and a
        ' label 40 wide, the text starts at x 560, 6 pixels below the field. A translucent white
        ' shadow is drawn first, one pixel right and down, at x 561.
        If e.ClipRectangle.IntersectsWith(New Rectangle(New Point(1 + CInt((Me.KnSearchfield1.Left + Me.KnSearchfield1.Width / 2) - (e.Graphics.MeasureString(_strSearch, detailFont).Width / 2)), Me.KnSearchfield1.Top + Me.KnSearchfield1.Height + 7), e.Graphics.MeasureString(_strSearch, detailFont).ToSize())) Then
            ' Draw the drop shadow
            e.Graphics.DrawString(_strSearch, detailFont, shadowBrush, 1 + CInt((Me.KnSearchfield1.Left + Me.KnSearchfield1.Width / 2) - (e.Graphics.MeasureString(_strSearch, detailFont).Width / 2)), Me.KnSearchfield1.Top + Me.KnSearchfield1.Height + 7)

            ' Draw the text
            e.Graphics.DrawString(_strSearch, detailFont, textBrush, CInt((Me.KnSearchfield1.Left + Me.KnSearchfield1.Width / 2) - (e.Graphics.MeasureString(_strSearch, detailFont).Width / 2)), Me.KnSearchfield1.Top + Me.KnSearchfield1.Height + 6)
        End If

        ' Every object created above is disposed here; this includes headerFont, although this
        ' paint draws nothing with it.
        headerFont.Dispose()
        detailFont.Dispose()
        shadowBrush.Dispose()
        textBrush.Dispose()
    End Sub

    Private Sub KnPanelBottom_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KnPanelBottom.MouseDown
        ' The bottom panel drags the window exactly like the top panel, sharing the same offset
        ' fields.
        KnPanelTop_MouseDown(sender, e)
    End Sub

    Private Sub KnPanelBottom_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles KnPanelBottom.MouseMove
        KnPanelTop_MouseMove(sender, e)
    End Sub

    Private Sub KnPanelBottom_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles KnPanelBottom.Paint
        ' Draws the top and bottom edges only where the clip touches them, then centres the status
        ' text.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim detailFont As Font = New Font("Tahoma", 8, FontStyle.Regular)

        Dim shadowBrush As SolidBrush = New SolidBrush(Color.FromArgb(100, 255, 255, 255))
        Dim textBrush As SolidBrush = New SolidBrush(Color.Black)

        ' Top edge lines are drawn like the top panel's, and the bottom edge is one dark line on
        ' the last pixel row.
        If e.ClipRectangle.IntersectsWith(New Rectangle(0, 0, KnPanelBottom.Width, 2)) Then
            ' Top Edge
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
            e.Graphics.DrawLine(Pens.GhostWhite, 0, 1, e.ClipRectangle.X + e.ClipRectangle.Width, 1)
        End If
        If e.ClipRectangle.IntersectsWith(New Rectangle(0, KnPanelBottom.Height - 2, KnPanelBottom.Width, 1)) Then
            ' Bottom Edge
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, KnPanelBottom.Height - 1, e.ClipRectangle.X + e.ClipRectangle.Width, KnPanelBottom.Height - 1)
        End If

        ' The status text is centred on both axes with the same one-pixel translucent shadow as
        ' the search label, and is gray when the window is disabled.
        If Not Enabled Then
            textBrush.Dispose()
            textBrush = New SolidBrush(Color.Gray)
        End If

        ' Draw the drop shadow
        e.Graphics.DrawString(_strBottomStatus, detailFont, shadowBrush, 1 + CInt((KnPanelBottom.Width / 2) - (e.Graphics.MeasureString(_strBottomStatus, detailFont).Width / 2)), 1 + CInt((KnPanelBottom.Height / 2) - (e.Graphics.MeasureString(_strBottomStatus, detailFont).Height / 2)))

        ' Draw the text
        e.Graphics.DrawString(_strBottomStatus, detailFont, textBrush, CInt((KnPanelBottom.Width / 2) - (e.Graphics.MeasureString(_strBottomStatus, detailFont).Width / 2)), CInt((KnPanelBottom.Height / 2) - (e.Graphics.MeasureString(_strBottomStatus, detailFont).Height / 2)))

        detailFont.Dispose()
        shadowBrush.Dispose()
        textBrush.Dispose()
    End Sub

    Private Sub KnPanelBottom_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles KnPanelBottom.Resize
        ' The text is centred on the panel's size, so the whole panel is redrawn on resize rather
        ' than only the newly exposed area.
        KnPanelBottom.Invalidate()
    End Sub

    ''' <summary>
    ''' The setter invalidates the top panel so the new label is drawn.
    ''' </summary>
    Public Property SearchLabel() As String
        Get
            Return _strSearch
        End Get
        Set(ByVal Value As String)
            _strSearch = Value
            KnPanelTop.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Setting this raises TextChanged, which forwards the text to the current provider as a
    ''' search.
    ''' </summary>
    Public Property SearchString() As String
        Get
            Return KnSearchfield1.Text
        End Get
        Set(ByVal Value As String)
            KnSearchfield1.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' These state properties read and write the menu items directly, so there is no separate field
    ''' to keep in step.
    ''' </summary>
    Public Property DeselectState() As Boolean
        Get
            Return DeselectToolStripMenuItem.Enabled
        End Get
        Set(ByVal Value As Boolean)
            DeselectToolStripMenuItem.Enabled = Value
        End Set
    End Property

    Public Property GetInfoState() As Boolean
        Get
            Return GetInfoToolStripMenuItem.Enabled
        End Get
        Set(ByVal Value As Boolean)
            GetInfoToolStripMenuItem.Enabled = Value
        End Set
    End Property

    Public Property InvertState() As Boolean
        Get
            Return InvertSelectionToolStripMenuItem.Enabled
        End Get
        Set(ByVal Value As Boolean)
            InvertSelectionToolStripMenuItem.Enabled = Value
        End Set
    End Property

    Public Property SelectAllState() As Boolean
        Get
            Return SelectAllToolStripMenuItem.Enabled
        End Get
        Set(ByVal Value As Boolean)
            SelectAllToolStripMenuItem.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter invalidates the bottom panel so the new status text appears.
    ''' </summary>
    Public Property BottomStatusString() As String
        Get
            Return _strBottomStatus
        End Get
        Set(ByVal Value As String)
            _strBottomStatus = Value
            KnPanelBottom.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A plain flag with no side effect when set.
    ''' </summary>
    Public Property DisconnectionNotice() As Boolean
        Get
            Return _disconnectionClose
        End Get
        Set(ByVal Value As Boolean)
            _disconnectionClose = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of the provider view hosted in the main panel.
    ''' </summary>
    Public ReadOnly Property SelectedProviderView() As Control
        Get
            Return _selectedProviderView
        End Get
    End Property

    Public Sub New(ByVal _controller As MainWindowController, ByRef _documentNotificationCentre As KNControls.KNNotificationCentre)

        ' InitializeComponent has to run before any designer control below is touched.
        MyBase.New()
        ' Setup designer
        InitializeComponent()

        ' Window setup
        SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

        ' The parameter has the same name as the field, so Me. is needed to store it.
        Me._controller = _controller

        ' The controller supplies the source-list rows, and this form's ShouldSelectRow decides
        ' which of them can be selected.
        SourceList.DataSource = _controller
        SourceList.TableDelegate = Me
        SourceList.CornerCell = New KNControls.KNLeopardCornerCell(False)

        ' Add columns to the source list
        Dim _column As KNControls.KNTableColumn
        ' A fixed 18-pixel expander column comes before the fixed 175-pixel source column, and
        ' users cannot resize either one.
        _column = New KNControls.KNTableColumn("expand", New KNExpandableCell())
        _column.Width = 18
        _column.MinimumSize = 18
        _column.UserResizable = False
        SourceList.AddColumn(_column)

        _column = New KNControls.KNTableColumn("source", New KNSourceListCell())
        _column.Width = 175
        _column.MinimumSize = 175
        _column.UserResizable = False
        SourceList.AddColumn(_column)

        ' Both summary views listen on this document's notification centre, not the shared default
        ' one.
        _AlbumArtView.NotificationCentre(_documentNotificationCentre)
        _SelectionSummaryView.NotificationCentre(_documentNotificationCentre)

        ' Notificaiton Observers
        KNControls.KNNotificationCentre.DefaultNotificationCentre().AddObserverForNotificationName(AddressOf myRulesetChangedListener, "RuleSetController_RuleSetsDidChange")

        ' The player asks for a track to be revealed, and providers announce playback so the
        ' summary panel can switch to the player.
        _documentNotificationCentre.AddObserverForNotificationName(AddressOf TrackShouldBeShown, "MediaPlayer_TrackShouldBeShown")
        _documentNotificationCentre.AddObserverForNotificationName(AddressOf PlayMediaNotification, "DataProvider_PlayMedia")

        ' Shortcut keys the designer cannot display
        PreferencesToolStripMenuItem.ShortcutKeys = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Oemcomma
        ' Shortcuts are assigned in code for keys the designer cannot display.
        BeginCopyToolStripMenuItem.ShortcutKeys = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Return
        NextTrackToolStripMenuItem.ShortcutKeys = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Right
        PreviousTrackToolStripMenuItem.ShortcutKeys = Windows.Forms.Keys.Control Or Windows.Forms.Keys.Left

        KnSummaryPanel1.SelectedProviderAlbumArtView = _AlbumArtView
        KnSummaryPanel1.SelectedProviderSelectionView = _SelectionSummaryView
        ' The summary panel is restored to the pane saved in the profile, which
        ' SummaryPanelChangedTo keeps updated.
        KnSummaryPanel1.LicenseSummaryPanel = New KNLicenseSummary(_controller.iPodProfile)
        KnSummaryPanel1.SummaryPanelMode = _controller.iPodProfile.SummaryPanelPane

        ' Without license cover, the registration dialog opens modally here, so the constructor
        ' does not return until it is closed.
        If RegistrationController.SharedInstance().ProfileHasLicenseCover(_controller.iPodProfile) = False Then
            Dim _window As CopyingRegisterWindow = New CopyingRegisterWindow
            _window.ShowDialog()
            _window.Dispose()
        End If
    End Sub

    Public Sub CreateDocument(ByVal _iPod As PUCore.iPod, ByVal _dataProviders() As DataProvider)
        ' Builds the ruleset menu for the first time; later changes arrive through the
        ' ruleset-changed notification.
        myRulesetChangedListener(Nothing)
    End Sub

    Private Sub MainWindow_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the form hands control to the controller.
        _controller.CloseMainWindow()
    End Sub

    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Construction errors are swallowed, which leaves _MediaPlayerView as Nothing and the
            ' summary panel without a player.
            _MediaPlayerView = New KNMediaPlayer()
        Catch ex As Exception

        End Try

        If Not _MediaPlayerView Is Nothing Then
            ' The player reports its state back through this form's delegate methods and listens
            ' on the document's centre.
            _MediaPlayerView.MediaPlayerDelegate = Me

            _MediaPlayerView.NotificationCentre(_controller.DocumentNotificationCentre)
            ' The player is told whether the controller's device is a PUCore.AFCiPod.
            _MediaPlayerView.IsAFCDevice = TypeOf _controller.iPod Is PUCore.AFCiPod

            KnSummaryPanel1.MediaPlayer = _MediaPlayerView
        End If
    End Sub

    Private Sub MainWindow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The search label is positioned from the search field, so the top panel is redrawn
        ' whenever the window resizes.
        KnPanelTop.Invalidate()
    End Sub

    Private Sub KnPanelSourceSummary_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles KnPanelSourceSummary.Paint
        ' Draws the right border and the top border only when the clip touches them.
        If e.ClipRectangle.IntersectsWith(New Rectangle(KnPanelSourceSummary.Width - 1, 0, 1, KnPanelSourceSummary.Height)) Then
            e.Graphics.DrawLine(Pens.DarkGray, KnPanelSourceSummary.Width - 1, e.ClipRectangle.Y, KnPanelSourceSummary.Width - 1, e.ClipRectangle.Y + e.ClipRectangle.Height)
        End If
        If e.ClipRectangle.IntersectsWith(New Rectangle(0, 0, KnPanelSourceSummary.Width, 1)) Then
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
        End If
    End Sub

    Private Sub KnSummaryPanel1_SummaryPanelChangedTo(ByVal PanelMode As KNSummaryPanel.SummaryPanelModeEnum) Handles KnSummaryPanel1.SummaryPanelChangedTo
        ' The chosen pane is saved to the profile so the constructor can restore it next time.
        _controller.iPodProfile.SummaryPanelPane = PanelMode
    End Sub

    Private Sub btnCopy_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.click
        ' The form is disabled before copying starts and is not re-enabled within this method.
        Me.Enabled = False

        ' UBound of the empty array is -1, so the first ReDim Preserve creates slot 0, and each
        ' non-null provider appends one task in provider order.
        Dim copyTasks As CopyTask() = {}

        For Each provider As DataCopier In _controller.DataProviders
            If Not provider Is Nothing Then
                ReDim Preserve copyTasks(UBound(copyTasks) + 1)
                copyTasks(UBound(copyTasks)) = provider.createTask()
            End If
        Next

        ' Only the first click builds the processor, giving it the tasks gathered at that time;
        ' later clicks reuse the existing processor.
        If _copyProcessor Is Nothing Then
            _copyProcessor = New CopyProcessor(_controller.iPod, copyTasks, Me)
            ' Copy status text arrives through SetStatusText on this form.
            _copyProcessor.StatusDelegate = Me
        End If
        _copyProcessor.showCopyConfig()
    End Sub

    Private Sub ApplyRuleset(ByVal _ruleset As RuleSet)
        ' The ruleset runs over every track of the device, then the shown provider refreshes so
        ' changed queue states appear.
        _ruleset.ApplyRulesetToTracks(_controller.iPod.Tracks)
        If Not _selectedProviderView Is Nothing Then CType(_selectedProviderView, DataProvider).UpdateInterface()
    End Sub

End Class
