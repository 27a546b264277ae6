' Shows a folder of note files as a checkable tree, lets the user mark which notes to copy, and
' hands the marked notes to a copy task. The constructor scans the folder recursively into a
' nested dictionary of folder names and note names, and collects every note in a flat array; the
' tree is built from that dictionary. A search builds a filtered dictionary and a filtered array,
' and the tree is rebuilt from them. Checking a node sets ShouldCopy on its Note, cascades to
' children and parents, and refreshes the status line through the delegate; createTask later reads
' ShouldCopy from the full list. Selection changes are posted through a notification centre that
' the host supplies.
Imports System.IO
Imports KNControls


Public Class KNNoteProviderView
    Implements DataProvider, DataCopier

    ''' <summary>
    ''' Receives status text, the search label and button states; every call through it is guarded
    ''' by a Nothing check.
    ''' </summary>
    Dim _myDelegate As DataProviderDelegate

    ''' <summary>
    ''' Created on the first createTask and reused afterwards, with only its queued list replaced.
    ''' </summary>
    Dim _copyTask As CopyTask
    ''' <summary>
    ''' Every note found by the scan, in scan order; createTask and an unfiltered export read this
    ''' list.
    ''' </summary>
    Dim _allNotes As Note() = {}
    ''' <summary>
    ''' Notes matching the current search; QueueChanged counts from this, so the status line
    ''' reflects only visible notes.
    ''' </summary>
    Dim _filteredNotes As Note() = {}
    Dim _selectedNote As Note

    Dim _notificationCentre As KNNotificationCentre

    ''' <summary>
    ''' Nested map where a folder name leads to that folder's own Dictionary(Of String, Object) and
    ''' a note name leads to its Note. Keys must be unique within one folder, so a repeated name
    ''' there makes Add throw.
    ''' </summary>
    Dim _allNotesDict As New Dictionary(Of String, Object)
    ''' <summary>
    ''' After the constructor or an empty search this is the same object as _allNotesDict, not a
    ''' copy.
    ''' </summary>
    Dim _filteredNotesDict As New Dictionary(Of String, Object)
    Dim _searchLabel As String = "Search"
    Dim _notesPath As String

    ''' <summary>
    ''' Order matters: the scan fills _allNotes and _allNotesDict before the tree is built from them
    ''' and sorted.
    ''' </summary>
    Public Sub New(ByVal _notesPath As String)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization here
        Me._notesPath = _notesPath
        ScanPathForSubFoldersAndNotes(_notesPath, _allNotesDict)
        _filteredNotesDict = _allNotesDict
        BuildTreeForNotesDictionary(_filteredNotesDict)
        NotesTreeView.Sort()
    End Sub

    Public Function AllowsBrowse() As Boolean Implements DataProvider.AllowsBrowse
        Return False
    End Function

    Public Property DataProviderDelegate() As DataProviderDelegate
        Get
            Return _myDelegate
        End Get
        Set(ByVal value As DataProviderDelegate)
            _myDelegate = value
        End Set
    End Property

    Public Sub Deselect() Implements DataProvider.Deselect
        ' N/A for Notes
    End Sub

    ''' <summary>
    ''' Writes a header row and then one quoted row per note, taken from the filtered or the full
    ''' list. Any failure, such as a path that can't be written, is shown in a dialog rather than
    ''' passed back to the caller.
    ''' </summary>
    Public Sub ExportTrackList(ByVal _filename As String, ByVal _visibleTracksOnly As Boolean) Implements DataProvider.ExportTrackList
        Try
            Using _streamWriter As New StreamWriter(_filename)
            _streamWriter.WriteLine("Name, Path, Size")
            Dim _items As Note()
            If _visibleTracksOnly Then
                _items = _filteredNotes
            Else
                _items = _allNotes
            End If
            For Each _note In _items
                _streamWriter.WriteLine("""" & _note.Name() & """, """ & _note.Path & """, """ & iPodUtils.StorageString(_note.Size) & """")
            Next
            _streamWriter.Close()
            _streamWriter.Dispose()
            End Using
        Catch ex As Exception
            Dim _alert As New TaskDialog
            _alert.ShowDialog("Could not export track list", "An error occured exporting track list" & vbNewLine & vbNewLine & "More Information: " & ex.Message, TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Exclamation, True, "OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            _alert.Dispose()
        End Try
    End Sub

    Public Sub GetInfo() Implements DataProvider.GetInfo
        ' N/A for Notes
    End Sub

    Public Function Icon(ByVal theType As Type) As System.Drawing.Image Implements DataProvider.Icon
        Return New Bitmap(Me.GetType, "SourceNotes.png")
    End Function

    Public Sub InvertSelection() Implements DataProvider.InvertSelection
        ' N/A for Notes
    End Sub

    Public Function ProviderName() As String Implements DataProvider.ProviderName
        Return "Notes"
    End Function

    Public Function ProvidesSubProviders() As Boolean Implements DataProvider.ProvidesSubProviders
        Return False
    End Function

    ''' <summary>
    ''' Checking only the top-level nodes is enough, because AfterCheck cascades each change down to
    ''' every child node and its Note.
    ''' </summary>
    Public Sub QueueAll() Implements DataProvider.QueueAll
        For Each _node As TreeNode In NotesTreeView.Nodes
            _node.Checked = True
        Next
        QueueChanged()
    End Sub

    ''' <summary>
    ''' An empty search string is treated as Nothing, so SearchDictionary restores the full set and
    ''' the label goes back to "Search"; otherwise the label shows counts such as "3 of 10".
    ''' </summary>
    Public Sub SearchStringChanged(ByVal searchString As String) Implements DataProvider.SearchStringChanged
        NotesTreeView.SuspendLayout()
        If searchString = "" Then
            searchString = Nothing
        End If
        ' Cleared first because SearchDictionary appends each match to this array.
        _filteredNotes = {}
        _filteredNotesDict = SearchDictionary(_allNotesDict, searchString)

        BuildTreeForNotesDictionary(_filteredNotesDict)
        ' Runs after the rebuild so the count reflects the new filter.
        QueueChanged()
        If Not Me.DataProviderDelegate Is Nothing Then
            If searchString = Nothing Then
                DataProviderDelegate.searchLabelChanged(Me, _searchLabel)
            Else
                DataProviderDelegate.searchLabelChanged(Me, _filteredNotes.Length & " of " & _allNotes.Length)
            End If
        End If
        NotesTreeView.ResumeLayout()
    End Sub

    Public Sub SelectAll() Implements DataProvider.SelectAll
        ' N/A for Notes
    End Sub

    Public Function SubProviders() As DataSubProvider Implements DataProvider.SubProviders
        Return Nothing
    End Function

    Public Sub ToggleBrowse() Implements DataProvider.ToggleBrowse

    End Sub

    Public Sub UnqueueAll() Implements DataProvider.UnqueueAll
        For Each _node As TreeNode In NotesTreeView.Nodes
            _node.Checked = False
        Next
        QueueChanged()
    End Sub

    ''' <summary>
    ''' All four selection actions are reported as unavailable. The current selection is then posted
    ''' again, as an empty array when no note is selected, so listeners stay in step.
    ''' </summary>
    Public Sub UpdateInterface() Implements DataProvider.UpdateInterface
        If Not Me.DataProviderDelegate Is Nothing Then
            Me.DataProviderDelegate.selectAllState(Me, False)
            Me.DataProviderDelegate.deselectState(Me, False)
            Me.DataProviderDelegate.invertSelectionState(Me, False)
            Me.DataProviderDelegate.getInfoState(Me, False)
        End If
        QueueChanged()

        Dim _selectedNotes As Note() = {}
        If Not _selectedNote Is Nothing Then
            ReDim _selectedNotes(0)
            _selectedNotes(0) = _selectedNote
        End If
        Dim _prefs As New Dictionary(Of String, Object)
        _prefs.Add("provider", Me)
        _prefs.Add("items", _selectedNotes)
        If Not _notificationCentre Is Nothing Then
            _notificationCentre.PostNotificationWithName("DataProvider_SelectionChanged", Me, _prefs)
        End If

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Counts checked notes among the filtered set only. For example, one visible note that is
    ''' checked gives "In 1 note shown, 1 will copy"; any other count uses "notes".
    ''' </summary>
    Private Sub QueueChanged()
        Dim _numberToCopy As Integer = 0
        For Each _note As Note In _filteredNotes
            If _note.ShouldCopy Then
                _numberToCopy += 1
            End If
        Next
        If Not Me.DataProviderDelegate Is Nothing Then
            Me.DataProviderDelegate.bottomStatusChanged(Me, "In " & _filteredNotes.Length & " note" & IIf(_filteredNotes.Length = 1, "", "s").ToString & " shown, " & _numberToCopy & " will copy")
        End If
    End Sub

    Public Sub NotificationCentre(ByRef _documentNotificationCentre As KNNotificationCentre) Implements DataProvider.NotificationCentre
        _notificationCentre = _documentNotificationCentre
    End Sub

    Public Sub QueueSelection(ByVal state As Boolean) Implements DataProvider.QueueSelection
        If NotesTreeView.SelectedNode IsNot Nothing Then
            NotesTreeView.SelectedNode.Checked = state
        End If
        QueueChanged()
    End Sub

    ''' <summary>
    ''' Reads _allNotes rather than _filteredNotes, so a checked note that the search currently
    ''' hides is still queued. The array grows one slot per match: starting from {} with UBound -1,
    ''' the first match lands at index 0.
    ''' </summary>
    Public Function createTask() As CopyTask Implements DataCopier.createTask
        Dim _queuedNotes As Note() = {}

        For Each _note As Note In _allNotes
            If _note.ShouldCopy Then
                ReDim Preserve _queuedNotes(UBound(_queuedNotes) + 1)
                _queuedNotes(UBound(_queuedNotes)) = _note
            End If
        Next

        ' The DirectCast holds because this method is the only place that assigns _copyTask, and
        ' it always assigns a NotesCopyTask.
        If _copyTask Is Nothing Then
            _copyTask = New NotesCopyTask(_queuedNotes)
        Else
            DirectCast(_copyTask, NotesCopyTask).QueuedFiles = _queuedNotes
        End If
        Return _copyTask
    End Function

    Private Sub QueueAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueAllToolStripMenuItem.Click
        QueueAll()
    End Sub

    Private Sub UnqueueAllNotesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnqueueAllNotesToolStripMenuItem.Click
        UnqueueAll()
    End Sub

    Private Sub ExportTrackListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportTrackListToolStripMenuItem.Click
        If Not _myDelegate Is Nothing Then
            _myDelegate.exportTracks(Me)
        End If
    End Sub
    ''' <summary>
    ''' Sets minimum widths for the two panes of the splitter.
    ''' </summary>
    Private Sub KNNoteProviderView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NoteSplitContainer.Panel1MinSize = 150
        NoteSplitContainer.Panel2MinSize = 200
    End Sub

    ''' <summary>
    ''' Adds subfolders first and then files, recursing into each subfolder. Files whose names start
    ''' with "." are skipped. Each note also goes into _allNotes, and the dictionary passed in is
    ''' returned. A subfolder and a note with the same name in one folder would clash as keys.
    ''' </summary>
    Private Function ScanPathForSubFoldersAndNotes(ByVal _path As String, ByVal _notesDict As Dictionary(Of String, Object)) As Dictionary(Of String, Object)
        For Each subFolderPath As String In Directory.GetDirectories(_path)
            ' The folder's own name, e.g. "C:\N\Work" gives "Work".
            Dim subFolderName = IO.Path.GetFileName(subFolderPath)
            ' Each subfolder gets a fresh dictionary, filled by the recursive call before it is
            ' stored under the folder's name.
            _notesDict.Add(subFolderName, ScanPathForSubFoldersAndNotes(subFolderPath, New Dictionary(Of String, Object)))
        Next

        For Each filePath As String In Directory.GetFiles(_path)
            Dim fileName = IO.Path.GetFileName(filePath)
            If Strings.Left(fileName, 1) <> "." Then
                Dim _note As New Note(filePath)
                Dim _noteName = _note.Name
                _notesDict.Add(_noteName, _note)
                ReDim Preserve _allNotes(UBound(_allNotes) + 1)
                _allNotes(UBound(_allNotes)) = _note
            End If
        Next
        ' Runs at the end of every recursive call; the outermost call finishes last, so its copy
        ' holds every note.
        _filteredNotes = _allNotes.Clone
        Return _notesDict
    End Function

    ''' <summary>
    ''' With no parent node given, it clears the tree and adds at the root; otherwise it adds under
    ''' that node. A folder node is added only when it ends up with at least one child, so folders
    ''' with no matching notes disappear from search results.
    ''' </summary>
    Private Sub BuildTreeForNotesDictionary(ByVal _dict As Dictionary(Of String, Object), Optional ByVal _treeNode As TreeNode = Nothing)
        If _treeNode Is Nothing Then
            NotesTreeView.Nodes.Clear()
        End If

        For Each key As String In _dict.Keys
            If Not _dict(key) Is Nothing AndAlso TypeOf _dict(key) Is Dictionary(Of String, Object) Then
                Dim _treeFolderNode As New TreeNode(key)
                BuildTreeForNotesDictionary(_dict(key), _treeFolderNode)
                If _treeFolderNode.Nodes.Count > 0 Then
                    ' A folder is checked only when all of its children are; the loop always has
                    ' at least one child because of the Count test.
                    Dim _isChecked As Boolean = True
                    For Each _node As TreeNode In _treeFolderNode.Nodes
                        _isChecked = _node.Checked
                        If Not _isChecked Then
                            Exit For
                        End If
                    Next
                    _treeFolderNode.Checked = _isChecked
                    ' The folder image comes from the notes root folder once and is cached under
                    ' the key "folder". If extraction fails, no key is added and IndexOfKey
                    ' returns -1.
                    If Not ImageListIcons.Images.Keys.Contains("folder") Then
                        Try
                            Dim _icon As Bitmap = IconExtractor.GetSmallIcon(New DirectoryInfo(_notesPath)).ToBitmap
                            ImageListIcons.Images.Add("folder", _icon)
                        Catch ex As Exception
                            ' Don't add an icon
                        End Try
                    End If
                    _treeFolderNode.ImageIndex = ImageListIcons.Images.IndexOfKey("folder")
                    _treeFolderNode.SelectedImageIndex = _treeFolderNode.ImageIndex
                    If _treeNode Is Nothing Then
                        NotesTreeView.Nodes.Add(_treeFolderNode)
                    Else
                        _treeNode.Nodes.Add(_treeFolderNode)
                    End If
                End If
            ElseIf Not _dict(key) Is Nothing And TypeOf _dict(key) Is Note Then
                Dim fileNote As Note = _dict(key)
                Dim _treeFileNode As New TreeNode(fileNote.Name)
                _treeFileNode.Tag = fileNote
                ' The checkbox takes its state from the Note, so checks survive each rebuild after
                ' a search.
                _treeFileNode.Checked = fileNote.ShouldCopy
                _treeFileNode.NodeFont = New Font(New FontFamily("Tahoma"), 8, FontStyle.Regular, GraphicsUnit.Point)

                ' Icons are cached per file extension, so each extension is looked up once; for
                ' example, all ".txt" notes share one image.
                Dim _extension As String = New FileInfo(fileNote.Path()).Extension
                If Not ImageListIcons.Images.Keys.Contains(_extension) Then
                    Try
                        Dim _icon As Bitmap = IconExtractor.GetSmallIcon(New FileInfo(fileNote.Path)).ToBitmap
                        ImageListIcons.Images.Add(_extension, _icon)
                    Catch ex As Exception
                        ' Don't add an icon
                    End Try
                End If
                _treeFileNode.ImageIndex = ImageListIcons.Images.IndexOfKey(_extension)
                _treeFileNode.SelectedImageIndex = _treeFileNode.ImageIndex
                If _treeNode Is Nothing Then
                    NotesTreeView.Nodes.Add(_treeFileNode)
                Else
                    _treeNode.Nodes.Add(_treeFileNode)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recurses into every folder and always adds its filtered dictionary, even when it is empty. A
    ''' note is kept when its key contains the search text, ignoring case, so "gro" matches
    ''' "Groceries". For Nothing, it returns the full dictionary and sets the full array instead of
    ''' building copies.
    ''' </summary>
    Private Function SearchDictionary(ByVal _sourceDict As Dictionary(Of String, Object), ByVal _searchString As String) As Dictionary(Of String, Object)
        Dim _filteredDict As New Dictionary(Of String, Object)
        If Not _searchString Is Nothing Then
            For Each key As String In _sourceDict.Keys
                If TypeOf _sourceDict(key) Is Dictionary(Of String, Object) Then
                    _filteredDict.Add(key, SearchDictionary(_sourceDict(key), _searchString))
                Else
                    ' The key is the Note's Name, as stored by the scan.
                    If UCase(key).Contains(UCase(_searchString)) Then
                        _filteredDict.Add(key, _sourceDict(key))
                        ' Appends to the array the caller cleared before the search.
                        ReDim Preserve _filteredNotes(UBound(_filteredNotes) + 1)
                        _filteredNotes(UBound(_filteredNotes)) = _sourceDict(key)
                    End If
                End If
            Next
        Else
            _filteredNotes = _allNotes
            _filteredDict = _allNotesDict
        End If
        Return _filteredDict
    End Function

    Private Sub pnlSummary_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSummary.Paint
        ' Draws a one-pixel dark grey line along the bottom edge of the summary panel, but only
        ' when the repainted area reaches that edge.
        Dim _drawLineRect As Rectangle = New Rectangle(0, pnlSummary.Height - 1, pnlSummary.Width, 1)
        If e.ClipRectangle.IntersectsWith(_drawLineRect) Then
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, pnlSummary.Height - 1, e.ClipRectangle.X + e.ClipRectangle.Width, pnlSummary.Height - 1)
        End If
    End Sub

    Private Sub KNNoteProviderView_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Same idea as the summary panel, drawn along the top edge of the control.
        Dim _drawLineRect As Rectangle = New Rectangle(0, 0, Me.Width, 1)
        If e.ClipRectangle.IntersectsWith(_drawLineRect) Then
            e.Graphics.DrawLine(Pens.DarkGray, e.ClipRectangle.X, 0, e.ClipRectangle.X + e.ClipRectangle.Width, 0)
        End If
    End Sub

    ''' <summary>
    ''' Paints the splitter bar into an offscreen bitmap with a horizontal gradient, an edge line on
    ''' each side and a centred grip circle whose diameter is SplitterWidth minus 5, then draws it
    ''' at SplitterDistance. For width 9 the circle is 4 pixels wide and starts at 4.5 - 2 = 2.5,
    ''' which CInt rounds to 2.
    ''' </summary>
    Private Sub NoteSplitContainer_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles NoteSplitContainer.Paint
        Dim _splitterImage As New Bitmap(NoteSplitContainer.SplitterWidth, NoteSplitContainer.Height)
        Dim _graphicsObj As Graphics
        _graphicsObj = Graphics.FromImage(_splitterImage)
        _graphicsObj.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        Dim _myBrush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, NoteSplitContainer.SplitterWidth, NoteSplitContainer.Height), Color.FromArgb(250, 250, 250), Color.FromArgb(211, 211, 211), Drawing2D.LinearGradientMode.Horizontal)
        _graphicsObj.FillRectangle(_myBrush, 0, 0, NoteSplitContainer.SplitterWidth, NoteSplitContainer.Height)
        _graphicsObj.DrawLine(Pens.LightGray, 0, 0, 0, NoteSplitContainer.Height)
        _graphicsObj.DrawLine(Pens.DarkGray, NoteSplitContainer.SplitterWidth - 1, 0, NoteSplitContainer.SplitterWidth - 1, NoteSplitContainer.Height)
        _graphicsObj.FillEllipse(Brushes.LightGray, CInt(NoteSplitContainer.SplitterWidth / 2 - (NoteSplitContainer.SplitterWidth - 5) / 2), CInt(NoteSplitContainer.Height / 2 - (NoteSplitContainer.SplitterWidth - 5) / 2), NoteSplitContainer.SplitterWidth - 5, NoteSplitContainer.SplitterWidth - 5)
        _graphicsObj.DrawEllipse(Pens.DarkGray, CInt(NoteSplitContainer.SplitterWidth / 2 - (NoteSplitContainer.SplitterWidth - 5) / 2), CInt(NoteSplitContainer.Height / 2 - (NoteSplitContainer.SplitterWidth - 5) / 2), NoteSplitContainer.SplitterWidth - 5, NoteSplitContainer.SplitterWidth - 5)
        e.Graphics.DrawImageUnscaled(_splitterImage, NoteSplitContainer.SplitterDistance, 0)
        _myBrush.Dispose()
        _graphicsObj.Dispose()
        _splitterImage.Dispose()
    End Sub

    ''' <summary>
    ''' Invalidates so the bar is repainted at its new position.
    ''' </summary>
    Private Sub NoteSplitContainer_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles NoteSplitContainer.SplitterMoved
        NoteSplitContainer.Invalidate()
    End Sub

    ''' <summary>
    ''' Setting Checked inside the handler raises AfterCheck again. While this is True those nested
    ''' events are ignored, so the cascade and QueueChanged run once for each user change.
    ''' </summary>
    Private _beingSet As Boolean = False

    Private Sub NotesTreeView_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles NotesTreeView.AfterCheck
        If Not _beingSet Then
            _beingSet = True
            ' Only file nodes carry a Note in Tag; folder nodes have none.
            If Not e.Node.Tag Is Nothing AndAlso TypeOf e.Node.Tag Is Note Then
                Dim currentNote As Note = e.Node.Tag
                currentNote.ShouldCopy = e.Node.Checked
            End If
            ' Checking a folder pushes the same state down to everything below it.
            If e.Node.Nodes.Count > 0 Then
                SetSubNodesCheckedState(e.Node.Checked, e.Node.Nodes)
            End If
            ' Then each ancestor is recomputed from its children.
            If Not e.Node.Parent Is Nothing Then
                SetParentNodeCheckedState(e.Node.Parent)
            End If
            _beingSet = False
            QueueChanged()
        End If
    End Sub

    ''' <summary>
    ''' Only note nodes update the preview, so selecting a folder leaves the previous note's details
    ''' shown. The old picture is disposed only after the new one is in place, and icon errors are
    ''' ignored so the text details still update.
    ''' </summary>
    Private Sub NotesTreeView_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles NotesTreeView.AfterSelect
        If Not NotesTreeView.SelectedNode.Tag Is Nothing AndAlso TypeOf NotesTreeView.SelectedNode.Tag Is Note Then
            Dim selectedNote As Note = NotesTreeView.SelectedNode.Tag
            txtNoteContents.Text = selectedNote.Contents
            lblPath.Text = selectedNote.Path
            lblDate.Text = selectedNote.LastModified.ToString
            lblSize.Text = iPodUtils.StorageString(selectedNote.Size)
            Try
                Dim _largeIcon = IconExtractor.GetLargeIcon(New FileInfo(selectedNote.Path))
                Dim _oldImage As Image = pbFileIcon.Image
                pbFileIcon.Image = _largeIcon.ToBitmap
                _largeIcon.Dispose()
                If Not _oldImage Is Nothing Then
                    _oldImage.Dispose()
                End If
            Catch ex As Exception

            End Try
            ' Kept so UpdateInterface can post this selection again.
            _selectedNote = selectedNote
            Dim selectedNotes(0) As Note
            selectedNotes(0) = selectedNote
            Dim _prefs As New Dictionary(Of String, Object)
            _prefs.Add("provider", Me)
            _prefs.Add("items", selectedNotes)
            If Not _notificationCentre Is Nothing Then
                _notificationCentre.PostNotificationWithName("DataProvider_SelectionChanged", Me, _prefs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works depth first, setting children before the node itself. ShouldCopy is set here directly
    ''' because AfterCheck ignores these changes while _beingSet is True.
    ''' </summary>
    Private Sub SetSubNodesCheckedState(ByVal state As Boolean, ByVal Nodes As TreeNodeCollection)
        For Each node As TreeNode In Nodes
            If node.Nodes.Count > 0 Then
                SetSubNodesCheckedState(state, node.Nodes)
            End If
            node.Checked = state
            If Not node.Tag Is Nothing AndAlso TypeOf node.Tag Is Note Then
                Dim currentNote As Note = node.Tag
                currentNote.ShouldCopy = state
            End If
        Next
    End Sub

    ''' <summary>
    ''' A parent stays checked only if all of its children are, and the walk goes on up to the root.
    ''' For example, unchecking one note in "Work" unchecks "Work" and every folder above it.
    ''' </summary>
    Private Sub SetParentNodeCheckedState(ByVal parentNode As TreeNode)
        Dim _isChecked As Boolean = True
        For Each node As TreeNode In parentNode.Nodes
            _isChecked = node.Checked
            If Not _isChecked Then
                Exit For
            End If
        Next
        parentNode.Checked = _isChecked
        If Not parentNode.Parent Is Nothing Then
            SetParentNodeCheckedState(parentNode.Parent)
        End If
    End Sub

    ''' <summary>
    ''' Removes this control from the notification centre's observers once it is disposed.
    ''' </summary>
    Private Sub KNNoteProviderView_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not _notificationCentre Is Nothing Then
            _notificationCentre.RemoveObserver(Me)
        End If
    End Sub

End Class
