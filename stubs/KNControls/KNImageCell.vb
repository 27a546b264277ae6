' Stand-in for the maker's KNControls.KNImageCell (replacement written for this repository): draws
' the Image in ObjectValue centred in the frame, scaled down to fit; nothing for other values.
Public Class KNImageCell
	Inherits KNCell

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		Dim img As Image = TryCast(Me.ObjectValue, Image)
		If img Is Nothing OrElse frame.Width <= 0 OrElse frame.Height <= 0 Then Exit Sub
		Dim scale As Double = Math.Min(1.0, Math.Min(frame.Width / img.Width, frame.Height / img.Height))
		Dim w As Integer = CInt(img.Width * scale)
		Dim h As Integer = CInt(img.Height * scale)
		g.DrawImage(img, New Rectangle(frame.X + (frame.Width - w) \ 2, frame.Y + (frame.Height - h) \ 2, w, h))
	End Sub

End Class
