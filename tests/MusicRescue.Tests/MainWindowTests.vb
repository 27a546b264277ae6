Imports System.Linq
Imports System.Windows.Forms
Imports MusicRescue
Imports PUCore

' Windows Forms under Mono is not safe across threads, so these run alone, not beside other classes.
<CollectionDefinition("Main window", DisableParallelization:=True)>
Public Class MainWindowCollection
End Class

' The main window's jobs on a stand-in iPod, through the providers as StartupQuickRecoverWindow
' builds them and the controller that MainWindow asks for its source list.
<Collection("Main window")>
Public Class MainWindowTests
	Implements IDisposable

	''' <summary>
	''' xUnit makes a new instance per test, so each test gets a fresh folder; the trailing
	''' separator lets paths be built by plain concatenation.
	''' </summary>
	Private ReadOnly _root As String = Path.Combine(Path.GetTempPath(), "mr-main-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
	Private ReadOnly _iPod As iPod

	Public Sub New()
		' This folder has no unique part, so every test in the class shares its stored defaults.
		KNFoundation.KNUserDefaults.DefaultsFolder = Path.Combine(Path.GetTempPath(), "mr-main-defaults")
		' The returned instance goes unused; the call only makes the shared profiles controller
		' exist before the iPod is opened.
		ProfilesController.SharedInstance()
		Directory.CreateDirectory(_root)
		' One MPEG-1 Layer III frame header at 128 kbit/s, then data: 64000 bytes play for 4 seconds.
		Dim _mp3(63999) As Byte
		' The remaining bytes stay zero; 64000 / 1024 gives the "62.5 KB", and the four seconds
		' give the "0:04", that the export test expects for every track.
		Array.Copy(New Byte() {&HFF, &HFB, &H90, &H64}, _mp3, 4)
		File.WriteAllBytes(_root & "in.mp3", _mp3)
		' One and Three, marked InPlaylist, form "Road Trip"; the podcast episode stays out of the
		' music list.
		Dim _items As New List(Of iPodMaker.Item) From {
			New iPodMaker.Item With {.Title = "One", .Artist = "Alpha", .Album = "First", .Genre = "Rock", .InPlaylist = True},
			New iPodMaker.Item With {.Title = "Two", .Artist = "Beta", .Album = "Second", .Genre = "Jazz"},
			New iPodMaker.Item With {.Title = "Three", .Artist = "Gamma", .Album = "Third", .Genre = "Punk Rock", .InPlaylist = True},
			New iPodMaker.Item With {.Title = "Episode 1", .Artist = "Host", .Album = "The Show", .Genre = "Podcast", .IsPodcast = True}}
		_items.ForEach(Sub(i) i.File = _root & "in.mp3")
		' The last two arguments name the regular playlist and the genre of the smart playlist,
		' shown in the source list as "Road Trip" and "Genre: Rock".
		iPodMaker.Make(_root, _items, "Test iPod", "xA446", "8K7000MAIN", "Road Trip", "Rock")
		_iPod = New iPod(New iPodReference(_root), Nothing)
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Recursive, so the sorting test's second iPod and every exported list go too; the shared
		' defaults folder stays.
		Directory.Delete(_root, True)
	End Sub

	<Fact>
	Public Sub SourceListShowsTheiPodItsCategoriesAndItsPlaylists()
		' The expected rows show the controller adding the upper-cased iPod name and a "PLAYLISTS"
		' heading as strings, then one row per playlist, smart playlist first.
		Dim _controller As New MainWindowController(_iPod, New DataProvider() {New KNMusicProviderView(_iPod), New KNPodcastProviderView(_iPod.Podcasts)})
		Dim _table As New KNControls.KNTableView
		' The column identifier decides what ObjectForRow returns: the row's item for "source",
		' its expansion state for "expand".
		Dim _source As New KNControls.KNTableColumn("source", Nothing)
		Dim _expand As New KNControls.KNTableColumn("expand", Nothing)
		Dim _rows As New List(Of String)
		For _row As Integer = 0 To _controller.NumberOfItemsInTableView(_table) - 1
			Dim _item As Object = _controller.ObjectForRow(_table, _source, _row)
			_rows.Add(If(TypeOf _item Is String, CStr(_item), CType(_item, DataProvider).ProviderName()))
		Next
		Assert.Equal({"TEST IPOD", "Music", "Podcasts", "PLAYLISTS", "Genre: Rock", "Road Trip"}, _rows)
		' Row 3, the "PLAYLISTS" heading, reports True; row 4, a playlist, has no expansion state.
		Assert.Equal(True, _controller.ObjectForRow(_table, _expand, 3))
		Assert.Null(_controller.ObjectForRow(_table, _expand, 4))
	End Sub

	<Fact>
	Public Sub BrowserColumnsAndSearchNarrowTheList()
		Dim _music As New KNMusicProviderView(_iPod)
		' Only "Rock" and "Punk Rock" hold the word, and in another case, so the search ignores
		' case and keeps One and Three.
		_music.SearchStringChanged("rock")
		Assert.Equal({"One", "Three"}, VisibleTitles(_music))
		' With the search still on, row 2 of the genre browser must be plain "Rock": browser and
		' search narrow together to "One".
		DirectCast(_music.Controls.Find("KnTableViewGenre", True)(0), KNControls.KNTableView).SetSelectedRow(2)
		Assert.Equal({"One"}, VisibleTitles(_music))
	End Sub

	' Tracks laid out in no sorted order: the music list opens in artist order and the video list in title
	' order, each video with its artist and album.
	<Fact>
	Public Sub ListsOpenSortedWithEveryColumnFilled()
		' Laid out in neither artist nor title order, so only sorting by the views can pass the
		' checks; MediaType 2 makes the clips videos.
		Dim _items As New List(Of iPodMaker.Item) From {
			New iPodMaker.Item With {.Title = "Late", .Artist = "Zeta", .Album = "Last", .Genre = "Rock"},
			New iPodMaker.Item With {.Title = "Clip B", .Artist = "Vid Maker", .Album = "Clips", .Genre = "Film", .MediaType = 2},
			New iPodMaker.Item With {.Title = "Early", .Artist = "Eta", .Album = "Middle", .Genre = "Rock"},
			New iPodMaker.Item With {.Title = "Clip A", .Artist = "Vid Maker", .Album = "Clips", .Genre = "Film", .MediaType = 2},
			New iPodMaker.Item With {.Title = "Ep B", .Artist = "Host", .Album = "Show", .Genre = "Podcast", .IsPodcast = True},
			New iPodMaker.Item With {.Title = "Ep A", .Artist = "Host", .Album = "Show", .Genre = "Podcast", .IsPodcast = True}}
		_items.ForEach(Sub(i) i.File = _root & "in.mp3")
		iPodMaker.Make(_root & "unsorted", _items)
		Dim _unsorted As New iPod(New iPodReference(_root & "unsorted" & Path.DirectorySeparatorChar), Nothing)
		' Eta sorts before Zeta, so "Early" leads although it was laid out after "Late".
		Assert.Equal({"Early", "Late"}, VisibleTitles(New KNMusicProviderView(_unsorted)))
		Dim _videos As New KNMovieProviderView(_unsorted.Tracks.Where(Function(t) t.MediaType = Track.MediaTypes.Video).ToArray())
		Dim _table As KNControls.KNTableView = DirectCast(_videos.Controls.Find("KnTableViewMovies", True)(0), KNControls.KNTableView)
		Assert.Equal({"Clip A", "Clip B"}, VisibleTitles(_videos))
		Assert.Equal("Vid Maker", _videos.ObjectForRow(_table, _table.ColumnWithIdentifier("artist"), 0))
		Assert.Equal("Clips", _videos.ObjectForRow(_table, _table.ColumnWithIdentifier("album"), 0))
		' Sorting the episodes by title, also after a search is cleared, leaves the podcast's own
		' order, which the "#" column numbers.
		Dim _podcasts As New KNPodcastProviderView(_unsorted.Podcasts)
		Dim _episodes As KNControls.KNTableView = DirectCast(_podcasts.Controls.Find("KnTableViewPodcasts", True)(0), KNControls.KNTableView)
		_podcasts.SearchStringChanged("")
		_podcasts.ColumnHeaderClicked(_episodes, _episodes.ColumnWithIdentifier("title"), SortOrder.Ascending)
		' The podcast keeps its laid-out order, B before A, so the title sort changes only the
		' view.
		Assert.Equal({"Ep B", "Ep A"}, _unsorted.Podcasts(0).getTracks().Select(Function(t) t.Title))
	End Sub

	<Fact>
	Public Sub SelectAllDeselectAndInvertActOnTheList()
		Dim _music As New KNMusicProviderView(_iPod)
		Dim _centre As New KNControls.KNNotificationCentre
		Dim _selected As Integer = -1
		_music.NotificationCentre(_centre)
		' Records how many CopyableFile items each "DataProvider_SelectionChanged" notification
		' carries; the -1 above shows that none arrived.
		_centre.AddObserverForNotificationName(Sub(ByRef n As KNControls.KNNotification) _selected = CType(n.Properties("items"), CopyableFile()).Length, "DataProvider_SelectionChanged")
		DirectCast(_music.Controls.Find("KnTableViewTracks", True)(0), KNControls.KNTableView).SetSelectedRow(0)
		Assert.Equal(1, _selected)
		' One of the three music tracks was selected, so inverting leaves two; the episode is not
		' in this list.
		_music.InvertSelection()
		Assert.Equal(2, _selected)
		_music.SelectAll()
		Assert.Equal(3, _selected)
		_music.Deselect()
		Assert.Equal(0, _selected)
	End Sub

	<Fact>
	Public Sub QueueingSetsWhichTracksWillBeCopied()
		Dim _music As New KNMusicProviderView(_iPod)
		' A lambda, so each call reads "shouldCopy" afresh; only audio tracks count, so the
		' episode never does.
		Dim _queued = Function() _iPod.Tracks.Where(Function(t) t.MediaType = Track.MediaTypes.Audio AndAlso CBool(t.CustomProperty("shouldCopy"))).Select(Function(t) t.Title).ToArray()
		_music.UnqueueAll()
		Assert.Empty(_queued())
		' The list is in artist order, Alpha, Beta, Gamma, so row 1 is "Two".
		DirectCast(_music.Controls.Find("KnTableViewTracks", True)(0), KNControls.KNTableView).SetSelectedRow(1)
		_music.QueueSelection(True)
		Assert.Equal({"Two"}, _queued())
		_music.QueueAll()
		Assert.Equal(3, _queued().Length)
	End Sub

	' A ruleset marked "Apply on launch" sets the queue when the iPod's main window opens.
	<Fact>
	Public Sub RulesetMarkedApplyOnLaunchSetsTheQueueOnOpening()
		Dim _ruleset As New RuleSet("Beta only") With {.Action = RuleSet.RulesetAction.kSetQueueTo, .ApplyOnLaunch = True}
		_ruleset.Rules(0) = New Rule(Rule.RuleKey.kArtist, Rule.RuleStringModifier.kIs, {"Beta", ""})
		' The controller is shared, so the Finally removes the ruleset whatever happens, keeping
		' it from every later main window.
		RulesetsController.SharedInstance().AddRuleset(_ruleset)
		Try
			' Building the controller alone applies the ruleset; the controller is not used again.
			Dim _controller As New MainWindowController(_iPod, New DataProvider() {New KNMusicProviderView(_iPod)})
			Assert.Equal({"Two"}, _iPod.Tracks.Where(Function(t) CBool(t.CustomProperty("shouldCopy"))).Select(Function(t) t.Title))
		Finally
			RulesetsController.SharedInstance().RemoveRuleset(_ruleset)
		End Try
	End Sub

	<Fact>
	Public Sub ExportWritesTheHeaderAndAQuotedRowPerTrack()
		Dim _file As String = _root & "list.txt"
		Dim _roadTrip As DataProvider = New KNPlaylistProviderView(_iPod.Playlists.First(Function(p) p.Name = "Road Trip"))
		_roadTrip.ExportTrackList(_file, False)
		' Each field is quoted, with a comma and a space between fields; every track has the
		' shared file's length and size.
		Assert.Equal({"Title, Artist, Album, Length, Size, Type", """One"", ""Alpha"", ""First"", ""0:04"", ""62.5 KB"", ""MPEG audio file""",
			"""Three"", ""Gamma"", ""Third"", ""0:04"", ""62.5 KB"", ""MPEG audio file"""}, File.ReadAllLines(_file))
		' A quote in a title is doubled, so the row keeps its six fields.
		_iPod.Tracks.First(Function(t) t.Title = "Three").Title = "12"" Mix"
		_roadTrip.ExportTrackList(_file, False)
		Assert.Equal("""12"""" Mix"", ""Gamma"", ""Third"", ""0:04"", ""62.5 KB"", ""MPEG audio file""", File.ReadAllLines(_file)(2))
	End Sub

	<Fact>
	Public Sub iPodInfoShowsTheModelAndCapacity()
		' Opening the iPod made its profile before any window shows it.
		ProfilesController.SharedInstance().ProfileForSerialNumber(_iPod.SerialNumber)
		Dim _window As New iPodInfoWindow
		_window.Show(_iPod)
		Assert.Equal("5th Generation (Black)", _window.Controls.Find("lblFriendlyName", True)(0).Text)
		Assert.Matches("^[0-9.]+ [KMGT]?B$", _window.Controls.Find("lblCapacity", True)(0).Text)
		_window.Close()
	End Sub

	' The start window's list says no iPod is connected, and offers nothing to open, when the list
	' of connected devices is empty, also after one was listed and selected.
	<Fact>
	Public Sub StartWindowSaysNoneIsConnectedWithoutDevices()
		Using _form As New Form, _chooser As New KNStartupChooseiPod
			_form.Controls.Add(_chooser)
			' A child control reports Visible as False until its form is shown, so the form is
			' shown before the panel is tested.
			_form.Show()
			Dim _none As Control = _chooser.Controls.Find("pnlNoiPods", True)(0)
			Dim _open As Control = _chooser.Controls.Find("btnOpen", True)(0)
			' A single listed reference is selected without a click, which enables Open.
			_chooser.iPodReferences = New iPodReference() {New iPodReference(_root)}
			Assert.False(_none.Visible)
			Assert.True(_open.Enabled)
			Assert.Equal(_root, _chooser.SelectediPodReference.Location)
			_chooser.iPodReferences = New iPodReference() {}
			Assert.True(_none.Visible)
			Assert.False(_open.Enabled)
			Assert.Null(_chooser.SelectediPodReference)
		End Using
	End Sub

	''' <summary>
	''' Exports with True to a scratch file and returns each row's first field with its quotes
	''' trimmed, skipping the header row.
	''' </summary>
	Private Function VisibleTitles(ByVal provider As DataProvider) As String()
		provider.ExportTrackList(_root & "visible.txt", True)
		Return File.ReadAllLines(_root & "visible.txt").Skip(1).Select(Function(l) l.Split(","c)(0).Trim(""""c)).ToArray()
	End Function

End Class
