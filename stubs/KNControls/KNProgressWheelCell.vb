' Stand-in for the maker's KNControls.KNProgressWheelCell (replacement written for this repository):
' an animated spinner; while it has a ParentControl it asks that table to repaint it every tick.
Public Class KNProgressWheelCell
	Inherits KNCell

	Private Const Spokes As Integer = 12
	Private _step As Integer
	Private WithEvents _timer As Timer

	Public Overrides Function NewInstance() As KNCell
		Return New KNProgressWheelCell
	End Function

	''' <summary>
	''' Setting a table starts the animation; Nothing stops it.
	''' </summary>
	Public Overrides Property ParentControl() As KNTableView
		Get
			Return MyBase.ParentControl
		End Get
		Set(ByVal value As KNTableView)
			MyBase.ParentControl = value
			If value Is Nothing Then
				If _timer IsNot Nothing Then _timer.Stop()
			Else
				If _timer Is Nothing Then _timer = New Timer() With {.Interval = 80}
				_timer.Start()
			End If
		End Set
	End Property

	Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
		Dim table As KNTableView = MyBase.ParentControl
		If table Is Nothing OrElse table.IsDisposed Then
			_timer.Stop()
			Exit Sub
		End If
		_step = (_step + 1) Mod Spokes
		table.UpdateCell(Me)
	End Sub

	Public Overrides Sub DrawInFrame(ByRef g As Graphics, ByRef frame As Rectangle)
		MyBase.DrawInFrame(g, frame)
		Dim size As Single = Math.Min(frame.Width, frame.Height)
		If size < 4 Then Exit Sub
		Dim cx As Single = frame.X + frame.Width / 2.0F
		Dim cy As Single = frame.Y + frame.Height / 2.0F
		Dim oldMode As SmoothingMode = g.SmoothingMode
		g.SmoothingMode = SmoothingMode.AntiAlias
		' Spokes fade behind the leading one, which moves one place per tick.
		For i As Integer = 0 To Spokes - 1
			Dim age As Integer = (_step - i + Spokes) Mod Spokes
			Dim angle As Double = i * 2 * Math.PI / Spokes
			Using spokePen As New Pen(Color.FromArgb(255 - age * 18, 90, 90, 90), Math.Max(1.5F, size / 10))
				spokePen.StartCap = LineCap.Round : spokePen.EndCap = LineCap.Round
				g.DrawLine(spokePen, cx + CSng(Math.Cos(angle) * size * 0.22), cy + CSng(Math.Sin(angle) * size * 0.22), cx + CSng(Math.Cos(angle) * size * 0.45), cy + CSng(Math.Sin(angle) * size * 0.45))
			End Using
		Next
		g.SmoothingMode = oldMode
	End Sub

End Class
