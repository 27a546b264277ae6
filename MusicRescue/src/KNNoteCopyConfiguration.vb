''' <summary>
''' Settings view for a notes copy task: only the destination folder, chosen from Documents, the
''' recent folders (CopyRecent0 to CopyRecent7) or a new folder. Notes never go to iTunes.
''' </summary>
Public Class KNNoteCopyConfiguration
    Implements QuickRecoverView

    Private _recentFolders As New List(Of CopyDestination)
    Private _copyTask As NotesCopyTask

    Public Sub New(ByVal _copyTask As NotesCopyTask)
        InitializeComponent()
        Me._copyTask = _copyTask
        For i As Integer = 0 To 7
            Dim _folder As String = Preferences.SharedInstance().GetString("CopyRecent" & i)
            If _folder.Trim() <> "" AndAlso System.IO.Directory.Exists(_folder) Then
                _recentFolders.Add(New CopyDestination(New System.IO.DirectoryInfo(_folder).Name, _folder, True, True, True, False))
            End If
        Next
        PopulateComboCopyTo()
    End Sub

    ''' <summary>
    ''' Documents, the recent folders, the task's destination when it is not listed, then Choose.
    ''' </summary>
    Private Sub PopulateComboCopyTo()
        KnCopyToCombo1.Items.Clear()
        Dim _documents As CopyDestination = CopyDestination.DocumentsFolderDestination()
        If _documents IsNot Nothing Then
            _documents.ShouldDrawDivider = True
            KnCopyToCombo1.Items.Add(_documents)
        End If
        For Each _folder As CopyDestination In _recentFolders
            _folder.ShouldDrawDivider = _folder Is _recentFolders(_recentFolders.Count - 1)
            KnCopyToCombo1.Items.Add(_folder)
        Next

        Dim _selected As CopyDestination = _copyTask.SelectedCopyDestination
        If _selected IsNot Nothing Then
            For Each _item As CopyDestination In KnCopyToCombo1.Items
                If _item.Path = _selected.Path Then
                    KnCopyToCombo1.SelectedItem = _item
                    Exit For
                End If
            Next
            If KnCopyToCombo1.SelectedIndex = -1 Then
                _selected.ShouldDrawDivider = True
                KnCopyToCombo1.Items.Add(_selected)
                KnCopyToCombo1.SelectedItem = _selected
            End If
        End If
        KnCopyToCombo1.Items.Add(CopyDestination.ChooseDestination())
    End Sub

    ''' <summary>
    ''' A chosen folder joins the recent folders (at most eight, the oldest dropped) and is saved
    ''' under its CopyRecent key; a cancelled choice falls back to the first entry.
    ''' </summary>
    Private Sub KnCopyToCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles KnCopyToCombo1.SelectionChangeCommitted
        If KnCopyToCombo1.SelectedItem Is CopyDestination.ChooseDestination() Then
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                Dim _path As String = FolderBrowserDialog1.SelectedPath
                Dim _folder As CopyDestination = _recentFolders.Find(Function(_d As CopyDestination) _d.Path = _path)
                If _folder Is Nothing Then
                    _folder = New CopyDestination(New System.IO.DirectoryInfo(_path).Name, _path, True, True, True, False)
                    If _recentFolders.Count = 8 Then _recentFolders.RemoveAt(0)
                    _recentFolders.Add(_folder)
                    For i As Integer = 0 To _recentFolders.Count - 1
                        Preferences.SharedInstance().SetValue("CopyRecent" & i, _recentFolders(i).Path)
                    Next
                End If
                _copyTask.SelectedCopyDestination = _folder
                PopulateComboCopyTo()
                Exit Sub
            ElseIf KnCopyToCombo1.Items.Count > 1 Then
                KnCopyToCombo1.SelectedIndex = 0
            Else
                KnCopyToCombo1.SelectedIndex = -1
            End If
        End If
        _copyTask.SelectedCopyDestination = KnCopyToCombo1.SelectedItem
    End Sub

    ReadOnly Property Title() As String Implements QuickRecoverView.Title
        Get
            Return _copyTask.Name() & " Setup"
        End Get
    End Property

    ReadOnly Property Pict() As System.Drawing.Image Implements QuickRecoverView.Pict
        Get
            Return _copyTask.Icon(Me.GetType())
        End Get
    End Property

End Class
