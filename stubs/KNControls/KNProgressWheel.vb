' Stand-in (replacement written for this repository) for the maker's KNControls.KNProgressWheel: an
' indeterminate spinning wheel of twelve spokes that turns on a timer while the control is visible.

Public Class KNProgressWheel
	Inherits Control

	Private Const kSpokes As Integer = 12
	Private WithEvents _timer As New Timer With {.Interval = 80}
	Private _step As Integer

	Public Sub New()
		SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.ResizeRedraw, True)
		SetStyle(ControlStyles.Selectable, False)
		BackColor = Color.Transparent
	End Sub

	Private Sub UpdateTimer()
		_timer.Enabled = Visible AndAlso IsHandleCreated AndAlso Not IsDisposed
	End Sub

	Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
		MyBase.OnVisibleChanged(e)
		UpdateTimer()
	End Sub

	Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
		MyBase.OnHandleCreated(e)
		UpdateTimer()
	End Sub

	Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
		_timer.Enabled = False
		MyBase.OnHandleDestroyed(e)
	End Sub

	Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
		_step = (_step + 1) Mod kSpokes
		Invalidate()
	End Sub

	''' <summary>
	''' Draws the wheel into frame with the leading spoke at position stepIndex.
	''' </summary>
	Private Shared Sub DrawWheel(ByVal g As Graphics, ByVal frame As Rectangle, ByVal stepIndex As Integer, ByVal colour As Color)
		Dim size As Single = Math.Min(frame.Width, frame.Height)
		If size < 4 Then Return
		Dim cx As Single = frame.Left + frame.Width / 2.0F, cy As Single = frame.Top + frame.Height / 2.0F
		Dim outer As Single = size / 2.0F - 1, inner As Single = size / 4.5F
		Dim _oldMode As SmoothingMode = g.SmoothingMode
		g.SmoothingMode = SmoothingMode.AntiAlias
		For i As Integer = 0 To kSpokes - 1
			' The spoke at stepIndex is darkest; the ones behind it fade out.
			Dim age As Integer = (stepIndex - i + kSpokes) Mod kSpokes
			Dim alpha As Integer = 255 - age * 200 \ kSpokes
			Dim angle As Double = i * 2 * Math.PI / kSpokes - Math.PI / 2
			Using _pen As New Pen(Color.FromArgb(alpha, colour), Math.Max(1.5F, size / 11.0F))
				_pen.StartCap = LineCap.Round
				_pen.EndCap = LineCap.Round
				g.DrawLine(_pen, cx + CSng(Math.Cos(angle)) * inner, cy + CSng(Math.Sin(angle)) * inner, cx + CSng(Math.Cos(angle)) * outer, cy + CSng(Math.Sin(angle)) * outer)
			End Using
		Next
		g.SmoothingMode = _oldMode
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		DrawWheel(e.Graphics, ClientRectangle, _step, Color.FromArgb(70, 70, 70))
	End Sub

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then _timer.Dispose()
		MyBase.Dispose(disposing)
	End Sub

End Class
