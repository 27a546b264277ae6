Imports System.Drawing
Imports System.Windows.Forms
Imports KNControls

Public Class KNTableViewTests

	' A table whose keys and clicks the tests can send, with a data source and delegate of its own.
	Private Class Table
		Inherits KNTableView
		Implements KNTableViewDataSource, KNTableViewDelegate

		Public Rows As Integer
		Public Unselectable As Integer = -1
		Public HighestRowAsked As Integer = -1
		Public Reports As New List(Of ArrayList)
		Public Actions As New List(Of Integer)

		Public Sub New(ByVal rows As Integer)
			Me.Rows = rows
			Size = New Size(200, 200)
			AllowsMultipleSelection = True
			AddColumn(New KNTableColumn("check", New KNCheckBoxCell) With {.Width = 20})
			AddColumn(New KNTableColumn("title", Nothing))
			DataSource = Me
			TableDelegate = Me
			AddHandler SelectionChanged, Sub(r As ArrayList) Reports.Add(CType(r.Clone(), ArrayList))
			AddHandler CellPerformedAction, Sub(row As Integer, ByRef column As KNTableColumn, cell As KNActionCell) Actions.Add(row)
		End Sub

		Public Sub Press(ByVal key As Keys)
			OnKeyDown(New KeyEventArgs(key))
		End Sub

		Public Sub ClickAt(ByVal x As Integer, ByVal y As Integer)
			OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
			OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
		End Sub

		Public Function NumberOfItemsInTableView(ByRef tableView As KNTableView) As Integer Implements KNTableViewDataSource.NumberOfItemsInTableView
			Return Rows
		End Function

		Public Function ObjectForRow(ByRef tableView As KNTableView, ByRef tableColumn As KNTableColumn, ByVal rowIndex As Integer) As Object Implements KNTableViewDataSource.ObjectForRow
			HighestRowAsked = Math.Max(HighestRowAsked, rowIndex)
			Return If(tableColumn.Identifier = "check", CObj(False), "Row " & rowIndex)
		End Function

		Public Function ColumnHeaderClicked(ByRef tableView As KNTableView, ByRef column As KNTableColumn, ByVal suggestedNewSortOrder As SortOrder) As SortOrder Implements KNTableViewDelegate.ColumnHeaderClicked
			Return SortOrder.None
		End Function

		Public Function ShouldSelectRow(ByRef tableView As KNTableView, ByVal rowIndex As Integer) As Boolean Implements KNTableViewDelegate.ShouldSelectRow
			Return rowIndex <> Unselectable
		End Function
	End Class

	<Fact>
	Public Sub EmptyTableOrNoDataSourceSelectsNothingAndReportsNothing()
		Dim _bare As New KNTableView
		_bare.ReloadData()
		_bare.ResetSelection()
		_bare.SetSelectedRow(0)
		_bare.ScrollToRow(0)
		Assert.Empty(_bare.SelectedRows)

		Dim _empty As New Table(0)
		_empty.SetSelectedRow(0)
		_empty.Press(Keys.Down)
		_empty.Press(Keys.A Or Keys.Control)
		_empty.ClickAt(50, 30)
		Assert.Empty(_empty.SelectedRows)
		Assert.Empty(_empty.Reports)
	End Sub

	<Fact>
	Public Sub RowPastTheEndIsNeitherSelectedNorAskedFor()
		Dim _table As New Table(3)
		_table.SetSelectedRow(1)
		_table.SetSelectedRow(3)
		_table.SetSelectedRow(-1)
		Assert.Equal(New Object() {1}, _table.SelectedRows.ToArray())
		Assert.Single(_table.Reports)

		_table.SelectedRows = New ArrayList From {0, 2}
		_table.Rows = 2
		_table.ReloadData()
		Assert.Equal(New Object() {0}, _table.SelectedRows.ToArray())
		Assert.Single(_table.Reports)

		' The 200-pixel table has room for ten rows but only two exist.
		_table.DrawToBitmap(New Bitmap(200, 200), New Rectangle(0, 0, 200, 200))
		Assert.Equal(1, _table.HighestRowAsked)
	End Sub

	<Fact>
	Public Sub KeysAndClicksSelectOnlyRowsTheDelegateAllowsAndReportEachChange()
		Dim _table As New Table(5) With {.Unselectable = 1}
		_table.SetSelectedRow(0)
		_table.Press(Keys.Down)
		Assert.Equal(New Object() {2}, _table.SelectedRows.ToArray())
		_table.Press(Keys.Down Or Keys.Shift)
		_table.Press(Keys.A Or Keys.Control)
		Assert.Equal(New Object() {0, 2, 3, 4}, _table.SelectedRows.ToArray())
		Assert.Equal(4, _table.Reports.Count)

		' Selection set by the caller is not reported; a click on row 1's text is refused.
		_table.ResetSelection()
		_table.ClickAt(50, 18 + 18 + 5)
		Assert.Empty(_table.SelectedRows)
		Assert.Equal(4, _table.Reports.Count)

		' A check box click in a row reports the action for that row.
		_table.DrawToBitmap(New Bitmap(200, 200), New Rectangle(0, 0, 200, 200))
		_table.ClickAt(10, 18 + 3 * 18 + 9)
		Assert.Equal(New Integer() {3}, _table.Actions.ToArray())
		Assert.Equal(New Object() {3}, _table.SelectedRows.ToArray())
	End Sub

End Class
