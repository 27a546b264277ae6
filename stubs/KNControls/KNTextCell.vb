' Stand-in for the maker's KNControls.KNTextCell (replacement written for this repository): draws
' ObjectValue as one line of text; when IsEditable, a double click edits it in place and the new
' text comes back through the table's CellPerformedAction.
Public Class KNTextCell
	Inherits KNActionCell

	Private _isEditable As Boolean

	Public Property IsEditable() As Boolean
		Get
			Return _isEditable
		End Get
		Set(ByVal value As Boolean)
			_isEditable = value
		End Set
	End Property

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		If Me.ObjectValue Is Nothing Then Exit Sub
		Dim colour As Color = Color.Black
		If Me.Highlighted Then
			colour = Color.White
		ElseIf Not Me.Enabled Then
			colour = Color.Gray
		End If
		Dim textFrame As New RectangleF(frame.X + 3, frame.Y, Math.Max(0, frame.Width - 6), frame.Height)
		Using format As New StringFormat(StringFormatFlags.NoWrap), brush As New SolidBrush(colour)
			format.LineAlignment = StringAlignment.Center
			format.Trimming = StringTrimming.EllipsisCharacter
			g.DrawString(Me.ObjectValue.ToString(), Me.CellFont, brush, textFrame, format)
		End Using
	End Sub

	' A click on text is not an action: text cells report only finished edits, and clicks go to the
	' row selection.
	Public Overrides Function MouseDownInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		Return False
	End Function

	Public Overrides Function MouseUpInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		Return False
	End Function

	''' <summary>
	''' Called by the table when an in-place edit ends with Enter or by leaving the editor.
	''' </summary>
	Friend Sub CommitEdit(ByVal text As String)
		Me.ObjectValue = text
		PerformAction()
	End Sub

End Class
