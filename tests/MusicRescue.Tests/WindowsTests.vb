Imports System.Linq
Imports System.Windows.Forms
Imports MusicRescue

Public Class WindowsTests

	' The Startup pane saves each choice at once, and the iTunes controller then reads the library
	' file chosen by hand.
	<Fact>
	Public Sub StartupPaneChoicesAreSavedAndUsed()
		Dim _pane As New KNPrefStartup
		DirectCast(_pane.Controls.Find("cmbOneiPodAction", True)(0), ComboBox).SelectedIndex = PreferenceKeys.OneiPodActionEnum.kQuickRecover
		DirectCast(_pane.Controls.Find("cmbiTunesLocationType", True)(0), ComboBox).SelectedIndex = PreferenceKeys.iTunesLocationType.Manual
		_pane.Controls.Find("txtiTunesManualLocation", True)(0).Text = "/music/iTunes Library.xml"

		Assert.Equal(CInt(PreferenceKeys.OneiPodActionEnum.kQuickRecover), Preferences.SharedInstance().GetInt(PreferenceKeys.StartupOneiPodAction))
		Assert.Equal("/music/iTunes Library.xml", iTunesController.SharedInstance().iTunesLibraryXMLLocation())

		Preferences.SharedInstance().SetValue(PreferenceKeys.StartupOneiPodAction, 0)
		Preferences.SharedInstance().SetValue(PreferenceKeys.StartupiTunesLocationType, 0)
		Preferences.SharedInstance().SetValue(PreferenceKeys.StartupiTunesManualLocation, "")
		_pane.Dispose()
	End Sub

	' Last Resort Copy puts every file of the music folder, from every subfolder, into one folder
	' under its own name, and leaves out dot files.
	<Fact>
	Public Sub LastResortCopyCopiesTheMusicFilesFlat()
		Dim _root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
		Dim _music As String = Path.Combine(_root, "iPod_Control", "Music")
		Directory.CreateDirectory(Path.Combine(_music, "F00"))
		Directory.CreateDirectory(Path.Combine(_music, "F01"))
		File.WriteAllText(Path.Combine(_music, "F00", "ABCD.mp3"), "one")
		File.WriteAllText(Path.Combine(_music, "F01", "EFGH.m4a"), "two")
		File.WriteAllText(Path.Combine(_music, "F01", "._EFGH.m4a"), "resource fork")
		Dim _destination As String = Directory.CreateDirectory(Path.Combine(_root, "Copies")).FullName

		Using _window As New LastResortWindow
			_window.Show()
			Dim _status As Control = _window.Controls.Find("lblStatus", True)(0)
			Dim _source As New LastResortCopySource(_root & Path.DirectorySeparatorChar, _window)
			_source.Scan()
			WaitFor(Function() _status.Text.StartsWith("Scan Complete"))
			_source.Copy(_destination)
			WaitFor(Function() _status.Text = "Copy Complete")
		End Using

		Assert.Equal({"ABCD.mp3", "EFGH.m4a"}, Directory.GetFiles(_destination).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
		Assert.Equal("two", File.ReadAllText(Path.Combine(_destination, "EFGH.m4a")))
		Directory.Delete(_root, True)
	End Sub

	Private Shared Sub WaitFor(ByVal done As Func(Of Boolean))
		Dim _until As DateTime = DateTime.Now.AddSeconds(20)
		Do Until done() OrElse DateTime.Now > _until
			Application.DoEvents()
			Threading.Thread.Sleep(10)
		Loop
	End Sub

End Class
