' Stand-in for the maker's KNControls.KNTableView (replacement written for this repository): an
' owner-drawn, double-buffered, scrolling table. It asks its DataSource for the row count and each
' visible row's objects as it paints, draws one cell per row and column (made by the column with
' NewInstance), draws the header cells, passes header clicks and selection vetting to its
' TableDelegate, and selects rows with the mouse and keyboard.
Public Class KNTableView
	Inherits UserControl

	Public Enum HeaderAutoSizing
		''' <summary>Columns keep their widths.</summary>
		None = 0
		''' <summary>Extra or missing width is spread over the columns whose size limits allow it.</summary>
		KNAutoSizeFill = 1
		''' <summary>The last column takes up the extra or missing width.</summary>
		LastColumnAutoSize = 2
	End Enum

	Public Enum SelectionStyle
		''' <summary>Selected rows are filled with the highlight colour across the whole width.</summary>
		Normal = 0
		''' <summary>A blue gradient across the whole width (source-list look).</summary>
		LeopardStyle = 1
		''' <summary>The highlight and the grid lines stop at the last column.</summary>
		KNGridlinesEndAtCell = 2
	End Enum

	''' <summary>The user changed the selection, or SetSelectedRow was called.</summary>
	Public Event SelectionChanged(ByVal rows As ArrayList)
	Public Event CellPerformedAction(ByVal row As Integer, ByRef column As KNTableColumn, ByVal cell As KNActionCell)
	Public Event RowDoubleClicked(ByVal row As Integer, ByRef column As KNTableColumn)

	Private Const ResizeGrip As Integer = 3

	Private _dataSource As KNTableViewDataSource
	Private _columns As New List(Of KNTableColumn)
	Private _selectedRows As New ArrayList
	Private _cornerCell As KNCell
	Private _blankHeader As New KNLeopardStyleHeaderCell(String.Empty, True, False, StringAlignment.Near)
	Private _headerSizingMode As HeaderAutoSizing = HeaderAutoSizing.None
	Private _selectionStyling As SelectionStyle = SelectionStyle.Normal
	Private _headerHeight As Integer = 18
	Private _rowHeight As Integer = 18
	Private _alternatingRows As Boolean
	Private _alternateColour As Color = Color.FromArgb(237, 243, 254)
	Private _backgroundColour As Color = Color.White
	Private _gridColour As Color = Color.LightGray
	Private _horizontalGridLines As Boolean
	Private _verticalGridLines As Boolean
	Private _autoHideScrollBars As Boolean = True

	Private _rowCount As Integer
	Private _sortColumn As KNTableColumn
	Private _sortOrder As SortOrder = SortOrder.None
	Private _sortPending As Boolean
	Private _anchorRow As Integer = -1
	Private _leadRow As Integer = -1
	Private WithEvents _vScroll As New TableVScrollBar()
	Private WithEvents _hScroll As New TableHScrollBar()
	Private _vVisible As Boolean
	Private _hVisible As Boolean
	Private _layoutPending As Boolean

	' Mouse state: the cell that got the press, the cell under the pointer, the pressed header and
	' the column whose divider is dragged.
	Private _trackedCell As KNCell
	Private _trackedRow As Integer
	Private _trackedIndex As Integer
	Private _hoverCell As KNCell
	Private _hoverRow As Integer
	Private _hoverIndex As Integer
	Private _pressedHeader As KNTableColumn
	Private _resizingColumn As KNTableColumn
	Private _resizeStartX As Integer
	Private _resizeStartWidth As Integer

	Private WithEvents _editor As TextBox
	Private _editCell As KNTextCell

	' Scroll bars that never take the focus, so the keys stay with the table.
	Private Class TableVScrollBar
		Inherits VScrollBar
		Public Sub New()
			SetStyle(ControlStyles.Selectable, False)
			Visible = False
		End Sub
	End Class

	Private Class TableHScrollBar
		Inherits HScrollBar
		Public Sub New()
			SetStyle(ControlStyles.Selectable, False)
			Visible = False
		End Sub
	End Class

	Public Sub New()
		SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
		Controls.Add(_vScroll)
		Controls.Add(_hScroll)
	End Sub

#Region "Properties"
	Public Property DataSource() As KNTableViewDataSource
		Get
			Return _dataSource
		End Get
		Set(ByVal value As KNTableViewDataSource)
			_dataSource = value
			Invalidate()
		End Set
	End Property

	Public Property TableDelegate As KNTableViewDelegate

	''' <summary>
	''' The selected row numbers, ascending. The list is live: callers may change it or replace it
	''' (neither raises SelectionChanged).
	''' </summary>
	Public Property SelectedRows() As ArrayList
		Get
			Return _selectedRows
		End Get
		Set(ByVal value As ArrayList)
			_selectedRows = If(value, New ArrayList)
			_anchorRow = -1
			_leadRow = -1
			Invalidate()
		End Set
	End Property

	''' <summary>
	''' Drawn in the header strip above the vertical scroll bar.
	''' </summary>
	Public Property CornerCell() As KNCell
		Get
			Return _cornerCell
		End Get
		Set(ByVal value As KNCell)
			_cornerCell = value
			Invalidate()
		End Set
	End Property

	Public Property HeaderSizingMode() As HeaderAutoSizing
		Get
			Return _headerSizingMode
		End Get
		Set(ByVal value As HeaderAutoSizing)
			_headerSizingMode = value
			ColumnsChanged()
		End Set
	End Property

	Public Property SelectionStyling() As SelectionStyle
		Get
			Return _selectionStyling
		End Get
		Set(ByVal value As SelectionStyle)
			_selectionStyling = value
			Invalidate()
		End Set
	End Property

	''' <summary>
	''' Height of the header strip; 0 hides the header.
	''' </summary>
	Public Property HeaderHeight() As Integer
		Get
			Return _headerHeight
		End Get
		Set(ByVal value As Integer)
			_headerHeight = Math.Max(0, value)
			ColumnsChanged()
		End Set
	End Property

	''' <summary>
	''' Height of every row.
	''' </summary>
	Public Property DefaultRowHeight() As Integer
		Get
			Return _rowHeight
		End Get
		Set(ByVal value As Integer)
			_rowHeight = Math.Max(1, value)
			ColumnsChanged()
		End Set
	End Property

	''' <summary>
	''' False: the user cannot clear the last selected row.
	''' </summary>
	Public Property AllowEmptySelection As Boolean = True

	''' <summary>
	''' True: Ctrl and Shift clicks, Shift with the arrow keys and Ctrl+A select several rows.
	''' </summary>
	Public Property AllowsMultipleSelection As Boolean

	Public Property AlternatingRowBackgrounds() As Boolean
		Get
			Return _alternatingRows
		End Get
		Set(ByVal value As Boolean)
			_alternatingRows = value
			Invalidate()
		End Set
	End Property

	Public Property AlternateBackgroundColour() As Color
		Get
			Return _alternateColour
		End Get
		Set(ByVal value As Color)
			_alternateColour = value
			Invalidate()
		End Set
	End Property

	Public Property BackgroundColour() As Color
		Get
			Return _backgroundColour
		End Get
		Set(ByVal value As Color)
			_backgroundColour = value
			Invalidate()
		End Set
	End Property

	Public Property GridColour() As Color
		Get
			Return _gridColour
		End Get
		Set(ByVal value As Color)
			_gridColour = value
			Invalidate()
		End Set
	End Property

	Public Property DrawHorizontalGridLines() As Boolean
		Get
			Return _horizontalGridLines
		End Get
		Set(ByVal value As Boolean)
			_horizontalGridLines = value
			Invalidate()
		End Set
	End Property

	Public Property DrawVerticalGridLines() As Boolean
		Get
			Return _verticalGridLines
		End Get
		Set(ByVal value As Boolean)
			_verticalGridLines = value
			Invalidate()
		End Set
	End Property

	''' <summary>
	''' True: scroll bars are shown only when the rows or columns do not fit.
	''' </summary>
	Public Property AutoHideScrollBars() As Boolean
		Get
			Return _autoHideScrollBars
		End Get
		Set(ByVal value As Boolean)
			_autoHideScrollBars = value
			ColumnsChanged()
		End Set
	End Property
#End Region

#Region "Columns, data and selection"
	Public Sub AddColumn(ByVal column As KNTableColumn)
		column.TableView = Me
		_columns.Add(column)
		ColumnsChanged()
	End Sub

	''' <summary>
	''' The first column with the identifier, or Nothing.
	''' </summary>
	Public Function ColumnWithIdentifier(ByVal identifier As String) As KNTableColumn
		For Each column As KNTableColumn In _columns
			If String.Equals(column.Identifier, identifier) Then Return column
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Marks the column's header with the sort arrow and has the delegate sort the rows in that
	''' order, as a header click does; while the data source has no rows, once it has some.
	''' </summary>
	Public Sub SetSortColumn(ByVal column As KNTableColumn, ByVal order As SortOrder)
		_sortColumn = column
		_sortOrder = If(column Is Nothing, SortOrder.None, order)
		_sortPending = _sortOrder <> SortOrder.None
		RefreshRowCount()
		Invalidate()
	End Sub

	''' <summary>
	''' Asks the data source for the row count again, drops selected rows that no longer exist
	''' and repaints. Does not raise SelectionChanged.
	''' </summary>
	Public Sub ReloadData()
		RefreshRowCount()
		For i As Integer = _selectedRows.Count - 1 To 0 Step -1
			If CInt(_selectedRows(i)) >= _rowCount Then _selectedRows.RemoveAt(i)
		Next
		Invalidate()
	End Sub

	''' <summary>
	''' Selects just the row and raises SelectionChanged. A row outside the table (an empty table,
	''' -1 from a failed search) is ignored: callers then see the selection they had.
	''' </summary>
	Public Sub SetSelectedRow(ByVal row As Integer)
		RefreshRowCount()
		If row < 0 OrElse row >= _rowCount Then Exit Sub
		_anchorRow = row
		_leadRow = row
		_selectedRows = New ArrayList From {row}
		Invalidate()
		RaiseEvent SelectionChanged(_selectedRows)
	End Sub

	''' <summary>
	''' Clears the selection without raising SelectionChanged.
	''' </summary>
	Public Sub ResetSelection()
		_selectedRows = New ArrayList
		_anchorRow = -1
		_leadRow = -1
		Invalidate()
	End Sub

	''' <summary>
	''' Scrolls the least needed to show the row; rows outside the table are ignored.
	''' </summary>
	Public Sub ScrollToRow(ByVal row As Integer)
		RefreshRowCount()
		If row < 0 OrElse row >= _rowCount OrElse Not _vVisible Then Exit Sub
		Dim top As Integer = row * _rowHeight
		Dim value As Integer = _vScroll.Value
		If top < value Then
			value = top
		ElseIf top + _rowHeight > value + BodyHeight() Then
			value = top + _rowHeight - BodyHeight()
		End If
		_vScroll.Value = Math.Max(0, Math.Min(value, _vScroll.Maximum - _vScroll.LargeChange + 1))
	End Sub

	''' <summary>
	''' Repaints the cell (a row cell or a cell drawn inside one); callable from any thread.
	''' </summary>
	Public Sub UpdateCell(ByVal cell As KNCell)
		If IsDisposed OrElse Not IsHandleCreated Then Exit Sub
		If InvokeRequired Then
			Try
				BeginInvoke(New Action(Of KNCell)(AddressOf UpdateCell), cell)
			Catch ex As InvalidOperationException
				' The handle went away after the check above; there is nothing left to repaint.
			End Try
			Exit Sub
		End If
		If cell IsNot Nothing AndAlso Not cell.LastDrawnFrame.IsEmpty Then
			Invalidate(cell.LastDrawnFrame)
		Else
			Invalidate()
		End If
	End Sub

	' Column widths or limits changed: they are fitted when the table next paints, once all the
	' columns a caller adds in a row are there.
	Friend Sub ColumnsChanged()
		_layoutPending = True
		Invalidate()
	End Sub

	' A column's action cell acted.
	Friend Sub CellActed(ByVal row As Integer, ByVal column As KNTableColumn, ByVal cell As KNActionCell)
		RaiseEvent CellPerformedAction(row, column, cell)
	End Sub

	' Asks for the row count and brings the column fit and scroll bars up to date.
	Private Sub RefreshRowCount()
		Dim count As Integer = 0
		If _dataSource IsNot Nothing Then count = Math.Max(0, _dataSource.NumberOfItemsInTableView(Me))
		If count <> _rowCount Then
			_rowCount = count
			For Each column As KNTableColumn In _columns
				column.ForgetRowsFrom(count)
			Next
			If _anchorRow >= count Then _anchorRow = -1
			If _leadRow >= count Then _leadRow = -1
			_layoutPending = True
		End If
		If _layoutPending Then UpdateScrollBars(Nothing)
		' The sort SetSortColumn asked for, done through the delegate once there are rows to sort.
		If _sortPending AndAlso _rowCount > 0 AndAlso TableDelegate IsNot Nothing Then
			_sortPending = False
			TableDelegate.ColumnHeaderClicked(Me, _sortColumn, _sortOrder)
		End If
	End Sub

	Private Function CanSelectRow(ByVal row As Integer) As Boolean
		If row < 0 OrElse row >= _rowCount Then Return False
		Return TableDelegate Is Nothing OrElse TableDelegate.ShouldSelectRow(Me, row)
	End Function

	' Makes rows the selection and raises SelectionChanged when it differs from the current one.
	Private Sub ApplySelection(ByVal rows As ArrayList)
		If rows.Count = 0 AndAlso Not AllowEmptySelection AndAlso _selectedRows.Count > 0 Then Exit Sub
		rows.Sort()
		If rows.Count = _selectedRows.Count Then
			Dim same As Boolean = True
			For Each row As Object In rows
				If Not _selectedRows.Contains(row) Then same = False
			Next
			If same Then Exit Sub
		End If
		_selectedRows = rows
		Invalidate()
		RaiseEvent SelectionChanged(_selectedRows)
	End Sub

	' Selectable rows from one row to another, both included.
	Private Function RowRange(ByVal fromRow As Integer, ByVal toRow As Integer) As ArrayList
		Dim rows As New ArrayList
		For row As Integer = Math.Min(fromRow, toRow) To Math.Max(fromRow, toRow)
			If CanSelectRow(row) Then rows.Add(row)
		Next
		Return rows
	End Function

	' Selection by a click on a row: plain, Ctrl (toggle) or Shift (range from the anchor).
	Private Sub ClickRow(ByVal row As Integer, ByVal modifiers As Keys)
		If AllowsMultipleSelection AndAlso (modifiers And Keys.Shift) = Keys.Shift AndAlso _anchorRow >= 0 Then
			_leadRow = row
			ApplySelection(RowRange(_anchorRow, row))
		ElseIf AllowsMultipleSelection AndAlso (modifiers And Keys.Control) = Keys.Control Then
			Dim rows As ArrayList = CType(_selectedRows.Clone(), ArrayList)
			If rows.Contains(row) Then
				rows.Remove(row)
			ElseIf CanSelectRow(row) Then
				rows.Add(row)
				_anchorRow = row
				_leadRow = row
			End If
			ApplySelection(rows)
		ElseIf CanSelectRow(row) Then
			_anchorRow = row
			_leadRow = row
			ApplySelection(New ArrayList From {row})
		End If
	End Sub

	' The nearest selectable row from start in the direction step (+1/-1), or -1.
	Private Function SelectableFrom(ByVal start As Integer, ByVal stepBy As Integer) As Integer
		Dim row As Integer = Math.Max(0, Math.Min(_rowCount - 1, start))
		While row >= 0 AndAlso row < _rowCount
			If CanSelectRow(row) Then Return row
			row += stepBy
		End While
		Return -1
	End Function
#End Region

#Region "Layout"
	Private Function TotalColumnWidth() As Integer
		Dim total As Integer = 0
		For Each column As KNTableColumn In _columns
			total += column.Width
		Next
		Return total
	End Function

	Private Function ViewWidth() As Integer
		Return Math.Max(0, ClientSize.Width - If(_vVisible, SystemInformation.VerticalScrollBarWidth, 0))
	End Function

	Private Function BodyHeight() As Integer
		Return Math.Max(0, ClientSize.Height - _headerHeight - If(_hVisible, SystemInformation.HorizontalScrollBarHeight, 0))
	End Function

	Private Function XOffset() As Integer
		Return If(_hVisible, _hScroll.Value, 0)
	End Function

	Private Function YOffset() As Integer
		Return If(_vVisible, _vScroll.Value, 0)
	End Function

	' Fits the columns to the width by HeaderSizingMode; fixedColumn (being dragged) is left alone.
	Private Sub FitColumns(ByVal width As Integer, ByVal fixedColumn As KNTableColumn)
		If _columns.Count = 0 OrElse width <= 0 Then Exit Sub
		Dim diff As Integer = width - TotalColumnWidth()
		If _headerSizingMode = HeaderAutoSizing.LastColumnAutoSize Then
			Dim last As KNTableColumn = _columns(_columns.Count - 1)
			If last IsNot fixedColumn Then last.SetWidthQuietly(last.ClampWidth(last.Width + diff))
		ElseIf _headerSizingMode = HeaderAutoSizing.KNAutoSizeFill Then
			Dim flexible As New List(Of KNTableColumn)
			For Each column As KNTableColumn In _columns
				If column IsNot fixedColumn AndAlso column.MaximumSize > column.MinimumSize AndAlso Not flexible.Contains(column) Then flexible.Add(column)
			Next
			' Shares follow the current widths; columns stopped by a limit drop out and the rest
			' share what is left.
			While diff <> 0 AndAlso flexible.Count > 0
				Dim total As Double = 0
				For Each column As KNTableColumn In flexible
					total += Math.Max(1, column.Width)
				Next
				Dim planned As Integer = 0
				For i As Integer = 0 To flexible.Count - 1
					Dim share As Integer = If(i = flexible.Count - 1, diff - planned, CInt(Math.Truncate(diff * Math.Max(1, flexible(i).Width) / total)))
					planned += share
					flexible(i).SetWidthQuietly(flexible(i).ClampWidth(flexible(i).Width + share))
				Next
				diff = width - TotalColumnWidth()
				flexible.RemoveAll(Function(c) c.ClampWidth(c.Width + Math.Sign(diff)) = c.Width)
			End While
		End If
	End Sub

	' Fits the columns and shows, sizes and ranges the scroll bars.
	Private Sub UpdateScrollBars(ByVal fixedColumn As KNTableColumn)
		_layoutPending = False
		Dim barWidth As Integer = SystemInformation.VerticalScrollBarWidth
		Dim barHeight As Integer = SystemInformation.HorizontalScrollBarHeight
		Dim contentHeight As Integer = _rowCount * _rowHeight
		Dim available As Integer = ClientSize.Height - _headerHeight
		Dim needV As Boolean = contentHeight > available OrElse Not _autoHideScrollBars
		FitColumns(ClientSize.Width - If(needV, barWidth, 0), fixedColumn)
		' Callers size columns from the table's Width, scroll bar included, so columns that overrun
		' the view by no more than a scroll bar's width are clipped rather than scrolled.
		Dim needH As Boolean = TotalColumnWidth() > ClientSize.Width - If(needV, barWidth, 0) + barWidth
		If needH AndAlso Not needV AndAlso contentHeight > available - barHeight Then
			needV = True
			FitColumns(ClientSize.Width - barWidth, fixedColumn)
			needH = TotalColumnWidth() > ClientSize.Width
		End If
		_vVisible = needV
		_hVisible = needH
		Dim viewW As Integer = ViewWidth()
		_vScroll.Bounds = New Rectangle(ClientSize.Width - barWidth, _headerHeight, barWidth, Math.Max(0, BodyHeight()))
		SetRange(_vScroll, contentHeight, BodyHeight(), _rowHeight)
		_hScroll.Bounds = New Rectangle(0, ClientSize.Height - barHeight, viewW, barHeight)
		SetRange(_hScroll, TotalColumnWidth(), viewW, 20)
		_vScroll.Visible = needV
		_hScroll.Visible = needH
	End Sub

	Private Shared Sub SetRange(ByVal bar As ScrollBar, ByVal content As Integer, ByVal view As Integer, ByVal smallStep As Integer)
		view = Math.Max(1, view)
		bar.Value = Math.Max(0, Math.Min(bar.Value, content - view))
		bar.Minimum = 0
		bar.Maximum = Math.Max(0, content - 1)
		bar.LargeChange = view
		bar.SmallChange = Math.Max(1, smallStep)
		bar.Enabled = content > view
	End Sub

	Protected Overrides Sub OnResize(ByVal e As EventArgs)
		MyBase.OnResize(e)
		EndEditing(True)
		UpdateScrollBars(Nothing)
	End Sub

	Private Sub Scrolled(ByVal sender As Object, ByVal e As EventArgs) Handles _vScroll.ValueChanged, _hScroll.ValueChanged
		EndEditing(True)
		Invalidate()
	End Sub

	Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
		MyBase.OnMouseWheel(e)
		If Not _vVisible Then Exit Sub
		Dim value As Integer = _vScroll.Value - Math.Sign(e.Delta) * 3 * _rowHeight
		_vScroll.Value = Math.Max(0, Math.Min(value, _vScroll.Maximum - _vScroll.LargeChange + 1))
	End Sub

	' Row at a client y, or -1 (header, below the last row).
	Private Function RowAt(ByVal y As Integer) As Integer
		If y < _headerHeight OrElse y >= _headerHeight + BodyHeight() Then Return -1
		Dim row As Integer = (y - _headerHeight + YOffset()) \ _rowHeight
		Return If(row < _rowCount, row, -1)
	End Function

	' Index of the column at a client x, or -1.
	Private Function ColumnIndexAt(ByVal x As Integer) As Integer
		If x >= ViewWidth() Then Return -1
		Dim left As Integer = -XOffset()
		For i As Integer = 0 To _columns.Count - 1
			If x >= left AndAlso x < left + _columns(i).Width Then Return i
			left += _columns(i).Width
		Next
		Return -1
	End Function

	' The resizable column whose right edge is near a header x, or Nothing.
	Private Function DividerAt(ByVal x As Integer) As KNTableColumn
		Dim right As Integer = -XOffset()
		For Each column As KNTableColumn In _columns
			right += column.Width
			If column.UserResizable AndAlso Math.Abs(x - right) <= ResizeGrip Then Return column
		Next
		Return Nothing
	End Function

	Private Function CellFrame(ByVal row As Integer, ByVal index As Integer) As Rectangle
		Dim left As Integer = -XOffset()
		For i As Integer = 0 To index - 1
			left += _columns(i).Width
		Next
		Return New Rectangle(left, _headerHeight + row * _rowHeight - YOffset(), _columns(index).Width, _rowHeight)
	End Function

	' A client point as seen by a cell: relative to its frame, which starts at 0,0.
	Private Shared Function Relative(ByVal p As Point, ByVal frame As Rectangle) As Point
		Return New Point(p.X - frame.X, p.Y - frame.Y)
	End Function
#End Region

#Region "Painting"
	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		Dim g As Graphics = e.Graphics
		RefreshRowCount()
		Dim viewW As Integer = ViewWidth()
		Dim bodyTop As Integer = _headerHeight
		Dim bodyH As Integer = BodyHeight()
		Dim columnsRight As Integer = TotalColumnWidth() - XOffset()
		Dim fillRight As Integer = If(_selectionStyling = SelectionStyle.KNGridlinesEndAtCell, Math.Min(viewW, columnsRight), viewW)

		g.SetClip(New Rectangle(0, bodyTop, viewW, bodyH))
		Using background As New SolidBrush(_backgroundColour)
			g.FillRectangle(background, 0, bodyTop, viewW, bodyH)
		End Using
		Dim firstRow As Integer = YOffset() \ _rowHeight
		Dim lastRow As Integer = (YOffset() + bodyH) \ _rowHeight
		For row As Integer = firstRow To lastRow
			Dim rowFrame As New Rectangle(0, bodyTop + row * _rowHeight - YOffset(), viewW, _rowHeight)
			' Alternate stripes continue below the last row.
			If _alternatingRows AndAlso row Mod 2 = 1 AndAlso Not _alternateColour.IsEmpty Then
				Using stripe As New SolidBrush(_alternateColour)
					g.FillRectangle(stripe, rowFrame)
				End Using
			End If
			If row < _rowCount Then
				Dim selected As Boolean = _selectedRows.Contains(row)
				If selected Then DrawSelection(g, New Rectangle(0, rowFrame.Y, fillRight, _rowHeight))
				DrawRowCells(g, row, rowFrame.Y, viewW, selected)
				If _horizontalGridLines Then
					Using gridPen As New Pen(_gridColour)
						g.DrawLine(gridPen, 0, rowFrame.Bottom - 1, fillRight, rowFrame.Bottom - 1)
					End Using
				End If
			End If
		Next
		If _verticalGridLines Then
			Dim bottom As Integer = bodyTop + bodyH
			If _selectionStyling = SelectionStyle.KNGridlinesEndAtCell Then bottom = Math.Min(bottom, bodyTop + _rowCount * _rowHeight - YOffset())
			Using gridPen As New Pen(_gridColour)
				Dim x As Integer = -XOffset()
				For Each column As KNTableColumn In _columns
					x += column.Width
					g.DrawLine(gridPen, x - 1, bodyTop, x - 1, bottom)
				Next
			End Using
		End If
		g.ResetClip()

		If _headerHeight > 0 Then DrawHeader(g, viewW)
		If _vVisible AndAlso _hVisible Then
			g.FillRectangle(SystemBrushes.Control, viewW, bodyTop + bodyH, ClientSize.Width - viewW, ClientSize.Height - bodyTop - bodyH)
		End If
		MyBase.OnPaint(e)
	End Sub

	Private Sub DrawSelection(ByVal g As Graphics, ByVal frame As Rectangle)
		If frame.Width <= 0 Then Exit Sub
		Dim active As Boolean = ContainsFocus
		If _selectionStyling = SelectionStyle.LeopardStyle Then
			Dim top As Color = If(active, Color.FromArgb(92, 147, 218), Color.FromArgb(162, 177, 207))
			Dim bottom As Color = If(active, Color.FromArgb(22, 83, 170), Color.FromArgb(113, 135, 178))
			Using brush As New LinearGradientBrush(New Rectangle(frame.X, frame.Y - 1, frame.Width, frame.Height + 2), top, bottom, LinearGradientMode.Vertical)
				g.FillRectangle(brush, frame)
			End Using
		Else
			Using brush As New SolidBrush(If(active, SystemColors.Highlight, Color.FromArgb(150, 160, 178)))
				g.FillRectangle(brush, frame)
			End Using
		End If
	End Sub

	' Gives each visible cell of the row its value from the data source and draws it.
	Private Sub DrawRowCells(ByVal g As Graphics, ByVal row As Integer, ByVal top As Integer, ByVal viewW As Integer, ByVal selected As Boolean)
		Dim left As Integer = -XOffset()
		For Each column As KNTableColumn In _columns
			Dim frame As New Rectangle(left, top, column.Width, _rowHeight)
			left += column.Width
			If frame.Right <= 0 OrElse frame.Width = 0 Then Continue For
			If frame.Left >= viewW Then Exit For
			Dim cell As KNCell = column.CellForRow(row)
			cell.ParentControl = Me
			cell.Highlighted = selected
			Dim asked As KNTableColumn = column
			cell.ObjectValue = If(_dataSource Is Nothing, Nothing, _dataSource.ObjectForRow(Me, asked, row))
			Dim state As Drawing2D.GraphicsState = g.Save()
			g.IntersectClip(frame)
			cell.DrawInFrame(g, frame)
			g.Restore(state)
		Next
	End Sub

	Private Sub DrawHeader(ByVal g As Graphics, ByVal viewW As Integer)
		g.SetClip(New Rectangle(0, 0, viewW, _headerHeight))
		Dim left As Integer = -XOffset()
		For Each column As KNTableColumn In _columns
			Dim frame As New Rectangle(left, 0, column.Width, _headerHeight)
			left += column.Width
			If frame.Right <= 0 OrElse frame.Width = 0 Then Continue For
			If frame.Left >= viewW Then Exit For
			Dim header As KNHeaderCell = If(column.HeaderCell, _blankHeader)
			header.ParentControl = Me
			header.SortOrder = If(column Is _sortColumn, _sortOrder, SortOrder.None)
			header.Highlighted = column Is _pressedHeader
			header.DrawInFrame(g, frame)
		Next
		If left < viewW Then
			_blankHeader.SortOrder = SortOrder.None
			_blankHeader.Highlighted = False
			_blankHeader.DrawInFrame(g, New Rectangle(left, 0, viewW - left, _headerHeight))
		End If
		g.ResetClip()
		If _vVisible Then
			Dim corner As KNCell = If(_cornerCell, _blankHeader)
			corner.ParentControl = Me
			corner.DrawInFrame(g, New Rectangle(viewW, 0, ClientSize.Width - viewW, _headerHeight))
		End If
	End Sub

	Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
		MyBase.OnGotFocus(e)
		Invalidate()
	End Sub

	Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
		MyBase.OnLostFocus(e)
		Invalidate()
	End Sub
#End Region

#Region "Mouse"
	Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
		MyBase.OnMouseDown(e)
		EndEditing(True)
		If Not ContainsFocus Then Focus()
		If e.Y < _headerHeight Then
			If e.Button <> MouseButtons.Left Then Exit Sub
			_resizingColumn = DividerAt(e.X)
			If _resizingColumn IsNot Nothing Then
				_resizeStartX = e.X
				_resizeStartWidth = _resizingColumn.Width
				Exit Sub
			End If
			Dim index As Integer = ColumnIndexAt(e.X)
			If index >= 0 AndAlso _columns(index).HeaderCell IsNot Nothing AndAlso _columns(index).HeaderCell.Clickable Then
				_pressedHeader = _columns(index)
				Invalidate()
			End If
			Exit Sub
		End If

		Dim row As Integer = RowAt(e.Y)
		If row < 0 Then
			' A click below the rows clears the selection.
			If e.Button = MouseButtons.Left AndAlso e.X < ViewWidth() AndAlso e.Y < _headerHeight + BodyHeight() Then ApplySelection(New ArrayList)
			Exit Sub
		End If
		If e.Button <> MouseButtons.Left Then
			' A right click on an unselected row selects it, so a context menu acts on that row.
			If Not _selectedRows.Contains(row) Then ClickRow(row, Keys.None)
			Exit Sub
		End If

		Dim index2 As Integer = ColumnIndexAt(e.X)
		Dim cell As KNCell = Nothing
		Dim cellTookPress As Boolean = False
		If index2 >= 0 Then
			Dim frame As Rectangle = CellFrame(row, index2)
			cell = _columns(index2).CellForRow(row)
			_trackedCell = cell
			_trackedRow = row
			_trackedIndex = index2
			cellTookPress = cell.MouseDownInCell(Relative(e.Location, frame), New Rectangle(Point.Empty, frame.Size))
			If cellTookPress Then Invalidate(frame)
		End If
		' A press taken by a cell (check box, button) in a selected row keeps the selection, so the
		' action can apply to all selected rows.
		If Not (cellTookPress AndAlso _selectedRows.Contains(row)) Then ClickRow(row, ModifierKeys)

		If e.Clicks = 2 AndAlso index2 >= 0 AndAlso Not cellTookPress Then
			Dim textCell As KNTextCell = TryCast(cell, KNTextCell)
			If textCell IsNot Nothing AndAlso textCell.IsEditable AndAlso textCell.Enabled Then
				_trackedCell = Nothing
				BeginEditing(textCell, row, index2)
			Else
				Dim column As KNTableColumn = _columns(index2)
				RaiseEvent RowDoubleClicked(row, column)
			End If
		End If
	End Sub

	Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
		MyBase.OnMouseMove(e)
		If _resizingColumn IsNot Nothing Then
			_resizingColumn.SetWidthQuietly(_resizingColumn.ClampWidth(_resizeStartWidth + e.X - _resizeStartX))
			UpdateScrollBars(_resizingColumn)
			Invalidate()
			Exit Sub
		End If
		If _trackedCell IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
			Dim frame As Rectangle = CellFrame(_trackedRow, _trackedIndex)
			If _trackedCell.MouseDraggedInCell(Relative(e.Location, frame), New Rectangle(Point.Empty, frame.Size)) Then Invalidate(frame)
			Exit Sub
		End If
		If e.Button <> MouseButtons.None Then Exit Sub
		Cursor = If(e.Y < _headerHeight AndAlso DividerAt(e.X) IsNot Nothing, Cursors.VSplit, Cursors.Default)
		Dim row As Integer = RowAt(e.Y)
		Dim index As Integer = If(row >= 0, ColumnIndexAt(e.X), -1)
		Dim cell As KNCell = If(index >= 0, _columns(index).CellForRow(row), Nothing)
		If cell IsNot _hoverCell Then LeaveHoverCell(e.Location)
		If cell Is Nothing Then Exit Sub
		_hoverCell = cell
		_hoverRow = row
		_hoverIndex = index
		Dim hoverFrame As Rectangle = CellFrame(row, index)
		If cell.MouseDidMoveInCell(Relative(e.Location, hoverFrame), New Rectangle(Point.Empty, hoverFrame.Size)) Then Invalidate(hoverFrame)
	End Sub

	' Tells the cell under the pointer that the pointer moved off it.
	Private Sub LeaveHoverCell(ByVal location As Point)
		If _hoverCell Is Nothing Then Exit Sub
		Dim cell As KNCell = _hoverCell
		_hoverCell = Nothing
		If _hoverRow >= _rowCount OrElse _hoverIndex >= _columns.Count Then Exit Sub
		Dim frame As Rectangle = CellFrame(_hoverRow, _hoverIndex)
		If frame.Contains(location) Then location = New Point(frame.X - 1, frame.Y - 1)
		If cell.MouseDidMoveInCell(Relative(location, frame), New Rectangle(Point.Empty, frame.Size)) Then Invalidate(frame)
	End Sub

	Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
		MyBase.OnMouseLeave(e)
		LeaveHoverCell(New Point(-1, -1))
		Cursor = Cursors.Default
	End Sub

	Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
		MyBase.OnMouseUp(e)
		If _resizingColumn IsNot Nothing Then
			_resizingColumn = Nothing
			Exit Sub
		End If
		If _pressedHeader IsNot Nothing Then
			Dim column As KNTableColumn = _pressedHeader
			_pressedHeader = Nothing
			Dim index As Integer = ColumnIndexAt(e.X)
			If e.Y >= 0 AndAlso e.Y < _headerHeight AndAlso index >= 0 AndAlso _columns(index) Is column Then HeaderClicked(column)
			Invalidate()
			Exit Sub
		End If
		If _trackedCell IsNot Nothing Then
			Dim cell As KNCell = _trackedCell
			_trackedCell = Nothing
			If _trackedIndex >= _columns.Count Then Exit Sub
			Dim frame As Rectangle = CellFrame(_trackedRow, _trackedIndex)
			If cell.MouseUpInCell(Relative(e.Location, frame), New Rectangle(Point.Empty, frame.Size)) Then Invalidate()
		End If
	End Sub

	' Asks for a sort: the opposite order when the column already sorts ascending, otherwise
	' ascending. The answer (unless None) moves the arrow; the rows are repainted either way.
	Private Sub HeaderClicked(ByVal column As KNTableColumn)
		If TableDelegate Is Nothing Then Exit Sub
		Dim suggested As SortOrder = If(column Is _sortColumn AndAlso _sortOrder = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
		Dim asked As KNTableColumn = column
		Dim result As SortOrder = TableDelegate.ColumnHeaderClicked(Me, asked, suggested)
		If result <> SortOrder.None Then
			_sortColumn = column
			_sortOrder = result
			' The rows moved; keyboard moves start again from the selection.
			_anchorRow = -1
			_leadRow = -1
		End If
		Invalidate()
	End Sub
#End Region

#Region "Keyboard"
	Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
		Select Case keyData And Keys.KeyCode
			Case Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Enter
				Return True
		End Select
		Return MyBase.IsInputKey(keyData)
	End Function

	''' <summary>
	''' KeyDown handlers run first (Enter is theirs); then Up, Down, Home, End, PageUp and PageDown
	''' move the selection (Shift extends it) and Ctrl+A selects every selectable row.
	''' </summary>
	Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
		MyBase.OnKeyDown(e)
		If e.Handled OrElse _rowCount = 0 Then Exit Sub
		If e.KeyCode = Keys.A AndAlso e.Control Then
			If AllowsMultipleSelection Then
				ApplySelection(RowRange(0, _rowCount - 1))
				e.Handled = True
			End If
			Exit Sub
		End If
		Dim page As Integer = Math.Max(1, BodyHeight() \ _rowHeight - 1)
		' Without a row moved to last (the caller set or sorted the selection), the last selected
		' row is the starting point.
		If _leadRow < 0 AndAlso _selectedRows.Count > 0 Then
			_leadRow = CInt(_selectedRows(_selectedRows.Count - 1))
			_anchorRow = _leadRow
		End If
		Dim target As Integer
		Select Case e.KeyCode
			Case Keys.Up : target = If(_leadRow < 0, SelectableFrom(_rowCount - 1, -1), SelectableFrom(_leadRow - 1, -1))
			Case Keys.Down : target = If(_leadRow < 0, SelectableFrom(0, 1), SelectableFrom(_leadRow + 1, 1))
			Case Keys.PageUp : target = SelectableFrom(Math.Max(0, _leadRow - page), -1)
			Case Keys.PageDown : target = SelectableFrom(_leadRow + page, 1)
			Case Keys.Home : target = SelectableFrom(0, 1)
			Case Keys.End : target = SelectableFrom(_rowCount - 1, -1)
			Case Else : Exit Sub
		End Select
		e.Handled = True
		' At the first or last row Up/Down find nothing further and keep the selection.
		If target < 0 OrElse (target = _leadRow AndAlso _selectedRows.Contains(target)) Then Exit Sub
		If e.Shift AndAlso AllowsMultipleSelection AndAlso _anchorRow >= 0 Then
			_leadRow = target
			ApplySelection(RowRange(_anchorRow, target))
		Else
			_anchorRow = target
			_leadRow = target
			ApplySelection(New ArrayList From {target})
		End If
		ScrollToRow(target)
	End Sub
#End Region

#Region "In-place editing"
	Private Sub BeginEditing(ByVal cell As KNTextCell, ByVal row As Integer, ByVal index As Integer)
		_editCell = cell
		_editor = New TextBox()
		_editor.BorderStyle = BorderStyle.FixedSingle
		_editor.Font = Font
		_editor.Text = If(cell.ObjectValue Is Nothing, String.Empty, cell.ObjectValue.ToString())
		_editor.Bounds = CellFrame(row, index)
		Controls.Add(_editor)
		_editor.Focus()
		_editor.SelectAll()
	End Sub

	' Enter keeps the text, Escape drops it, leaving the editor keeps it.
	Private Sub EditorPreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles _editor.PreviewKeyDown
		If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then e.IsInputKey = True
	End Sub

	Private Sub EditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _editor.KeyDown
		If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
			e.Handled = True
			e.SuppressKeyPress = True
			EndEditing(e.KeyCode = Keys.Enter)
		End If
	End Sub

	Private Sub EditorLeave(ByVal sender As Object, ByVal e As EventArgs) Handles _editor.LostFocus
		EndEditing(True)
	End Sub

	Private Sub EndEditing(ByVal commit As Boolean)
		If _editor Is Nothing Then Exit Sub
		Dim editor As TextBox = _editor
		Dim cell As KNTextCell = _editCell
		Dim text As String = editor.Text
		_editor = Nothing
		_editCell = Nothing
		Controls.Remove(editor)
		editor.Dispose()
		If Not IsDisposed AndAlso CanFocus Then Focus()
		If commit Then cell.CommitEdit(text)
		Invalidate()
	End Sub
#End Region

End Class
