Imports System.Linq
Imports System.Windows.Forms
Imports MusicRescue

Public Class PlaybackTests

	' A track posted for playing, as the provider views post it, plays in the media player: its time
	' goes on, stands while paused, and when the last track ends the player stops at "Nothing Playing".
	<Fact>
	Public Sub PostedTrackPlaysPausesAndStopsAtItsEnd()
		Using _player As KNMediaPlayer = Play(AddressOf WriteTone)
			Dim _movie As QTOControlLib.QTMovie = _player.Controls.OfType(Of AxQTOControlLib.AxQTControl)().Single().Movie
			Dim _position As Control = _player.Controls.Find("lblDuration", True)(0)
			Assert.Equal("Tone", _player.Controls.Find("lblTitle", True)(0).Text)
			WaitFor(Function() _position.Text = "00:01")
			_player.PlayPauseClicked()
			Dim _pausedAt As Integer = _movie.Time
			WaitFor(Function() False, 1500)
			Assert.Equal(0.0F, _movie.Rate)
			Assert.Equal(_pausedAt, _movie.Time)
			Assert.Equal("00:01", _position.Text)
			_player.PlayPauseClicked()
			WaitFor(Function() _player.Controls.Find("lblNothingPlaying", True)(0).Visible)
			Assert.Equal(0, _movie.Time)
			Assert.Equal(0.0F, _movie.Rate)
		End Using
	End Sub

	' Under Repeat One, the track played to its end starts again instead of going on.
	<Fact>
	Public Sub RepeatOneStartsTheTrackAgainAtItsEnd()
		Using _player As KNMediaPlayer = Play(AddressOf WriteTone)
			Dim _movie As QTOControlLib.QTMovie = _player.Controls.OfType(Of AxQTOControlLib.AxQTControl)().Single().Movie
			_player.RepeatOneClicked()
			WaitFor(Function() _movie.Time = _movie.Duration)
			WaitFor(Function() _movie.Time < _movie.Duration)
			Assert.Equal(1.0F, _movie.Rate)
			Assert.False(_player.Controls.Find("lblNothingPlaying", True)(0).Visible)
		End Using
	End Sub

	' A file that is no sound or movie brings the program's "Could not play media" message.
	<Fact>
	Public Sub TrackThatCannotBePlayedShowsTheMessage()
		Dim _message As String = Nothing
		Dim _timer As New Timer With {.Interval = 200}
		AddHandler _timer.Tick, Sub(sender As Object, e As EventArgs)
									Dim _dialog As TaskDialog = Application.OpenForms.OfType(Of TaskDialog)().FirstOrDefault()
									If _dialog Is Nothing OrElse Not _dialog.Visible Then Return
									_timer.Stop()
									_message = _dialog.Controls.Find("lblMainInstruction", True)(0).Text
									_dialog.Close()
								End Sub
		_timer.Start()
		Using _player As KNMediaPlayer = Play(Sub(w As BinaryWriter) w.Write(New Byte(999) {}))
			Assert.Equal("Could not play media", _message)
			Assert.Equal(0.0F, _player.Controls.OfType(Of AxQTOControlLib.AxQTControl)().Single().Movie.Rate)
		End Using
		_timer.Dispose()
	End Sub

	''' <summary>
	''' Lays out an iPod holding one track "Tone" (its file written by write) and posts it to a shown media player.
	''' </summary>
	Private Shared Function Play(ByVal write As Action(Of BinaryWriter)) As KNMediaPlayer
		Dim _root As String = Path.Combine(Path.GetTempPath(), "mr-play-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
		KNFoundation.KNUserDefaults.DefaultsFolder = _root & "defaults"
		Directory.CreateDirectory(_root)
		Using _writer As New BinaryWriter(File.Create(_root & "tone.wav"))
			write(_writer)
		End Using
		iPodMaker.Make(_root, {New iPodMaker.Item With {.File = _root & "tone.wav", .Title = "Tone", .Artist = "Alpha", .Album = "First", .Genre = "Rock"}})
		Dim _iPod As New PUCore.iPod(New PUCore.iPodReference(_root), Nothing)
		Dim _centre As New KNControls.KNNotificationCentre
		Dim _form As New Form
		Dim _player As New KNMediaPlayer
		_form.Controls.Add(_player)
		AddHandler _player.Disposed, Sub() _form.Dispose()
		_form.Show()
		_player.NotificationCentre(_centre)
		Dim _view As New KNMusicProviderView(_iPod)
		_centre.PostNotificationWithName("DataProvider_PlayMedia", _view, New Dictionary(Of String, Object) From {{"provider", _view}, {"media", New PlayableMediaTrack(_iPod.Tracks(0))}})
		Return _player
	End Function

	' Two seconds of silence as an 8-bit, 8000 Hz WAV file.
	Private Shared Sub WriteTone(ByVal w As BinaryWriter)
		w.Write("RIFF".ToCharArray()) : w.Write(36 + 16000) : w.Write("WAVEfmt ".ToCharArray()) : w.Write(16)
		w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
		w.Write("data".ToCharArray()) : w.Write(16000) : w.Write(New Byte(15999) {})
	End Sub

	Private Shared Sub WaitFor(ByVal done As Func(Of Boolean), Optional ByVal milliseconds As Integer = 20000)
		Dim _until As DateTime = DateTime.Now.AddMilliseconds(milliseconds)
		Do Until done() OrElse DateTime.Now > _until
			Application.DoEvents()
			Threading.Thread.Sleep(10)
		Loop
	End Sub

End Class
