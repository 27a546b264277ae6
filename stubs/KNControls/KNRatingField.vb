' Stand-in (replacement written for this repository) for the maker's KNControls.KNRatingField: five
' stars showing a rating of 0-100 (20 a star). Clicking a star sets the rating, clicking the only lit
' star again clears it, and RatingChanged is raised for user changes.

Public Class KNRatingField
	Inherits Control

	Public Event RatingChanged()

	Private _rating As Integer
	Private _editable As Boolean = True
	Private _drawBorder As Boolean = True
	Private _fillBackground As Boolean = True
	Private _backgroundColor As Color = Color.White
	Private _borderColor As Color = Color.LightGray

	Public Sub New()
		SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
		Size = New Size(73, 21)
	End Sub

	''' <summary>
	''' 0 to 100; values are clamped. Setting it from code does not raise RatingChanged.
	''' </summary>
	Public Property Rating() As Integer
		Get
			Return _rating
		End Get
		Set(ByVal value As Integer)
			_rating = Math.Max(0, Math.Min(100, value))
			Invalidate()
		End Set
	End Property

	Public Property Editable() As Boolean
		Get
			Return _editable
		End Get
		Set(ByVal value As Boolean)
			_editable = value
		End Set
	End Property

	Public Property DrawBorder() As Boolean
		Get
			Return _drawBorder
		End Get
		Set(ByVal value As Boolean)
			_drawBorder = value
			Invalidate()
		End Set
	End Property

	Public Property FillBackground() As Boolean
		Get
			Return _fillBackground
		End Get
		Set(ByVal value As Boolean)
			_fillBackground = value
			Invalidate()
		End Set
	End Property

	Public Property BackgroundColor() As Color
		Get
			Return _backgroundColor
		End Get
		Set(ByVal value As Color)
			_backgroundColor = value
			Invalidate()
		End Set
	End Property

	Public Property BorderColor() As Color
		Get
			Return _borderColor
		End Get
		Set(ByVal value As Color)
			_borderColor = value
			Invalidate()
		End Set
	End Property

	Private Function StarWidth() As Single
		Return Math.Max(1.0F, (Width - 6) / 5.0F)
	End Function

	Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
		MyBase.OnMouseDown(e)
		If Not _editable OrElse Not Enabled OrElse e.Button <> MouseButtons.Left Then Return
		Dim stars As Integer = Math.Max(1, Math.Min(5, CInt(Math.Floor((e.X - 3) / StarWidth())) + 1))
		If e.X < 3 OrElse (stars = 1 AndAlso _rating = 20) Then stars = 0
		If stars * 20 <> _rating Then
			Rating = stars * 20
			RaiseEvent RatingChanged()
		End If
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		Dim g As Graphics = e.Graphics
		If _fillBackground Then
			Using _brush As New SolidBrush(_backgroundColor)
				g.FillRectangle(_brush, ClientRectangle)
			End Using
		End If
		If _drawBorder Then
			Using _pen As New Pen(_borderColor)
				g.DrawRectangle(_pen, 0, 0, Width - 1, Height - 1)
			End Using
		End If
		Dim w As Single = StarWidth()
		Dim starSize As Single = Math.Min(w, Height - 6.0F)
		g.SmoothingMode = SmoothingMode.AntiAlias
		For i As Integer = 0 To 4
			Dim lit As Boolean = _rating >= (i + 1) * 20 - 10
			Dim cx As Single = 3 + w * i + w / 2, cy As Single = Height / 2.0F
			DrawStar(g, New PointF(cx, cy), starSize / 2, If(lit, If(Enabled, Color.FromArgb(60, 60, 60), Color.Gray), Color.FromArgb(205, 205, 205)))
		Next
	End Sub

	Friend Shared Sub DrawStar(ByVal g As Graphics, ByVal centre As PointF, ByVal radius As Single, ByVal colour As Color)
		Dim points(9) As PointF
		For i As Integer = 0 To 9
			Dim r As Single = If(i Mod 2 = 0, radius, radius * 0.45F)
			Dim angle As Double = i * Math.PI / 5 - Math.PI / 2
			points(i) = New PointF(centre.X + CSng(Math.Cos(angle)) * r, centre.Y + CSng(Math.Sin(angle)) * r)
		Next
		Using _brush As New SolidBrush(colour)
			g.FillPolygon(_brush, points)
		End Using
	End Sub

End Class
