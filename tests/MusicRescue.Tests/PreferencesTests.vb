Imports System.Linq
Imports System.Windows.Forms
Imports KNFoundation
Imports Microsoft.Win32
Imports MusicRescue

''' <summary>
''' These tests change the defaults folder, the user's configuration folder and the iTunes App Paths
''' value, so they run apart from every other test.
''' </summary>
<CollectionDefinition("Preferences", DisableParallelization:=True)>
Public Class PreferencesCollection
End Class

<Collection("Preferences")>
Public Class PreferencesTests

	Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "mr-prefs-" & Guid.NewGuid().ToString("N"))

	Public Sub New()
		KNUserDefaults.DefaultsFolder = Path.Combine(_root, "Defaults")
	End Sub

	' A change made in a pane goes through Preferences.SharedInstance, is written when the window
	' closes, and a new store read from the same file (as at the next start) holds it.
	<Fact>
	Public Sub PaneChangeIsReadBackAfterARestart()
		Dim _window As New PreferencesWindow
		_window.Show()
		Dim _box As CheckBox = DirectCast(_window.Controls.Find("ckbIgnoreThe", True)(0), CheckBox)
		Dim _changed As Boolean = Not _box.Checked
		_box.Checked = _changed
		_window.Close()

		Assert.Equal(_changed, New KNUserDefaults(KNUserDefaults.StandardUserDefaults().Domain).BoolForKey(PreferenceKeys.GeneralIgnoreThe))
	End Sub

	' The profiles domain is written at exit; Synchronise stands for that here.
	<Fact>
	Public Sub ProfileIsSavedAndReadBack()
		Dim _profile As Profile = ProfilesController.SharedInstance().ProfileForSerialNumber("8K7000PREFS")
		_profile.LastKnownName = "Kitchen iPod"
		_profile.RoamingAllowed = False
		ProfilesController.SharedInstance().Write()
		KNUserDefaults.UserDefaultsForDomain(ProfilesController.kProfilesUserDefaultsDomain).Synchronise()

		Dim _saved As IEnumerable = DirectCast(New KNUserDefaults(ProfilesController.kProfilesUserDefaultsDomain).ValueForKey("profiles"), IEnumerable)
		Dim _read As Profile = _saved.Cast(Of Dictionary(Of String, Object)).Select(Function(d) New Profile(d)).Single(Function(p) p.SerialNumber = "8K7000PREFS")
		Assert.Equal("Kitchen iPod", _read.LastKnownName)
		Assert.False(_read.RoamingAllowed)
	End Sub

	' iTunesPrefs.xml names the library XML and the media folder (UTF-16 paths in data elements);
	' the scan of that library then finds an iPod track by title, artist and album.
	<Fact>
	Public Sub iTunesPreferencesAndLibraryXMLAreRead()
		Const kAppPaths As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\iTunes.exe"
		Dim _oldAppPath As Object = Registry.GetValue(kAppPaths, "", Nothing)
		Dim _oldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
		Dim _library As String = Path.Combine(_root, "iTunes Music Library.xml")
		Dim _media As String = Directory.CreateDirectory(Path.Combine(_root, "iTunes Media")).FullName
		Dim _plist As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & "<!DOCTYPE plist PUBLIC ""-//Apple//DTD PLIST 1.0//EN"" ""http://www.apple.com/DTDs/PropertyList-1.0.dtd"">" & vbLf & "<plist version=""1.0""><dict>{0}</dict></plist>"
		Directory.CreateDirectory(Path.Combine(_root, "Apple Computer", "iTunes"))
		File.WriteAllText(Path.Combine(_root, "Apple Computer", "iTunes", "iTunesPrefs.xml"), String.Format(_plist,
			"<key>User Preferences</key><dict><key>iTunes Library XML Location:1</key><data>" & Convert.ToBase64String(Text.Encoding.Unicode.GetBytes(_library)) &
			"</data><key>Music Folder Location:11345</key><data>" & Convert.ToBase64String(Text.Encoding.Unicode.GetBytes(_media)) & "</data></dict>"))
		File.WriteAllText(_library, String.Format(_plist, "<key>Major Version</key><integer>1</integer><key>Tracks</key><dict><key>1001</key><dict><key>Track ID</key><integer>1001</integer>" &
			"<key>Name</key><string>Song A</string><key>Artist</key><string>Artist A</string><key>Album</key><string>Album A</string><key>Date Added</key><date>2011-05-01T10:00:00Z</date></dict></dict>"))
		Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _root)
		Registry.SetValue(kAppPaths, "", GetType(PreferencesTests).Assembly.Location)
		Try
			Dim _controller As iTunesController = iTunesController.SharedInstance()
			Assert.Equal(_library, _controller.iTunesLibraryXMLLocation())
			Assert.Equal(_media, _controller.iTunesMusicFolder())
			_controller.scanLibrary(True)
			Assert.Equal(iTunesController.TrackComparisonResult.kTrackFound, _controller.compareiPodTrack(New PUCore.Track With {.Title = "Song A", .Artist = "Artist A", .Album = "Album A"}))
			Assert.Equal(iTunesController.TrackComparisonResult.kTrackSimilarFound, _controller.compareiPodTrack(New PUCore.Track With {.Title = "Song A", .Artist = "Artist B"}))
		Finally
			If _oldAppPath Is Nothing Then Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\iTunes.exe", False) Else Registry.SetValue(kAppPaths, "", _oldAppPath)
			Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _oldConfig)
		End Try
	End Sub

	' Diagnostics' Reset Preferences removes the stored values and the file, so the defaults of
	' PreferenceDefaults apply again.
	<Fact>
	Public Sub ResetPreferencesBringsBackTheDefaults()
		Preferences.SharedInstance().SetValue(PreferenceKeys.GeneralIgnoreThe, False)
		Preferences.SharedInstance().Write()
		Using _window As New DiagnosticsWindow
			_window.Show()
			DirectCast(_window.Controls.Find("btnDelPrefFile", True)(0), Button).PerformClick()
			DirectCast(_window.Controls.Find("btnContinue", True)(0), Button).PerformClick()
			SmallWindowsTests.StopListening(_window)
		End Using

		Assert.True(Preferences.SharedInstance().GetBool(PreferenceKeys.GeneralIgnoreThe))
		Assert.Null(New KNUserDefaults(KNUserDefaults.StandardUserDefaults().Domain).ValueForKey(PreferenceKeys.GeneralIgnoreThe))
	End Sub

End Class
