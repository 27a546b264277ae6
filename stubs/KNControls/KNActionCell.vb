' Stand-in for the maker's KNControls.KNActionCell and its cell-delegate interface (replacement
' written for this repository): a cell that reports a completed click (or edit) to its delegate.

''' <summary>
''' Receives the actions of KNActionCells; KNTableColumn implements it and turns an action into the
''' table's CellPerformedAction(row, column, cell) event.
''' </summary>
Public Interface KNActionCellDelegate
	Sub CellPerformedAction(ByVal cell As KNActionCell)
End Interface

Public Class KNActionCell
	Inherits KNCell

	Private _cellDelegate As KNActionCellDelegate
	Private _pressed As Boolean

	Public Property CellDelegate() As KNActionCellDelegate
		Get
			Return _cellDelegate
		End Get
		Set(ByVal value As KNActionCellDelegate)
			_cellDelegate = value
		End Set
	End Property

	''' <summary>
	''' Tells the delegate that the cell acted; a disabled cell never reaches it.
	''' </summary>
	Protected Sub PerformAction()
		If _cellDelegate IsNot Nothing AndAlso Me.Enabled Then
			_cellDelegate.CellPerformedAction(Me)
		End If
	End Sub

	' A press and release inside the cell is a click, which performs the action.
	Public Overrides Function MouseDownInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		_pressed = Me.Enabled AndAlso relativeFrame.Contains(relativePoint)
		Return _pressed
	End Function

	Public Overrides Function MouseUpInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		Dim wasPressed As Boolean = _pressed
		_pressed = False
		If wasPressed AndAlso relativeFrame.Contains(relativePoint) Then
			PerformAction()
			Return True
		End If
		Return wasPressed
	End Function

End Class
