' Stand-ins for the maker's KNControls header cells (replacement written for this repository):
' KNHeaderCell, KNLeopardStyleHeaderCell, KNLeopardStyleiTunesHeaderCell and KNLeopardCornerCell.
' They draw the header strip of a KNTableView: a light gradient, dividers, titles and sort arrows.

''' <summary>
''' Base of the header cells: draws the gradient (tinted for the sort column, darker while
''' pressed), the bottom line, the optional right divider and the sort arrow.
''' </summary>
Public Class KNHeaderCell
	Inherits KNCell

	Private Const ArrowSpace As Integer = 14
	Private _sortOrder As SortOrder = SortOrder.None
	Private _drawsDivider As Boolean
	Private _clickable As Boolean

	Protected Sub New(ByVal drawsDivider As Boolean, ByVal clickable As Boolean)
		_drawsDivider = drawsDivider
		_clickable = clickable
	End Sub

	''' <summary>
	''' The order shown by the arrow; set by the table for its sort column.
	''' </summary>
	Public Property SortOrder() As SortOrder
		Get
			Return _sortOrder
		End Get
		Set(ByVal value As SortOrder)
			_sortOrder = value
		End Set
	End Property

	''' <summary>
	''' Whether a click on this header is passed to the table's delegate.
	''' </summary>
	Friend ReadOnly Property Clickable() As Boolean
		Get
			Return _clickable
		End Get
	End Property

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		If frame.Width <= 0 OrElse frame.Height <= 0 Then Exit Sub
		Dim top As Color = Color.FromArgb(255, 255, 255)
		Dim bottom As Color = Color.FromArgb(224, 224, 224)
		If Me.Highlighted Then
			top = Color.FromArgb(205, 205, 205) : bottom = Color.FromArgb(180, 180, 180)
		ElseIf _sortOrder <> SortOrder.None Then
			top = Color.FromArgb(222, 234, 250) : bottom = Color.FromArgb(170, 198, 236)
		End If
		Using brush As New LinearGradientBrush(New Rectangle(frame.X, frame.Y - 1, frame.Width, frame.Height + 2), top, bottom, LinearGradientMode.Vertical)
			g.FillRectangle(brush, frame)
		End Using
		Using linePen As New Pen(Color.FromArgb(165, 165, 165))
			g.DrawLine(linePen, frame.Left, frame.Bottom - 1, frame.Right, frame.Bottom - 1)
			If _drawsDivider Then g.DrawLine(linePen, frame.Right - 1, frame.Top + 2, frame.Right - 1, frame.Bottom - 3)
		End Using
		If _clickable AndAlso _sortOrder <> SortOrder.None AndAlso frame.Width > ArrowSpace * 2 Then
			' A 7x4 triangle, pointing up for ascending.
			Dim cx As Integer = frame.Right - ArrowSpace + 3
			Dim cy As Integer = frame.Top + frame.Height \ 2
			Dim pts() As Point
			If _sortOrder = SortOrder.Ascending Then
				pts = New Point() {New Point(cx - 4, cy + 2), New Point(cx + 4, cy + 2), New Point(cx, cy - 2)}
			Else
				pts = New Point() {New Point(cx - 4, cy - 2), New Point(cx + 4, cy - 2), New Point(cx, cy + 2)}
			End If
			Using arrowBrush As New SolidBrush(Color.FromArgb(70, 70, 70))
				g.FillPolygon(arrowBrush, pts)
			End Using
		End If
	End Sub

	''' <summary>
	''' The part of the frame left for the title or glyph (padding, and room for the arrow).
	''' </summary>
	Protected Function ContentFrame(ByVal frame As Rectangle) As Rectangle
		Dim right As Integer = If(_clickable AndAlso _sortOrder <> SortOrder.None, ArrowSpace, 4)
		Return New Rectangle(frame.X + 4, frame.Y, Math.Max(0, frame.Width - 4 - right), frame.Height - 1)
	End Function

End Class

''' <summary>
''' A header with a title: New(title, drawsDivider, clickable, alignment).
''' </summary>
Public Class KNLeopardStyleHeaderCell
	Inherits KNHeaderCell

	Private _title As String
	Private _alignment As StringAlignment
	Private _textFont As Font

	Public Sub New(ByVal title As String, ByVal drawsDivider As Boolean, ByVal clickable As Boolean, ByVal alignment As StringAlignment)
		MyBase.New(drawsDivider, clickable)
		_title = If(title, String.Empty)
		_alignment = alignment
	End Sub

	''' <summary>
	''' Font of the title; the table's font when not set.
	''' </summary>
	Public Property TextFont() As Font
		Get
			Return If(_textFont, Me.CellFont)
		End Get
		Set(ByVal value As Font)
			_textFont = value
		End Set
	End Property

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		If _title.Length = 0 Then Exit Sub
		Dim textFrame As RectangleF = ContentFrame(frame)
		Using format As New StringFormat(StringFormatFlags.NoWrap)
			format.Alignment = _alignment
			format.LineAlignment = StringAlignment.Center
			format.Trimming = StringTrimming.EllipsisCharacter
			' A white copy one pixel lower gives the embossed look.
			textFrame.Offset(0, 1)
			g.DrawString(_title, Me.TextFont, Brushes.White, textFrame, format)
			textFrame.Offset(0, -1)
			g.DrawString(_title, Me.TextFont, Brushes.Black, textFrame, format)
		End Using
	End Sub

End Class

''' <summary>
''' The header of the iTunes-status column: a small note glyph instead of a title.
''' </summary>
Public Class KNLeopardStyleiTunesHeaderCell
	Inherits KNLeopardStyleHeaderCell

	Public Sub New(ByVal drawsDivider As Boolean, ByVal clickable As Boolean)
		MyBase.New(String.Empty, drawsDivider, clickable, StringAlignment.Center)
	End Sub

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		Dim content As Rectangle = ContentFrame(frame)
		Dim size As Integer = Math.Min(12, content.Height - 4)
		If size < 6 OrElse content.Width < size Then Exit Sub
		Dim circle As New Rectangle(content.X + (content.Width - size) \ 2, content.Y + (content.Height - size) \ 2, size, size)
		Dim oldMode As SmoothingMode = g.SmoothingMode
		g.SmoothingMode = SmoothingMode.AntiAlias
		Using ringPen As New Pen(Color.FromArgb(60, 110, 190), 1.5F), noteBrush As New SolidBrush(Color.FromArgb(60, 110, 190))
			g.DrawEllipse(ringPen, circle)
			' A note: a head low left of centre and a stem up its right side.
			Dim head As New RectangleF(circle.X + size * 0.3F, circle.Y + size * 0.55F, size * 0.28F, size * 0.22F)
			g.FillEllipse(noteBrush, head)
			g.DrawLine(ringPen, head.Right, head.Y + head.Height / 2, head.Right, circle.Y + size * 0.22F)
		End Using
		g.SmoothingMode = oldMode
	End Sub

End Class

''' <summary>
''' Fills the header square above the vertical scroll bar; the flag draws its right divider.
''' </summary>
Public Class KNLeopardCornerCell
	Inherits KNHeaderCell

	Public Sub New(ByVal drawsDivider As Boolean)
		MyBase.New(drawsDivider, False)
	End Sub

End Class
