' Stand-in for the maker's KNControls.KNCheckBoxCell (replacement written for this repository): a
' check box showing a Boolean ObjectValue; a click toggles State and reports the action.
Public Class KNCheckBoxCell
	Inherits KNActionCell

	Private Const BoxSize As Integer = 13
	Private _pressed As Boolean

	''' <summary>
	''' True sets State on; anything else sets it off.
	''' </summary>
	Public Overrides Property ObjectValue() As Object
		Get
			Return MyBase.ObjectValue
		End Get
		Set(ByVal value As Object)
			MyBase.ObjectValue = value
			Me.State = If(TypeOf value Is Boolean AndAlso CBool(value), KNCellState.KNCellStateOn, KNCellState.Off)
		End Set
	End Property

	Private Function BoxFrame(ByVal frame As Rectangle) As Rectangle
		Return New Rectangle(frame.X + (frame.Width - BoxSize) \ 2, frame.Y + (frame.Height - BoxSize) \ 2, BoxSize, BoxSize)
	End Function

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		Dim isOn As Boolean = (Me.State And KNCellState.KNCellStateOn) <> 0
		Dim look As ButtonState = If(isOn, ButtonState.Checked, ButtonState.Normal)
		If Not Me.Enabled Then
			look = look Or ButtonState.Inactive
		ElseIf _pressed Then
			look = look Or ButtonState.Pushed
		End If
		ControlPaint.DrawCheckBox(g, BoxFrame(frame), look Or ButtonState.Flat)
	End Sub

	Public Overrides Function MouseDownInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		_pressed = Me.Enabled AndAlso BoxFrame(relativeFrame).Contains(relativePoint)
		Return _pressed
	End Function

	Public Overrides Function MouseDraggedInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		Return _pressed
	End Function

	' A release over the box toggles it and reports the action.
	Public Overrides Function MouseUpInCell(ByVal relativePoint As Point, ByVal relativeFrame As Rectangle) As Boolean
		If Not _pressed Then Return False
		_pressed = False
		If BoxFrame(relativeFrame).Contains(relativePoint) Then
			Dim isOn As Boolean = (Me.State And KNCellState.KNCellStateOn) = 0
			Me.ObjectValue = isOn
			PerformAction()
		End If
		Return True
	End Function

End Class
