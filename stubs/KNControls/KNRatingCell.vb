' Stand-in for the maker's KNControls.KNRatingCell (replacement written for this repository): draws
' a 0-100 rating in ObjectValue as five stars, one per 20 points.
Public Class KNRatingCell
	Inherits KNCell

	Private Const StarSize As Integer = 11
	Private _drawsEmptyStars As Boolean

	''' <summary>
	''' drawsEmptyStars: True outlines the unrated stars, False marks them with small dots.
	''' </summary>
	Public Sub New(ByVal drawsEmptyStars As Boolean)
		_drawsEmptyStars = drawsEmptyStars
	End Sub

	''' <summary>
	''' Number of filled stars (0-5) for the value.
	''' </summary>
	Private ReadOnly Property Stars() As Integer
		Get
			Dim value As Object = Me.ObjectValue
			If value Is Nothing OrElse Not IsNumeric(value) Then Return 0
			Return Math.Max(0, Math.Min(5, CInt(Math.Round(CDbl(value) / 20))))
		End Get
	End Property

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		Dim filled As Integer = Me.Stars
		Dim colour As Color = If(Me.Highlighted, Color.White, Color.FromArgb(60, 60, 60))
		Dim x As Integer = frame.X + 3
		Dim y As Integer = frame.Y + (frame.Height - StarSize) \ 2
		Dim oldMode As SmoothingMode = g.SmoothingMode
		g.SmoothingMode = SmoothingMode.AntiAlias
		Using brush As New SolidBrush(colour), outline As New Pen(colour)
			For i As Integer = 0 To 4
				Dim box As New Rectangle(x + i * (StarSize + 2), y, StarSize, StarSize)
				If box.Right > frame.Right Then Exit For
				If i < filled Then
					g.FillPolygon(brush, StarPoints(box))
				ElseIf _drawsEmptyStars Then
					g.DrawPolygon(outline, StarPoints(box))
				Else
					g.FillEllipse(brush, box.X + box.Width \ 2 - 1, box.Y + box.Height \ 2 - 1, 3, 3)
				End If
			Next
		End Using
		g.SmoothingMode = oldMode
	End Sub

	' Ten points of a five-pointed star inside box, top point first.
	Private Shared Function StarPoints(ByVal box As Rectangle) As PointF()
		Dim pts(9) As PointF
		Dim cx As Single = box.X + box.Width / 2.0F
		Dim cy As Single = box.Y + box.Height / 2.0F + 0.5F
		For i As Integer = 0 To 9
			Dim radius As Single = If(i Mod 2 = 0, box.Width / 2.0F, box.Width / 5.0F)
			Dim angle As Double = -Math.PI / 2 + i * Math.PI / 5
			pts(i) = New PointF(cx + CSng(radius * Math.Cos(angle)), cy + CSng(radius * Math.Sin(angle)))
		Next
		Return pts
	End Function

End Class
