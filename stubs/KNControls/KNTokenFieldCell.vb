' Stand-in (replacement written for this repository) for the maker's KNControls.KNTokenFieldCell and
' RuleToken: a table cell that shows a row of items left to right, tokens (any object that is not a
' string) as rounded pills with their text and strings as plain text. It also holds the pill drawing
' that KNTokenField and KNTokenCell share.

''' <summary>
''' A token that only shows a text, as the smart playlist rules are drawn (field, unit and value).
''' </summary>
<Serializable()> Public Class RuleToken

	Private ReadOnly _text As String

	Public Sub New(ByVal text As String)
		_text = If(text, "")
	End Sub

	Public ReadOnly Property Text() As String
		Get
			Return _text
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return _text
	End Function

End Class

Public Class KNTokenFieldCell
	Inherits KNCell

	Private _editable As Boolean = True

	''' <summary>
	''' An editable cell is drawn as a white field with a border; a read-only one shows just the
	''' tokens on the row background.
	''' </summary>
	Public Property Editable() As Boolean
		Get
			Return _editable
		End Get
		Set(ByVal value As Boolean)
			_editable = value
		End Set
	End Property

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		Dim _oldClip As Region = g.Clip
		g.SetClip(frame, CombineMode.Intersect)
		If _editable Then
			Dim field As New Rectangle(frame.X + 1, frame.Y + 1, frame.Width - 3, frame.Height - 3)
			g.FillRectangle(Brushes.White, field)
			g.DrawRectangle(Pens.DarkGray, field)
		End If
		Dim textColour As Color = If(Highlighted AndAlso Not _editable, Color.White, Color.Black)
		Dim x As Single = frame.X + 4
		For Each _item As Object In ItemsOf(ObjectValue)
			If x > frame.Right Then Exit For
			Dim text As String = TokenText(_item)
			If IsToken(_item) Then
				Dim w As Single = MeasureWidth(g, text, CellFont) + 2 * kTokenPadding
				DrawToken(g, text, CellFont, New RectangleF(x, frame.Y + 2, w, frame.Height - 4), False)
				x += w + 3
			Else
				DrawPlainText(g, text, CellFont, textColour, x, frame.Y + frame.Height / 2.0F)
				x += MeasureWidth(g, text, CellFont)
			End If
		Next
		g.Clip = _oldClip
	End Sub

#Region "Token drawing shared with KNTokenField and KNTokenCell"
	Friend Const kTokenPadding As Single = 7

	Friend Shared Function IsToken(ByVal item As Object) As Boolean
		Return item IsNot Nothing AndAlso Not TypeOf item Is String AndAlso Not TypeOf item Is Char
	End Function

	Friend Shared Function TokenText(ByVal item As Object) As String
		If item Is Nothing Then Return ""
		Return item.ToString()
	End Function

	''' <summary>
	''' The items of a value: an array or list is shown item by item, anything else as one item.
	''' </summary>
	Friend Shared Function ItemsOf(ByVal value As Object) As IEnumerable
		If value Is Nothing Then Return New Object() {}
		If TypeOf value Is IEnumerable AndAlso Not TypeOf value Is String Then Return CType(value, IEnumerable)
		Return New Object() {value}
	End Function

	Private Shared ReadOnly _format As StringFormat = CreateFormat()

	Private Shared Function CreateFormat() As StringFormat
		Dim _f As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
		_f.FormatFlags = _f.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
		Return _f
	End Function

	Friend Shared Function MeasureWidth(ByVal g As Graphics, ByVal text As String, ByVal font As Font) As Single
		If String.IsNullOrEmpty(text) Then Return 0
		Return g.MeasureString(text, font, PointF.Empty, _format).Width
	End Function

	''' <summary>
	''' Draws text with its left edge at x, centred vertically on middleY.
	''' </summary>
	Friend Shared Sub DrawPlainText(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal colour As Color, ByVal x As Single, ByVal middleY As Single)
		If String.IsNullOrEmpty(text) Then Return
		Using _brush As New SolidBrush(colour)
			g.DrawString(text, font, _brush, x, middleY - font.GetHeight(g) / 2.0F, _format)
		End Using
	End Sub

	Friend Shared Sub DrawToken(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal bounds As RectangleF, ByVal selected As Boolean)
		Dim h As Single = Math.Min(bounds.Height, font.GetHeight(g) + 4)
		Dim pill As New RectangleF(bounds.X, bounds.Y + (bounds.Height - h) / 2.0F, bounds.Width, h)
		If pill.Width < 2 OrElse pill.Height < 2 Then Return
		Dim _oldMode As SmoothingMode = g.SmoothingMode
		g.SmoothingMode = SmoothingMode.AntiAlias
		Using _path As New GraphicsPath
			Dim d As Single = pill.Height - 1
			_path.AddArc(pill.X, pill.Y, d, d, 90, 180)
			_path.AddArc(pill.Right - d - 1, pill.Y, d, d, 270, 180)
			_path.CloseFigure()
			Using _fill As New SolidBrush(If(selected, Color.FromArgb(95, 135, 215), Color.FromArgb(222, 231, 248)))
				g.FillPath(_fill, _path)
			End Using
			Using _pen As New Pen(If(selected, Color.FromArgb(60, 95, 180), Color.FromArgb(150, 178, 232)))
				g.DrawPath(_pen, _path)
			End Using
		End Using
		g.SmoothingMode = _oldMode
		DrawPlainText(g, text, font, If(selected, Color.White, Color.Black), pill.X + kTokenPadding, pill.Y + pill.Height / 2.0F)
	End Sub
#End Region

End Class
