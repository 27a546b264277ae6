Imports System.Linq
Imports System.Windows.Forms
Imports KNControls
Imports Microsoft.Win32
Imports MusicRescue
Imports PUCore

''' <summary>
''' These tests make the stand-in iTunes count as installed (the App Paths value README's command
''' writes) and point its library and preferences at a temporary folder, so no other test runs beside them.
''' </summary>
<CollectionDefinition("Copying", DisableParallelization:=True)>
Public Class CopyingCollection
End Class

<Collection("Copying")>
Public Class CopyTests
	Implements IDisposable

	Private Const kAppPaths As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\iTunes.exe"
	Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "mr-copy-" & Guid.NewGuid().ToString("N"))
	Private ReadOnly _copies As String = Path.Combine(_root, "Copies")
	Private ReadOnly _oldAppPath As Object = Registry.GetValue(kAppPaths, "", Nothing)
	Private ReadOnly _oldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
	Private ReadOnly _oldDefaults As String = KNFoundation.KNUserDefaults.DefaultsFolder
	Private _questions As Integer = 0

	Public Sub New()
		Directory.CreateDirectory(_copies)
		KNFoundation.KNUserDefaults.DefaultsFolder = Path.Combine(_root, "Defaults")
		Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(_root, "config"))
		Environment.SetEnvironmentVariable("MUSICRESCUE_ITUNES_FOLDER", Path.Combine(_root, "iTunes"))
		Registry.SetValue(kAppPaths, "", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Interop.iTunesLib.dll"))
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		If _oldAppPath Is Nothing Then Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\iTunes.exe", False) Else Registry.SetValue(kAppPaths, "", _oldAppPath)
		Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _oldConfig)
		KNFoundation.KNUserDefaults.DefaultsFolder = _oldDefaults
		Environment.SetEnvironmentVariable("MUSICRESCUE_ITUNES_FOLDER", Nothing)
		Directory.Delete(_root, True)
	End Sub

	' Begin Copy as the main window joins it: each provider's task, the copy into the chosen folder
	' sorted as Artist\Album\NN - Title, then the copies and the iPod's playlists into iTunes, the copy
	' log, and the rescan that marks the tracks as in iTunes.
	<Fact>
	Public Sub MusicAndPodcastAreCopiedSortedAddedToiTunesAndMarkedAsIniTunes()
		Dim _iPod As iPod = LayOut(Song("Song A", "Artist A", "Album A", True), Song("Song B", "Artist B", "Album B", False),
			New iPodMaker.Item With {.Title = "Episode 1", .Artist = "Host", .Album = "My Show", .Genre = "Podcast", .IsPodcast = True})
		Dim _music As New KNMusicProviderView(_iPod)
		Dim _podcasts As New KNPodcastProviderView(_iPod.Podcasts)
		Dim _controller As New MainWindowController(_iPod, New DataProvider() {_music, _podcasts})
		Dim _tasks As CopyTask() = {DirectCast(_music, DataCopier).createTask(), DirectCast(_podcasts, DataCopier).createTask()}
		' Ticked as in the settings pages; an earlier choice is kept in the preferences.
		For Each _task As CopyTaskWithiTunes In _tasks
			_task.ShouldAddToiTunes = True
		Next
		Dim _log As CopyLog = RunCopy(_iPod, _tasks)

		Dim _songA As String = Path.Combine(_copies, "Artist A", "Album A", "01 - Song A.mp3")
		Assert.True(File.Exists(_songA))
		Assert.True(File.Exists(Path.Combine(_copies, "Artist B", "Album B", "01 - Song B.mp3")))
		Assert.True(File.Exists(Path.Combine(_copies, "Host", "My Show", "01 - Episode 1.mp3")))
		Dim _library As String = File.ReadAllText(Path.Combine(_root, "iTunes", "iTunes Music Library.xml"))
		Assert.Contains(New Uri(_songA).AbsoluteUri, _library)
		Assert.Contains("<string>Road Trip</string>", _library)
		Assert.Equal({"Music", "Podcasts", "iTunes"}, _log.Groups.Cast(Of CopyLogGroup)().Select(Function(g) g.Title))
		Assert.Equal(iTunesController.TrackComparisonResult.kTrackFound, _iPod.Tracks(0).CustomProperty("isIniTunes"))
		KNNotificationCentre.DefaultNotificationCentre().RemoveObserver(_controller)
	End Sub

	' Folders and names come from the task's sorting preset, with the characters Windows forbids
	' replaced.
	<Fact>
	Public Sub FolderAndFileNamesComeFromTheSortingPreset()
		Dim _iPod As iPod = LayOut(Song("Song A?", "Artist A/B", "Album A", False))
		Dim _preset As New SortingPreset("Genre\Artist - Title")
		_preset.SetFolderDescriptor(0, New ArrayList From {New KNSortingPresetToken(KNSortingPresetToken.TokenType.genre, 0)})
		_preset.FileNameDescriptor = New ArrayList From {New KNSortingPresetToken(KNSortingPresetToken.TokenType.artist, 0), " - ",
			New KNSortingPresetToken(KNSortingPresetToken.TokenType.title, 0), New KNSortingPresetToken(KNSortingPresetToken.TokenType.extension, 0)}
		SortingPresetsController.SharedInstance().AddPreset(_preset)
		Dim _task As New MusicCopyTask(New CopyableFile() {New CopyableTrack(_iPod.Tracks(0))}) With {.SelectedSortingPreset = _preset}
		RunCopy(_iPod, {_task})
		SortingPresetsController.SharedInstance().RemovePreset(_preset)

		Assert.Equal({Path.Combine(_copies, "Rock", "Artist A-B - Song A.mp3")}, Directory.GetFiles(_copies, "*", SearchOption.AllDirectories))
	End Sub

	' A track copied before is skipped unless previously copied tracks are copied again; then the
	' name clash is asked about once when the answer is remembered, and Use Unique Name numbers the copies.
	<Fact>
	Public Sub CopiedTracksAreSkippedAndRecopiesAskOnceForUniqueNames()
		Dim _iPod As iPod = LayOut(Song("Song A", "Artist A", "Album A", False), Song("Song B", "Artist A", "Album A", False))
		Dim _task As New MusicCopyTask(_iPod.Tracks.Select(Function(t) CType(New CopyableTrack(t), CopyableFile)).ToArray())
		RunCopy(_iPod, {_task})
		Dim _skipped As CopyLog = RunCopy(_iPod, {_task})
		_task.ShouldRecopyPreviouslyCopied = True
		RunCopy(_iPod, {_task}, "btnButton1")
		_task.ShouldRecopyPreviouslyCopied = False

		Assert.Contains("File skipped (copied in previous Music Rescue session)", LogText(_skipped))
		Assert.Equal(1, _questions)
		Assert.Equal({"01 - Song A (1).mp3", "01 - Song A.mp3", "01 - Song B (1).mp3", "01 - Song B.mp3"},
			Directory.GetFiles(Path.Combine(_copies, "Artist A", "Album A")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
	End Sub

	' With the default "skip" on failure, a track whose file can't be read is logged and the copy
	' goes on with the next one.
	<Fact>
	Public Sub UnreadableTrackIsSkippedAndTheCopyGoesOn()
		Dim _iPod As iPod = LayOut(Song("Song A", "Artist A", "Album A", False), Song("Song B", "Artist B", "Album B", False))
		File.Delete(_iPod.Tracks(0).Path)
		Dim _task As New MusicCopyTask(_iPod.Tracks.Select(Function(t) CType(New CopyableTrack(t), CopyableFile)).ToArray())
		Dim _log As CopyLog = RunCopy(_iPod, {_task})

		Assert.Contains("File failed to copy", LogText(_log))
		Assert.False(CBool(_iPod.Tracks(0).CustomProperty("hasCopied")))
		Assert.Equal({Path.Combine(_copies, "Artist B", "Album B", "01 - Song B.mp3")}, Directory.GetFiles(_copies, "*", SearchOption.AllDirectories))
	End Sub

	' File > Begin Copy: each ticked task's folder, chosen or taken away in its settings, enables or
	' disables Begin Copy at once.
	<Fact>
	Public Sub BeginCopyFollowsTheFolderOfEachTickedTask()
		Dim _iPod As iPod = LayOut(Song("Song A", "Artist A", "Album A", False))
		Dim _files As CopyableFile() = {New CopyableTrack(_iPod.Tracks(0))}
		Dim _tasks As CopyTask() = {New MusicCopyTask(_files), New MoviesCopyTask(_files), New PodcastsCopyTask(_files), New AudiobooksCopyTask(_files), New AudioRecordingsCopyTask(_files)}
		Dim _processor As New CopyProcessor(_iPod, _tasks, New Form)
		_processor.showCopyConfig()
		Dim _window As CopyConfigWindow = Application.OpenForms.OfType(Of CopyConfigWindow)().Single()
		Dim _copy As Control = _window.Controls.Find("btnCopy", True)(0)
		For Each _task As CopyTask In _tasks
			_task.ShouldCopy = True
			_task.SelectedCopyDestination = New CopyDestination("Copies", _copies, True, True, True)
		Next
		For Each _task As CopyTask In _tasks
			_task.SelectedCopyDestination = Nothing
			Assert.False(_copy.Enabled, _task.Name())
			_task.SelectedCopyDestination = New CopyDestination("Copies", _copies, True, True, True)
			Assert.True(_copy.Enabled, _task.Name())
		Next
		_window.Close()
	End Sub

	' A track bought on the iPod is read from its plist in Purchases into the "Purchased on iPod"
	' playlist with its tags; queued there, the music task copies its file.
	<Fact>
	Public Sub PurchasedTrackIsListedWithItsTagsAndCopied()
		Dim _iPod As iPod = LayOut(Song("Song A", "Artist A", "Album A", False),
			New iPodMaker.Item With {.Title = "Bought", .Artist = "Seller", .Album = "Shop", .Genre = "Pop", .IsPurchase = True})
		Dim _music As DataProvider = New KNMusicProviderView(_iPod)
		Dim _purchases As DataProvider = _music.SubProviders().Providers.Single(Function(p) p.ProviderName() = "Purchased on iPod")
		Dim _bought As Track = DirectCast(_purchases, KNPlaylistProviderView).Playlist.Tracks.Single()
		Assert.Equal({"Bought", "Seller", "Shop", "Pop"}, {_bought.Title, _bought.Artist, _bought.Album, _bought.Genre})
		_purchases.QueueAll()
		RunCopy(_iPod, {DirectCast(_music, DataCopier).createTask()})

		Dim _copy As String = Path.Combine(_copies, "Seller", "Shop", "00 - Bought.mp3")
		Assert.Equal({_copy}, Directory.GetFiles(_copies, "*", SearchOption.AllDirectories))
		Assert.Equal(File.ReadAllBytes(_bought.Path), File.ReadAllBytes(_copy))
	End Sub

	Private Shared Function Song(ByVal title As String, ByVal artist As String, ByVal album As String, ByVal inPlaylist As Boolean) As iPodMaker.Item
		Return New iPodMaker.Item With {.Title = title, .Artist = artist, .Album = album, .Genre = "Rock", .InPlaylist = inPlaylist}
	End Function

	Private Function LayOut(ByVal ParamArray items() As iPodMaker.Item) As iPod
		Dim _iPodRoot As String = Path.Combine(_root, "iPod") & Path.DirectorySeparatorChar
		Directory.CreateDirectory(_iPodRoot)
		File.WriteAllBytes(_iPodRoot & "in.mp3", New Byte(999) {})
		For Each _item As iPodMaker.Item In items
			_item.File = _iPodRoot & "in.mp3"
		Next
		iPodMaker.Make(_iPodRoot, items, "Copy iPod", "xA446", "8K7COPYTEST", "Road Trip", "Rock")
		Return New iPod(New iPodReference(_iPodRoot), Nothing)
	End Function

	''' <summary>
	''' Copies the tasks into the Copies folder as Begin Copy does and waits for the end of the copy.
	''' The playlists window is closed as OK closes it, and a name clash question is answered with the
	''' given button, its answer remembered.
	''' </summary>
	Private Function RunCopy(ByVal _iPod As iPod, ByVal tasks As CopyTask(), Optional ByVal clashButton As String = Nothing) As CopyLog
		For Each _task As CopyTask In tasks
			_task.SelectedCopyDestination = New CopyDestination("Copies", _copies, True, True, True)
		Next
		Dim _timer As New Timer With {.Interval = 100}
		AddHandler _timer.Tick, Sub(sender As Object, e As EventArgs)
									For Each _window As Form In Application.OpenForms.OfType(Of CreatePlaylistsWindow)().ToArray()
										_window.Close()
									Next
									Dim _dialog As TaskDialog = Application.OpenForms.OfType(Of TaskDialog)().FirstOrDefault(Function(d) d.Visible)
									If _dialog Is Nothing OrElse clashButton Is Nothing Then Return
									_questions += 1
									DirectCast(_dialog.Controls.Find("chkRemember", True)(0), CheckBox).Checked = True
									DirectCast(_dialog.Controls.Find(clashButton, True)(0), Button).PerformClick()
								End Sub
		_timer.Start()
		Dim _processor As New CopyProcessor(_iPod, tasks, New Form)
		_processor.CopyClicked()
		Dim _log As CopyLog = CopyLogController.SharedInstance().LogsForSerialNumber(_iPod.SerialNumber).Last()
		Dim _until As DateTime = DateTime.Now.AddSeconds(30)
		Do Until _log.DateTimeCompleted() <> Nothing OrElse DateTime.Now > _until
			Application.DoEvents()
			Threading.Thread.Sleep(10)
		Loop
		_timer.Dispose()
		Return _log
	End Function

	Private Shared Function LogText(ByVal log As CopyLog) As String
		Return Text.Encoding.UTF8.GetString(KNFoundation.KNPropertyListSerialization.DataWithPropertyList(log.toDictionary()))
	End Function

End Class
