' Stand-in for the maker's KNControls table interfaces (replacement written for this repository):
' KNTableViewDataSource, KNTableViewDelegate and KNTableColumnDelegate.

''' <summary>
''' Supplies the rows; asked while the table paints.
''' </summary>
Public Interface KNTableViewDataSource
	Function NumberOfItemsInTableView(ByRef tableView As KNTableView) As Integer
	Function ObjectForRow(ByRef tableView As KNTableView, ByRef tableColumn As KNTableColumn, ByVal rowIndex As Integer) As Object
End Interface

''' <summary>
''' Sorting and selection decisions. Without a delegate every row is selectable and no header
''' sorts.
''' </summary>
Public Interface KNTableViewDelegate
	''' <summary>
	''' A header was clicked. The receiver sorts its own rows and returns the order it applied, or
	''' SortOrder.None when the column does not sort.
	''' </summary>
	Function ColumnHeaderClicked(ByRef tableView As KNTableView, ByRef column As KNTableColumn, ByVal suggestedNewSortOrder As SortOrder) As SortOrder
	Function ShouldSelectRow(ByRef tableView As KNTableView, ByVal rowIndex As Integer) As Boolean
End Interface

''' <summary>
''' Told when an action cell of the column acts (besides the table's CellPerformedAction event).
''' </summary>
Public Interface KNTableColumnDelegate
	Sub ActionCellPerformedAction(ByRef cell As KNActionCell, ByRef column As KNTableColumn)
End Interface
