Imports System.Diagnostics
Imports System.Linq
Imports System.Threading
Imports PUCore

''' <summary>
''' iPhones through PUCore's AFC classes, against the mobile-device stand-in (stubs/MobileDevice),
''' which serves the folder named by MUSICRESCUE_PHONE_ROOT as one connected iPhone.
''' </summary>
Public Class AFCTests

	Private Const PhoneRoot As String = "MUSICRESCUE_PHONE_ROOT"
	Private ReadOnly _disconnected As New ManualResetEvent(False)

	''' <summary>
	''' A stand-in phone laid out by stubs/MobileDevice/makephone.sh; each media file holds its name.
	''' </summary>
	Private Shared Function MakePhone() As String
		Dim _repository As String = AppDomain.CurrentDomain.BaseDirectory
		While Not File.Exists(Path.Combine(_repository, "stubs", "MobileDevice", "makephone.sh"))
			_repository = Path.GetDirectoryName(_repository.TrimEnd(Path.DirectorySeparatorChar))
		End While
		Dim _phone As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
		Dim _arguments As String = """" & Path.Combine(_repository, "stubs", "MobileDevice", "makephone.sh") & """ """ & _phone & """"
		Directory.CreateDirectory(_phone & ".media")
		For Each _name As String In {"song1", "song2", "song3", "episode", "memo"}
			File.WriteAllText(Path.Combine(_phone & ".media", _name), _name)
			_arguments &= " """ & Path.Combine(_phone & ".media", _name) & """"
		Next
		Using _make As Process = Process.Start(New ProcessStartInfo("sh", _arguments) With {.UseShellExecute = False})
			_make.WaitForExit()
			Assert.Equal(0, _make.ExitCode)
		End Using
		Return _phone
	End Function

	<Fact>
	Public Sub StandInPhoneIsFoundAndItsLibraryReadThroughAFC()
		Dim _phone As String = MakePhone()
		Dim _core As Global.PUCore.PUCore = Global.PUCore.PUCore.Core()
		KNFoundation.KNNotificationCentre.SharedCentre().AddObserverForNotificationName(Sub(n) _disconnected.Set(), "AFCFactory_AFCDeviceWasDisconnected")
		Environment.SetEnvironmentVariable(PhoneRoot, _phone)
		Try
			' PUCore lists the phone as soon as the device library reports it.
			Dim _ref As AFCiPodReference = Nothing
			Dim _until As DateTime = DateTime.Now.AddSeconds(10)
			Do While _ref Is Nothing AndAlso DateTime.Now < _until
				Thread.Sleep(50)
				_ref = _core.connectediPods().OfType(Of AFCiPodReference)().FirstOrDefault(Function(r) r.SerialNumber = "STANDIN0001")
			Loop
			Assert.True(_ref IsNot Nothing, "The stand-in phone was not reported.")
			Dim _iPhone As New AFCiPod(_ref)
			Assert.Equal(PUCoreConstants.iPodType.kiPodTypeiPhone, _iPhone.Type)
			Assert.Equal({"Difference Engine", "Episode 1", "Opening", "Second Song"}, _iPhone.Tracks.Select(Function(t) t.Title).OrderBy(Function(t) t))
			Dim _song As Track = _iPhone.Tracks.First(Function(t) t.Title = "Difference Engine")
			Assert.Equal({"Ada Lovelace", "Engines", "Classical", "/iTunes_Control/Music/F01/IJKL.mp3"}, {_song.Artist, _song.Album, _song.Genre, _song.Path})
			Assert.Equal({1843, 100, 7}, {_song.Year, _song.Rating, _song.Playcount})
			Dim _playlist As Playlist = Assert.Single(_iPhone.Playlists)
			Assert.Equal("Road Trip", _playlist.Name)
			Assert.Equal({"Difference Engine", "Opening"}, _playlist.Tracks.Select(Function(t) t.Title))
			Assert.Same(_song, _playlist.Tracks(0))
			Assert.Equal({"Morning Show"}, _iPhone.Podcasts.Select(Function(p) p.Name))
			Assert.Equal({"20120314 101500.m4a"}, _ref.AFCProvider.GetFiles("/Recordings"))

			Using _stream As Stream = _song.ReadStreamToFile(), _reader As New StreamReader(_stream)
				Assert.IsType(Of iPhoneFile)(_stream)
				Assert.Equal("song3", _reader.ReadToEnd())
			End Using

			' A library that is not SQLite, with no older library beside it, fails the device's load.
			File.WriteAllText(Path.Combine(_phone, "iTunes_Control", "iTunes", "MediaLibrary.sqlitedb"), "not a database")
			Assert.Equal("Could not read database.", Assert.ThrowsAny(Of Exception)(Function() New AFCiPod(_ref)).Message)

			Environment.SetEnvironmentVariable(PhoneRoot, Nothing)
			Assert.True(_disconnected.WaitOne(10000), "The stand-in phone's leaving was not reported.")
		Finally
			' No notification may still be on its way when the test run ends.
			Environment.SetEnvironmentVariable(PhoneRoot, Nothing)
			_disconnected.WaitOne(2000)
			Directory.Delete(_phone, True)
			Directory.Delete(_phone & ".media", True)
		End Try
	End Sub

End Class
