' Configuration panel for an audio-recordings copy task: it lets the user pick a destination
' folder and choose whether copied files go into iTunes and into a named playlist, writing each
' choice straight back to the task object. The constructor loads up to eight recent folders from
' preferences, fills the destination combo, then mirrors the task's iTunes and playlist settings
' into the controls. The shared _isBeingSet flag stops the checkbox and text handlers from writing
' to the task while controls are changed in code. Browsing to a new folder updates the recent
' list, rebuilds the combo and rewrites the preference keys.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class KNAudioRecordingsCopyConfiguration
    Implements QuickRecoverView

    ''' <summary>
    ''' The task being configured; handlers read and write its settings directly rather than holding
    ''' their own copies.
    ''' </summary>
    Private _copyTask As AudioRecordingsCopyTask
    ''' <summary>
    ''' Re-entrancy guard: while True, the checkbox and playlist-name handlers skip writing to the
    ''' task, so changes made to controls in code are not taken as user edits.
    ''' </summary>
    Private _isBeingSet As Boolean = False
    ''' <summary>
    ''' Recent folders in preference-key order, index 0 oldest; starts empty so UBound is -1, and
    ''' holds at most eight entries.
    ''' </summary>
    Private _recentFolders() As CopyDestination = New CopyDestination() {}
    ''' <summary>
    ''' Current combo item, or the task's own destination when it had to be appended because no list
    ''' entry shared its path.
    ''' </summary>
    Private _selectedCopyDestination As CopyDestination


    Public Sub New(ByVal _copyTask As AudioRecordingsCopyTask)

        ' This call is required by the Windows Form Designer.
        Me._isBeingSet = True
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._copyTask = _copyTask

        ' Runs with _isBeingSet still True, so selecting the task's destination in the combo may
        ' set the iTunes checkbox without its handler touching the task; the assignments that
        ' follow then restore the checkbox from the task.
        ReloadRecentDirectoriesFromPreferences()
        PopulateComboCopyTo()

        ckboxAddToiTunes.Checked = _copyTask.ShouldAddToiTunes
        ' Checked only when both flags are set; ShouldRebuildPlaylists True with ShouldAddToiTunes
        ' False gives an unchecked box.
        ckBoxCreatePlaylist.Checked = _copyTask.ShouldRebuildPlaylists And _copyTask.ShouldAddToiTunes
        txtPlaylistName.Text = _copyTask.PlaylistName
        txtPlaylistName.Enabled = _copyTask.ShouldAddToiTunes And _copyTask.ShouldRebuildPlaylists

        ' The iTunes controls and the no-iTunes notice are shown as exact opposites, chosen once
        ' at construction.
        Me.pnliTunesControls.Visible = iTunesController.SharedInstance().iTunesIsInstalled()
        Me.pnlNoiTunes.Visible = Not Me.pnliTunesControls.Visible

        Me._isBeingSet = False

    End Sub

    ''' <summary>
    ''' The line runs 10 pixels below the label's top, from 2 pixels past the label's right end to
    ''' the label's left inset plus 5 short of the right edge.
    ''' </summary>
    Private Sub KNAudioRecordingsCopyConfiguration_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' We want to draw a line along the top of the screen that will visually distinguish this view from whoever contains it.
        e.Graphics.DrawLine(Pens.DarkGray, lbliTunes.Left + lbliTunes.Width + 2, lbliTunes.Top + 10, Me.Width - (lbliTunes.Left + 5), lbliTunes.Top + 10)
    End Sub

    ''' <summary>
    ''' Sets _isBeingSet while it works so changing the playlist box does not run its handler;
    ''' unchecking iTunes therefore clears the box but leaves ShouldRebuildPlaylists as it was, and
    ''' re-checking iTunes restores the box from that remembered value.
    ''' </summary>
    Private Sub ckboxAddToiTunes_CheckedChanged(sender As Object, e As EventArgs) Handles ckboxAddToiTunes.CheckedChanged
        If Not _isBeingSet Then
            _isBeingSet = True
            _copyTask.ShouldAddToiTunes = ckboxAddToiTunes.Checked
            If Not ckboxAddToiTunes.Checked Then
                ckBoxCreatePlaylist.Checked = False
            ElseIf _copyTask.ShouldRebuildPlaylists Then
                ckBoxCreatePlaylist.Checked = True
            End If
            ckBoxCreatePlaylist.Enabled = ckboxAddToiTunes.Checked
            ' The playlist name is editable only while both boxes are checked.
            txtPlaylistName.Enabled = ckboxAddToiTunes.Checked And ckBoxCreatePlaylist.Checked
            _isBeingSet = False
        End If

    End Sub

    ''' <summary>
    ''' Unlike the iTunes handler, this one does not set the guard, and it enables the name box from
    ''' this box alone.
    ''' </summary>
    Private Sub ckBoxCreatePlaylist_CheckedChanged(sender As Object, e As EventArgs) Handles ckBoxCreatePlaylist.CheckedChanged
        If Not _isBeingSet Then
            _copyTask.ShouldRebuildPlaylists = ckBoxCreatePlaylist.Checked
            txtPlaylistName.Enabled = ckBoxCreatePlaylist.Checked
        End If
    End Sub

    ''' <summary>
    ''' Reads keys CopyRecent0 to CopyRecent7 in order and appends each whose folder still exists on
    ''' disk, so gaps close up: if only keys 0 and 2 hold existing folders, they load at indexes 0
    ''' and 1. Each entry is labelled with the folder's last path segment.
    ''' </summary>
    Private Sub ReloadRecentDirectoriesFromPreferences()
        Dim recentFolder As String = Preferences.SharedInstance().GetString("CopyRecent0")

        If Not recentFolder.Trim() Is "" AndAlso System.IO.Directory.Exists(recentFolder) Then
            Dim rInfo As New System.IO.DirectoryInfo(recentFolder)
            ReDim _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(rInfo.Name, recentFolder, True, True, True, False)
        End If

        recentFolder = Preferences.SharedInstance().GetString("CopyRecent1")

        If Not recentFolder.Trim() Is "" AndAlso System.IO.Directory.Exists(recentFolder) Then
            Dim rInfo As New System.IO.DirectoryInfo(recentFolder)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(rInfo.Name, recentFolder, True, True, True, False)
        End If

        recentFolder = Preferences.SharedInstance().GetString("CopyRecent2")

        If Not recentFolder.Trim() Is "" AndAlso System.IO.Directory.Exists(recentFolder) Then
            Dim rInfo As New System.IO.DirectoryInfo(recentFolder)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(rInfo.Name, recentFolder, True, True, True, False)
        End If

        recentFolder = Preferences.SharedInstance().GetString("CopyRecent3")

        If Not recentFolder.Trim() Is "" AndAlso System.IO.Directory.Exists(recentFolder) Then
            Dim rInfo As New System.IO.DirectoryInfo(recentFolder)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(rInfo.Name, recentFolder, True, True, True, False)
        End If

        recentFolder = Preferences.SharedInstance().GetString("CopyRecent4")

        If Not recentFolder.Trim() Is "" AndAlso System.IO.Directory.Exists(recentFolder) Then
            Dim rInfo As New System.IO.DirectoryInfo(recentFolder)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(rInfo.Name, recentFolder, True, True, True, False)
        End If

        recentFolder = Preferences.SharedInstance().GetString("CopyRecent5")

        If Not recentFolder.Trim() Is "" AndAlso System.IO.Directory.Exists(recentFolder) Then
            Dim rInfo As New System.IO.DirectoryInfo(recentFolder)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(rInfo.Name, recentFolder, True, True, True, False)
        End If
        recentFolder = Preferences.SharedInstance().GetString("CopyRecent6")

        If Not recentFolder.Trim() Is "" AndAlso System.IO.Directory.Exists(recentFolder) Then
            Dim rInfo As New System.IO.DirectoryInfo(recentFolder)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(rInfo.Name, recentFolder, True, True, True, False)
        End If

        recentFolder = Preferences.SharedInstance().GetString("CopyRecent7")

        If Not recentFolder.Trim() Is "" AndAlso System.IO.Directory.Exists(recentFolder) Then
            Dim rInfo As New System.IO.DirectoryInfo(recentFolder)
            ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
            _recentFolders(UBound(_recentFolders)) = New CopyDestination(rInfo.Name, recentFolder, True, True, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the list in a fixed order: iTunes (only when installed), Music,
    ''' Documents, recent folders, the task's own destination if no entry matched it, and the browse
    ''' entry last. ShouldDrawDivider is True on the last of Music/Documents, the last recent folder
    ''' and any appended task destination, separating the groups.
    ''' </summary>
    Private Sub PopulateComboCopyTo()
        KnCopyToCombo1.Items.Clear()
        If iTunesController.SharedInstance().iTunesIsInstalled() Then
            Dim iTunesDestination As CopyDestination = CopyDestination.iTunesDestination()
            If Not iTunesDestination Is Nothing Then
                KnCopyToCombo1.Items.Add(iTunesDestination)
            End If
        End If

        Dim musicFolderDest As CopyDestination = CopyDestination.MusicFolderDestination()
        Dim documentsFolderDest As CopyDestination = CopyDestination.DocumentsFolderDestination()
        If Not musicFolderDest Is Nothing Then
            musicFolderDest.ShouldDrawDivider = documentsFolderDest Is Nothing
            KnCopyToCombo1.Items.Add(musicFolderDest)
        End If
        If Not documentsFolderDest Is Nothing Then
            documentsFolderDest.ShouldDrawDivider = True
            KnCopyToCombo1.Items.Add(documentsFolderDest)
        End If

        If UBound(_recentFolders) > -1 Then
            For i As Integer = 0 To UBound(_recentFolders)
                If i = UBound(_recentFolders) Then
                    _recentFolders(i).ShouldDrawDivider = True
                Else
                    _recentFolders(i).ShouldDrawDivider = False
                End If

                KnCopyToCombo1.Items.Add(_recentFolders(i))
            Next
        End If

        Dim itemSelected As Boolean = False

        ' Selects the first entry whose Path equals the task's destination path; matching by path
        ' lets an entry built here stand for the task's destination object.
        For i As Integer = 0 To KnCopyToCombo1.Items.Count - 1
            If TypeOf (KnCopyToCombo1.Items(i)) Is CopyDestination And Not _copyTask.SelectedCopyDestination Is Nothing Then
                If (DirectCast(KnCopyToCombo1.Items(i), CopyDestination).Path = _copyTask.SelectedCopyDestination.Path) Then
                    KnCopyToCombo1.SelectedIndex = i
                    itemSelected = True
                    Exit For
                End If
            End If
        Next
        ' With no match, the task's destination is appended just before the browse entry and
        ' selected, so a folder outside the list is still shown.
        If Not itemSelected And Not _copyTask.SelectedCopyDestination Is Nothing Then
            _selectedCopyDestination = _copyTask.SelectedCopyDestination
            _selectedCopyDestination.ShouldDrawDivider = True
            KnCopyToCombo1.Items.Add(_selectedCopyDestination)
            KnCopyToCombo1.SelectedItem = _selectedCopyDestination
        End If

        KnCopyToCombo1.Items.Add(CopyDestination.ChooseDestination())
    End Sub

    ''' <summary>
    ''' Leaving the combo with the browse entry still selected clears the selection, so that entry
    ''' is not left showing as a destination.
    ''' </summary>
    Private Sub KnCopyToCombo1_LostFocus(sender As Object, e As EventArgs) Handles KnCopyToCombo1.LostFocus
        If KnCopyToCombo1.SelectedItem Is CopyDestination.ChooseDestination() Then
            KnCopyToCombo1.SelectedIndex = -1
        End If
    End Sub

    Private Sub KnCopyToCombo1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles KnCopyToCombo1.SelectedIndexChanged
        ' Assigned without a cast; an index of -1 yields Nothing and the checkbox is left as it
        ' was. Setting the checkbox runs its handler, which updates the task unless _isBeingSet is
        ' True.
        _selectedCopyDestination = KnCopyToCombo1.SelectedItem
        If _selectedCopyDestination IsNot Nothing Then
            ckboxAddToiTunes.Checked = _selectedCopyDestination.AddToiTunesChecked
            ckboxAddToiTunes.Enabled = _selectedCopyDestination.AddToiTunesEnabled
        End If
    End Sub

    ''' <summary>
    ''' Fires only for selections the user makes. Picking the browse entry opens the folder dialog;
    ''' any other entry seeds the dialog's start path with that entry's folder.
    ''' </summary>
    Private Sub KnCopyToCombo1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles KnCopyToCombo1.SelectionChangeCommitted
        If KnCopyToCombo1.SelectedItem Is CopyDestination.ChooseDestination() Then
            If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Add it to the recently used folders, after checking to see if it is already present.
                Dim newFolderInfo As New System.IO.DirectoryInfo(FolderBrowserDialog1.SelectedPath)
                ' New entries get the same flags as recent folders loaded from preferences.
                Dim newFolder As New CopyDestination(newFolderInfo.Name, FolderBrowserDialog1.SelectedPath, True, True, True, False)
                ' With no recent folders UBound is -1 and the loop is skipped. Paths are compared
                ' exactly, so a difference only in letter case counts as another folder.
                For i As Integer = 0 To UBound(_recentFolders)
                    If _recentFolders(i).Path.Equals(newFolder.Path) Then
                        KnCopyToCombo1.SelectedItem = _recentFolders(i)
                        _copyTask.SelectedCopyDestination = _recentFolders(i)
                        ' Leaves after updating the task, so choosing an already-listed folder
                        ' reorders and saves nothing.
                        Exit Sub
                    End If
                Next

                ' There are at most eight recent folders (indexes 0 to 7). When the list is full,
                ' the oldest at 0 is dropped and the rest shift down by one.
                If UBound(_recentFolders) = 7 Then
                    ' Example: the folder at index 1, stored under CopyRecent1, moves to index 0
                    ' and is rewritten under CopyRecent0 below.
                    For i As Integer = 0 To UBound(_recentFolders) - 1
                        _recentFolders(i) = _recentFolders(i + 1)
                    Next
                    _recentFolders(UBound(_recentFolders)) = newFolder
                Else
                    ReDim Preserve _recentFolders(UBound(_recentFolders) + 1)
                    _recentFolders(UBound(_recentFolders)) = newFolder
                End If
                ' The rebuild clears the combo, so the new folder is selected again afterwards;
                ' with _isBeingSet False that selection also updates the iTunes checkbox and,
                ' through its handler, the task.
                PopulateComboCopyTo()
                KnCopyToCombo1.SelectedItem = newFolder
                ' Every recent folder is stored under the key matching its array position. For
                ' example, with three recent folders the new one is stored under "CopyRecent3".
                For i As Integer = 0 To UBound(_recentFolders)
                    Preferences.SharedInstance().SetValue("CopyRecent" & i, _recentFolders(i).Path)
                Next

            Else
                ' Dialog not OK, don't add it to the recent folders
                If Not CopyDestination.iTunesDestination() Is Nothing Or Not CopyDestination.MusicFolderDestination() Is Nothing Or Not CopyDestination.DocumentsFolderDestination() Is Nothing Then
                    ' A cancelled dialog falls back to the first list entry when any built-in
                    ' destination exists, otherwise clears the selection.
                    KnCopyToCombo1.SelectedIndex = 0
                Else
                    KnCopyToCombo1.SelectedIndex = -1
                End If
            End If
        Else
            ' Keeps the dialog's start folder in step with the chosen entry, so the next browse
            ' opens there.
            FolderBrowserDialog1.SelectedPath = DirectCast(KnCopyToCombo1.SelectedItem, CopyDestination).Path
        End If
        ' Reached on every path except the early exit above; after a cancelled dialog the task
        ' receives whatever the fallback selected, or Nothing.
        _copyTask.SelectedCopyDestination = KnCopyToCombo1.SelectedItem
    End Sub

    Private Sub txtPlaylistName_TextChanged(sender As Object, e As EventArgs) Handles txtPlaylistName.TextChanged
        If Not _isBeingSet Then
            ' Guarded so the constructor filling the box does not write back the value it just
            ' read.
            _copyTask.PlaylistName = txtPlaylistName.Text
        End If
    End Sub

    ReadOnly Property Title() As String Implements QuickRecoverView.Title
        Get
            ' For a task whose Name is Backup, the title reads "Backup Setup".
            Return _copyTask.Name() & " Setup"
        End Get
    End Property

    ReadOnly Property Pict() As System.Drawing.Image Implements QuickRecoverView.Pict
        Get
            ' The task picks the icon, given this view's runtime type.
            Return _copyTask.Icon(Me.GetType())
        End Get
    End Property

End Class
