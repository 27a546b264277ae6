' Stand-in (replacement written for this repository) for the maker's KNControls.KNTokenCell: a table
' cell that draws its value as one token pill. With AllowsCopy, dragging the pill starts a copy
' drag of the token, which a KNTokenField accepts.

Public Class KNTokenCell
	Inherits KNCell

	Private _allowsCopy As Boolean
	Private _mouseDownPoint As Point
	Private _mouseIsDown As Boolean

	Public Property AllowsCopy() As Boolean
		Get
			Return _allowsCopy
		End Get
		Set(ByVal value As Boolean)
			_allowsCopy = value
		End Set
	End Property

	Private Function TokenFrame(ByVal g As Graphics, ByVal frame As Rectangle) As RectangleF
		Dim w As Single = KNTokenFieldCell.MeasureWidth(g, KNTokenFieldCell.TokenText(ObjectValue), CellFont) + 2 * KNTokenFieldCell.kTokenPadding
		Return New RectangleF(frame.X + 3, frame.Y + 2, Math.Min(w, frame.Width - 6), frame.Height - 4)
	End Function

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		If ObjectValue Is Nothing Then Return
		KNTokenFieldCell.DrawToken(g, KNTokenFieldCell.TokenText(ObjectValue), CellFont, TokenFrame(g, frame), Highlighted)
	End Sub

	Public Overrides Function MouseDownInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		_mouseIsDown = True
		_mouseDownPoint = relativePoint
		Return False
	End Function

	Public Overrides Function MouseUpInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		_mouseIsDown = False
		Return False
	End Function

	''' <summary>
	''' Once the pointer has moved a drag distance from where it went down, the table starts a copy
	''' drag carrying a copy of the token (or the value itself when it is not a preset token).
	''' </summary>
	Public Overrides Function MouseDraggedInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		If Not _allowsCopy OrElse Not _mouseIsDown OrElse ObjectValue Is Nothing OrElse ParentControl Is Nothing Then Return False
		Dim dragSize As Size = SystemInformation.DragSize
		If Math.Abs(relativePoint.X - _mouseDownPoint.X) < dragSize.Width AndAlso Math.Abs(relativePoint.Y - _mouseDownPoint.Y) < dragSize.Height Then Return False
		_mouseIsDown = False
		Dim _value As Object = ObjectValue
		If TypeOf _value Is KNSortingPresetToken Then _value = CType(_value, KNSortingPresetToken).Copy()
		ParentControl.DoDragDrop(New DataObject(_value), DragDropEffects.Copy)
		Return False
	End Function

End Class
