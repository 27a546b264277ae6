' Stand-in for QuickTime's movie object and the control's enums (Interop.QTOControlLib.dll stand-in). Nothing is
' decoded or heard: the movie keeps the state and clock of a QuickTime movie, with its duration, time scale and
' natural size read from the file.
Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("AxInterop.QTOControlLib")>

Public Enum QTSizingModeEnum
	qtMovieFitsControl = 1
	qtMovieFitsControlMaintainAspectRatio = 2
End Enum

Public Structure QTRECT
	Public left As Integer
	Public top As Integer
	Public right As Integer
	Public bottom As Integer
End Structure

Public Class QTMovie

	Private ReadOnly _clock As New Stopwatch
	Private ReadOnly _duration As Integer
	Private ReadOnly _timeScale As Integer = 600
	Private ReadOnly _naturalRect As QTRECT
	''' <summary>The movie time when the clock last started, or the time it stands at while stopped.</summary>
	Private _startTime As Integer
	Private _rate As Single

	''' <summary>Why the file could not be opened as a movie, or Nothing.</summary>
	Friend ReadOnly LoadError As String

	Friend Sub New(ByVal filePath As String)
		Try
			Dim _info As MovieFileInfo = MovieFileInfo.Read(filePath)
			If _info Is Nothing Then
				LoadError = "The file is not a movie or sound file that QuickTime can open."
				Return
			End If
			' Durations beyond the Integer range are given in QuickTime's default time scale.
			If _info.Duration > Integer.MaxValue Then
				_info.Duration = _info.Duration * 600 \ _info.TimeScale
				_info.TimeScale = 600
			End If
			_duration = CInt(_info.Duration)
			_timeScale = _info.TimeScale
			_naturalRect.right = _info.Width
			_naturalRect.bottom = _info.Height
		Catch ex As IOException
			LoadError = ex.Message
		Catch ex As UnauthorizedAccessException
			LoadError = ex.Message
		End Try
	End Sub

	''' <summary>Starts at the current time (from the start when at the end); a movie that failed to open does not play.</summary>
	Public Sub Play()
		If LoadError IsNot Nothing OrElse _rate <> 0 Then Return
		If _startTime >= _duration Then _startTime = 0
		_rate = 1
		_clock.Restart()
	End Sub

	Public Sub Pause()
		_startTime = Time
		_rate = 0
		_clock.Reset()
	End Sub

	''' <summary>Stops and goes back to the start.</summary>
	Public Sub [Stop]()
		Pause()
		_startTime = 0
	End Sub

	''' <summary>0 while stopped or paused. A playing movie holds its end until it is stopped.</summary>
	Public ReadOnly Property Rate As Single
		Get
			Return _rate
		End Get
	End Property

	''' <summary>The position, in TimeScale units.</summary>
	Public Property Time As Integer
		Get
			If _rate = 0 Then Return _startTime
			Return CInt(Math.Min(_duration, _startTime + _clock.Elapsed.TotalSeconds * _rate * _timeScale))
		End Get
		Set(ByVal value As Integer)
			_startTime = Math.Max(0, Math.Min(_duration, value))
			If _rate <> 0 Then _clock.Restart()
		End Set
	End Property

	Public ReadOnly Property Duration As Integer
		Get
			Return _duration
		End Get
	End Property

	''' <summary>Time units a second.</summary>
	Public ReadOnly Property TimeScale As Integer
		Get
			Return _timeScale
		End Get
	End Property

	''' <summary>The size of the movie's picture (empty for sound).</summary>
	Public ReadOnly Property NaturalRect As QTRECT
		Get
			Return _naturalRect
		End Get
	End Property

End Class
