' Stand-in (replacement written for this repository) for the maker's KNControls.KNLeopardStyleHeaderButton
' and KNBorderFlags: an owner-drawn gradient button (header bar, push button or graphite button) with
' a 1-pixel border on the edges chosen by Borders, so buttons placed side by side share one edge.

<Flags()> Public Enum KNBorderFlags As Byte
	None = 0
	Top = 1
	Left = 2
	Right = 4
	Bottom = 8
	All = 15
End Enum

Public Class KNLeopardStyleHeaderButton
	Inherits Button

	Public Enum ButtonStyleEnum As Integer
		Header = 0
		Push = 1
		Graphite = 2
	End Enum

	Private _style As ButtonStyleEnum = ButtonStyleEnum.Header
	Private _borders As KNBorderFlags = KNBorderFlags.All
	Private _customStartColor As Color = Color.Empty
	Private _customEndColor As Color = Color.Empty
	Private _mouseOver As Boolean
	Private _mouseDown As Boolean

	Public Sub New()
		SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
		SetStyle(ControlStyles.Selectable, False)
	End Sub

	Public Property Style() As ButtonStyleEnum
		Get
			Return _style
		End Get
		Set(ByVal value As ButtonStyleEnum)
			_style = value
			Invalidate()
		End Set
	End Property

	Public Property Borders() As KNBorderFlags
		Get
			Return _borders
		End Get
		Set(ByVal value As KNBorderFlags)
			_borders = value
			Invalidate()
		End Set
	End Property

	''' <summary>
	''' Color.Empty keeps the style's own gradient.
	''' </summary>
	Public Property CustomStartColor() As Color
		Get
			Return _customStartColor
		End Get
		Set(ByVal value As Color)
			_customStartColor = value
			Invalidate()
		End Set
	End Property

	Public Property CustomEndColor() As Color
		Get
			Return _customEndColor
		End Get
		Set(ByVal value As Color)
			_customEndColor = value
			Invalidate()
		End Set
	End Property

#Region "Mouse"
	Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
		_mouseOver = True
		Invalidate()
		MyBase.OnMouseEnter(e)
	End Sub

	Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
		_mouseOver = False
		Invalidate()
		MyBase.OnMouseLeave(e)
	End Sub

	Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
		If e.Button = MouseButtons.Left Then _mouseDown = True
		Invalidate()
		MyBase.OnMouseDown(e)
	End Sub

	Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
		_mouseDown = False
		Invalidate()
		MyBase.OnMouseUp(e)
	End Sub

	Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
		If Not Enabled Then _mouseDown = False
		Invalidate()
		MyBase.OnEnabledChanged(e)
	End Sub
#End Region

#Region "Drawing"
	Private Sub GradientColours(ByRef startColour As Color, ByRef endColour As Color, ByRef borderColour As Color, ByRef textColour As Color)
		Dim _pressed As Boolean = _mouseDown AndAlso _mouseOver AndAlso Enabled
		Select Case _style
			Case ButtonStyleEnum.Push
				startColour = If(_pressed, Color.FromArgb(196, 210, 232), Color.FromArgb(255, 255, 255))
				endColour = If(_pressed, Color.FromArgb(150, 175, 215), Color.FromArgb(218, 218, 218))
				borderColour = Color.FromArgb(145, 145, 145)
				textColour = Color.Black
			Case ButtonStyleEnum.Graphite
				startColour = If(_pressed, Color.FromArgb(120, 127, 140), Color.FromArgb(186, 191, 201))
				endColour = If(_pressed, Color.FromArgb(90, 97, 110), Color.FromArgb(128, 136, 150))
				borderColour = Color.FromArgb(88, 92, 102)
				textColour = Color.White
			Case Else
				startColour = If(_pressed, Color.FromArgb(200, 200, 200), Color.FromArgb(242, 242, 242))
				endColour = If(_pressed, Color.FromArgb(165, 165, 165), Color.FromArgb(205, 205, 205))
				borderColour = Color.FromArgb(140, 140, 140)
				textColour = Color.FromArgb(40, 40, 40)
		End Select
		If Not _customStartColor.IsEmpty Then startColour = _customStartColor
		If Not _customEndColor.IsEmpty Then endColour = _customEndColor
		If Not Enabled Then textColour = Color.FromArgb(150, textColour)
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		Dim g As Graphics = e.Graphics
		Dim _bounds As Rectangle = ClientRectangle
		If _bounds.Width <= 0 OrElse _bounds.Height <= 0 Then Return
		Dim startColour, endColour, borderColour, textColour As Color
		GradientColours(startColour, endColour, borderColour, textColour)

		Using _brush As New LinearGradientBrush(_bounds, startColour, endColour, LinearGradientMode.Vertical)
			g.FillRectangle(_brush, _bounds)
		End Using
		Using _pen As New Pen(borderColour)
			Dim r As Integer = _bounds.Right - 1, b As Integer = _bounds.Bottom - 1
			If (_borders And KNBorderFlags.Top) <> 0 Then g.DrawLine(_pen, 0, 0, r, 0)
			If (_borders And KNBorderFlags.Left) <> 0 Then g.DrawLine(_pen, 0, 0, 0, b)
			If (_borders And KNBorderFlags.Right) <> 0 Then g.DrawLine(_pen, r, 0, r, b)
			If (_borders And KNBorderFlags.Bottom) <> 0 Then g.DrawLine(_pen, 0, b, r, b)
		End Using

		Dim content As Rectangle = Rectangle.Inflate(_bounds, -3, -1)
		Dim textArea As Rectangle = content
		If Image IsNot Nothing Then
			Dim imageRect As Rectangle = AlignedRectangle(content, Image.Size, ImageAlign)
			If Enabled Then
				g.DrawImage(Image, imageRect)
			Else
				ControlPaint.DrawImageDisabled(g, Image, imageRect.X, imageRect.Y, startColour)
			End If
			' Text that shares the image's side starts after it, so the two never overlap.
			If Not String.IsNullOrEmpty(Text.Trim()) Then
				If IsLeft(ImageAlign) AndAlso Not IsRight(TextAlign) Then
					textArea = Rectangle.FromLTRB(imageRect.Right + 3, content.Top, content.Right, content.Bottom)
				ElseIf IsRight(ImageAlign) AndAlso Not IsLeft(TextAlign) Then
					textArea = Rectangle.FromLTRB(content.Left, content.Top, imageRect.Left - 3, content.Bottom)
				End If
			End If
		End If
		If Not String.IsNullOrEmpty(Text) Then
			TextRenderer.DrawText(g, Text, Font, textArea, textColour, TextFlags(TextAlign))
		End If
	End Sub

	Private Shared Function IsLeft(ByVal align As ContentAlignment) As Boolean
		Return align = ContentAlignment.TopLeft OrElse align = ContentAlignment.MiddleLeft OrElse align = ContentAlignment.BottomLeft
	End Function

	Private Shared Function IsRight(ByVal align As ContentAlignment) As Boolean
		Return align = ContentAlignment.TopRight OrElse align = ContentAlignment.MiddleRight OrElse align = ContentAlignment.BottomRight
	End Function

	Private Shared Function AlignedRectangle(ByVal area As Rectangle, ByVal size As Size, ByVal align As ContentAlignment) As Rectangle
		Dim x As Integer = area.Left + (area.Width - size.Width) \ 2
		Dim y As Integer = area.Top + (area.Height - size.Height) \ 2
		If IsLeft(align) Then x = area.Left
		If IsRight(align) Then x = area.Right - size.Width
		If align = ContentAlignment.TopLeft OrElse align = ContentAlignment.TopCenter OrElse align = ContentAlignment.TopRight Then y = area.Top
		If align = ContentAlignment.BottomLeft OrElse align = ContentAlignment.BottomCenter OrElse align = ContentAlignment.BottomRight Then y = area.Bottom - size.Height
		Return New Rectangle(x, y, size.Width, size.Height)
	End Function

	Private Shared Function TextFlags(ByVal align As ContentAlignment) As TextFormatFlags
		Dim flags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter
		If IsLeft(align) Then flags = (flags And Not TextFormatFlags.HorizontalCenter) Or TextFormatFlags.Left
		If IsRight(align) Then flags = (flags And Not TextFormatFlags.HorizontalCenter) Or TextFormatFlags.Right
		Return flags
	End Function
#End Region

End Class
