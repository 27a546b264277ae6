''' <summary>
''' A dialog that lists playlists, each with a checkbox for whether it should be rebuilt. The form
''' is its own data source and delegate for the table view. The table reads ShouldRebuild and Name
''' by column identifier, and checkbox clicks write back into the same FSPlaylist objects the caller
''' passed in, so the caller sees the choices once the dialog closes. OK keeps the flags as they
''' stand, while Don't Rebuild clears every one of them.
''' </summary>
Public Class CreatePlaylistsWindow
    Inherits System.Windows.Forms.Form
    Implements KNControls.KNTableViewDataSource
    Implements KNControls.KNTableViewDelegate

    Private _allFSPlaylists As FSPlaylist() = {}

    Public Sub New(ByRef _allFSPlaylists As FSPlaylist())
        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' The caller's array is kept, not copied, so the playlists it holds are changed in place.
        Me._allFSPlaylists = _allFSPlaylists
        ' These are wired after InitializeComponent because the table control exists only from
        ' that point on.
        Me.KnTableViewPlaylists.DataSource = Me
        Me.KnTableViewPlaylists.TableDelegate = Me

        'create the checkbox column
        Dim headerCellTemp As New KNControls.KNLeopardStyleHeaderCell("", True, False, StringAlignment.Near)
        headerCellTemp.TextFont = Main._tableViewHeaderFont
        ' The identifier "shouldRebuild" must match the Select Case in ObjectForRow and the check
        ' in CellPerformedAction.
        Dim columnTemp As New KNControls.KNTableColumn("shouldRebuild", New KNControls.KNCheckBoxCell, headerCellTemp, Nothing)
        columnTemp.Width = 20
        columnTemp.MinimumSize = 20
        ' The same minimum and maximum, together with UserResizable False, keep this column at
        ' exactly 20 pixels.
        columnTemp.MaximumSize = 20
        columnTemp.UserResizable = False
        Me.KnTableViewPlaylists.AddColumn(columnTemp)

        'create the playlist name column
        headerCellTemp = New KNControls.KNLeopardStyleHeaderCell("Playlist Name", False, False, StringAlignment.Near)
        headerCellTemp.TextFont = Main._tableViewHeaderFont
        columnTemp = New KNControls.KNTableColumn("playlistName", New KNControls.KNTextCell, headerCellTemp, Nothing)
        columnTemp.Width = 288
        columnTemp.MaximumSize = 288
        columnTemp.MinimumSize = 288
        columnTemp.UserResizable = False
        Me.KnTableViewPlaylists.AddColumn(columnTemp)
    End Sub

    Public Shadows Sub ShowDialog()
        ' The caller may be on another thread, so the dialog is shown through the owner's Invoke.
        ' Invoke blocks until the dialog closes, and an Owner must already be set.
        If Me.Owner.InvokeRequired Then
            Me.Owner.Invoke(New OwnerFormInvoker(AddressOf MyBase.ShowDialog))
        Else
            MyBase.ShowDialog()
        End If
        ' Because ShowDialog blocks, this reload runs only after the dialog has closed.
        Me.KnTableViewPlaylists.ReloadData()
    End Sub

    Private Delegate Function OwnerFormInvoker() As System.Windows.Forms.DialogResult

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnDontRebuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDontRebuild.Click
        For Each fsp As FSPlaylist In Me._allFSPlaylists
            ' Every playlist is cleared, whatever its checkbox showed, before the dialog closes.
            fsp.ShouldRebuild = False
        Next
        Me.Close()
    End Sub

    ''' <summary>
    '''   column header was clicked.
    '''   </summary>
    Public Function ColumnHeaderClicked(ByRef tableView As KNControls.KNTableView, ByRef column As KNControls.KNTableColumn, ByVal suggestedNewSortOrder As System.Windows.Forms.SortOrder) As System.Windows.Forms.SortOrder Implements KNControls.KNTableViewDelegate.ColumnHeaderClicked
        ' Returning None means a header click never sorts the table.
        Return Windows.Forms.SortOrder.None
    End Function

    Public Function NumberOfItemsInTableView(ByRef tableView As KNControls.KNTableView) As Integer Implements KNControls.KNTableViewDataSource.NumberOfItemsInTableView
        ' Only this form's own table gets rows, and any other table view gets 0.
        If ReferenceEquals(tableView, Me.KnTableViewPlaylists) Then
            Return Me._allFSPlaylists.Length
        End If
        Return 0
    End Function

    Public Function ObjectForRow(ByRef tableView As KNControls.KNTableView, ByRef tableColumn As KNControls.KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNControls.KNTableViewDataSource.ObjectForRow
        If ReferenceEquals(tableView, Me.KnTableViewPlaylists) Then
            ' A column identifier that is not listed falls through, and Nothing is returned.
            Select Case tableColumn.Identifier
                Case "shouldRebuild"
                    Return Me._allFSPlaylists(rowIndex).ShouldRebuild
                Case "playlistName"
                    Return Me._allFSPlaylists(rowIndex).Name
            End Select
        End If
        Return Nothing
    End Function

    Public Sub CellPerformedAction(ByVal row As Integer, ByRef Column As KNControls.KNTableColumn, ByVal cell As KNControls.KNActionCell) Handles KnTableViewPlaylists.CellPerformedAction
        If Column.Identifier = "shouldRebuild" Then
            Dim shouldRebuild As Boolean
            ' Any cell state other than KNCellStateOn clears the flag.
            If cell.State = KNControls.KNCell.KNCellState.KNCellStateOn Then
                shouldRebuild = True
            Else
                shouldRebuild = False
            End If
            Dim tempPlaylist As FSPlaylist = Me._allFSPlaylists(row)
            ' This check only skips an entry that is Nothing in the array.
            If Not TryCast(tempPlaylist, FSPlaylist) Is Nothing Then
                tempPlaylist.ShouldRebuild = shouldRebuild
            End If
            ' The reload redraws the checkbox from the updated playlist flag.
            KnTableViewPlaylists.ReloadData()
        End If
    End Sub

    Public Function ShouldSelectRow(ByRef tableView As KNControls.KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNControls.KNTableViewDelegate.ShouldSelectRow
        ' No row can ever be selected.
        Return False
    End Function
End Class
