' Stand-in for the maker's KNControls.KNTableColumn (replacement written for this repository): a
' column of a KNTableView with an identifier, a prototype data cell, a header cell, size limits and
' one cell per row made from the prototype with NewInstance.
Public Class KNTableColumn
	Implements KNActionCellDelegate

	Private _identifier As String
	Private _dataCell As KNCell
	Private _headerCell As KNHeaderCell
	Private _columnDelegate As KNTableColumnDelegate
	Private _width As Integer = 100
	Private _minimumSize As Integer = 10
	Private _maximumSize As Integer = Integer.MaxValue
	Private _userResizable As Boolean = True
	Private _tableView As KNTableView
	Private _rowCells As New Dictionary(Of Integer, KNCell)

	Public Sub New(ByVal identifier As String, ByVal dataCell As KNCell)
		Me.New(identifier, dataCell, Nothing, Nothing)
	End Sub

	''' <summary>
	''' A Nothing data cell gives a text column.
	''' </summary>
	Public Sub New(ByVal identifier As String, ByVal dataCell As KNCell, ByVal headerCell As KNHeaderCell, ByVal columnDelegate As KNTableColumnDelegate)
		_identifier = identifier
		_dataCell = If(dataCell, New KNTextCell())
		_headerCell = headerCell
		_columnDelegate = columnDelegate
	End Sub

	Public ReadOnly Property Identifier() As String
		Get
			Return _identifier
		End Get
	End Property

	Friend ReadOnly Property HeaderCell() As KNHeaderCell
		Get
			Return _headerCell
		End Get
	End Property

	''' <summary>
	''' Width in pixels. Not clamped when set from code (callers set Width before the limits); the
	''' limits apply to header dragging and auto-sizing.
	''' </summary>
	Public Property Width() As Integer
		Get
			Return _width
		End Get
		Set(ByVal value As Integer)
			_width = Math.Max(0, value)
			If _tableView IsNot Nothing Then _tableView.ColumnsChanged()
		End Set
	End Property

	Public Property MinimumSize() As Integer
		Get
			Return _minimumSize
		End Get
		Set(ByVal value As Integer)
			_minimumSize = value
		End Set
	End Property

	Public Property MaximumSize() As Integer
		Get
			Return _maximumSize
		End Get
		Set(ByVal value As Integer)
			_maximumSize = value
		End Set
	End Property

	Public Property UserResizable() As Boolean
		Get
			Return _userResizable
		End Get
		Set(ByVal value As Boolean)
			_userResizable = value
		End Set
	End Property

	''' <summary>
	''' The cell of the row, made from the prototype on first use and kept until the row goes away.
	''' </summary>
	Public Function CellForRow(ByVal row As Integer) As KNCell
		Dim cell As KNCell = Nothing
		If Not _rowCells.TryGetValue(row, cell) Then
			cell = _dataCell.NewInstance()
			cell.ParentControl = _tableView
			If TypeOf cell Is KNActionCell Then DirectCast(cell, KNActionCell).CellDelegate = Me
			_rowCells(row) = cell
		End If
		Return cell
	End Function

#Region "Table side"
	Friend Property TableView() As KNTableView
		Get
			Return _tableView
		End Get
		Set(ByVal value As KNTableView)
			_tableView = value
		End Set
	End Property

	' Sets a width without telling the table (used by its own layout).
	Friend Sub SetWidthQuietly(ByVal value As Integer)
		_width = Math.Max(0, value)
	End Sub

	Friend Function ClampWidth(ByVal value As Integer) As Integer
		Return Math.Max(_minimumSize, Math.Min(_maximumSize, value))
	End Function

	' Drops the cells of rows at or past rowCount.
	Friend Sub ForgetRowsFrom(ByVal rowCount As Integer)
		Dim gone As New List(Of Integer)
		For Each row As Integer In _rowCells.Keys
			If row >= rowCount OrElse row < 0 Then gone.Add(row)
		Next
		For Each row As Integer In gone
			_rowCells(row).ParentControl = Nothing
			_rowCells.Remove(row)
		Next
	End Sub

	''' <summary>
	''' A row cell acted: the table raises CellPerformedAction for its row.
	''' </summary>
	Private Sub CellPerformedAction(ByVal cell As KNActionCell) Implements KNActionCellDelegate.CellPerformedAction
		Dim row As Integer = -1
		For Each pair As KeyValuePair(Of Integer, KNCell) In _rowCells
			If pair.Value Is cell Then row = pair.Key
		Next
		If row < 0 Then Exit Sub
		If _columnDelegate IsNot Nothing Then _columnDelegate.ActionCellPerformedAction(cell, Me)
		If _tableView IsNot Nothing Then _tableView.CellActed(row, Me, cell)
	End Sub
#End Region

End Class
