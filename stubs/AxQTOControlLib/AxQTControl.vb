' Stand-in for the Windows Forms wrapper of QuickTime's ActiveX control (AxInterop.QTOControlLib.dll). QuickTime
' cannot run here: the control holds the stand-in movie its URL opens (QTOControlLib.QTMovie, which keeps the
' playing state and clock) and draws a plain black panel with the file's name where the picture would be.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports QTOControlLib

Public Class AxQTControl
	Inherits Control
	Implements ISupportInitialize

	Private Const kControllerHeight As Integer = 16

	Private _ocxState As AxHost.State
	Private _url As String = ""
	Private _movie As QTMovie
	Private _sizing As QTSizingModeEnum = QTSizingModeEnum.qtMovieFitsControl
	Private _movieControllerVisible As Boolean = True

	Public Sub New()
		SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
		BackColor = Color.Black
		ForeColor = Color.White
	End Sub

	''' <summary>
	''' The designer's saved ActiveX state. The stand-in has no persisted settings to restore from it, so it is only
	''' kept and handed back.
	''' </summary>
	Public Property OcxState As AxHost.State
		Get
			Return _ocxState
		End Get
		Set(ByVal value As AxHost.State)
			_ocxState = value
		End Set
	End Property

	Public Sub BeginInit() Implements ISupportInitialize.BeginInit
		SuspendLayout()
	End Sub

	Public Sub EndInit() Implements ISupportInitialize.EndInit
		ResumeLayout()
	End Sub

	''' <summary>The movie the URL opened; Nothing before a URL is set.</summary>
	Public ReadOnly Property Movie As QTMovie
		Get
			Return _movie
		End Get
	End Property

	''' <summary>
	''' Stops the current movie and opens the file (a path or file: URL) as a new, stopped movie. A file that cannot
	''' be opened raises a COMException, as QuickTime does, and leaves a movie that will not play.
	''' </summary>
	Public Property URL As String
		Get
			Return _url
		End Get
		Set(ByVal value As String)
			If _movie IsNot Nothing Then _movie.Stop()
			_movie = Nothing
			_url = If(value, "")
			If _url <> "" Then
				Dim _path As String = _url
				If _path.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then _path = New Uri(_path).LocalPath
				If Path.DirectorySeparatorChar = "/"c Then _path = _path.Replace("\"c, "/"c)
				_movie = New QTMovie(_path)
			End If
			Invalidate()
			If _movie IsNot Nothing AndAlso _movie.LoadError IsNot Nothing Then
				Throw New COMException("QuickTime could not open """ & _url & """. " & _movie.LoadError, -2048)
			End If
		End Set
	End Property

	Public Property Sizing As QTSizingModeEnum
		Get
			Return _sizing
		End Get
		Set(ByVal value As QTSizingModeEnum)
			_sizing = value
			Invalidate()
		End Set
	End Property

	''' <summary>Whether the controller strip shows along the bottom.</summary>
	Public Property MovieControllerVisible As Boolean
		Get
			Return _movieControllerVisible
		End Get
		Set(ByVal value As Boolean)
			_movieControllerVisible = value
			Invalidate()
		End Set
	End Property

	''' <summary>
	''' The picture area (dark grey, the movie's shape when the aspect ratio is kept) carries the file's name.
	''' </summary>
	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		e.Graphics.Clear(BackColor)
		Dim _area As Rectangle = ClientRectangle
		If _movieControllerVisible Then
			_area.Height -= kControllerHeight
			e.Graphics.FillRectangle(SystemBrushes.Control, 0, _area.Bottom, Width, kControllerHeight)
		End If
		If _movie Is Nothing OrElse _area.Width <= 0 OrElse _area.Height <= 0 Then Return
		Dim _natural As QTRECT = _movie.NaturalRect
		If _sizing = QTSizingModeEnum.qtMovieFitsControlMaintainAspectRatio AndAlso _natural.right > 0 AndAlso _natural.bottom > 0 Then
			Dim _scale As Double = Math.Min(_area.Width / _natural.right, _area.Height / _natural.bottom)
			Dim _width As Integer = CInt(_natural.right * _scale)
			Dim _height As Integer = CInt(_natural.bottom * _scale)
			_area = New Rectangle(_area.X + (_area.Width - _width) \ 2, _area.Y + (_area.Height - _height) \ 2, _width, _height)
		End If
		Using _brush As New SolidBrush(Color.FromArgb(24, 24, 24))
			e.Graphics.FillRectangle(_brush, _area)
		End Using
		TextRenderer.DrawText(e.Graphics, Path.GetFileName(_url.Replace("\"c, "/"c)), Font, _area, ForeColor,
			TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
	End Sub

End Class
