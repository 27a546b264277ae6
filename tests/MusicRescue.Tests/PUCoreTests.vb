Imports System.Linq
Imports PUCore

Public Class PUCoreTests

	''' <summary>
	''' Lays out a stand-in iPod of the items in a new temporary folder and returns its root, with
	''' its trailing separator as a drive root has.
	''' </summary>
	Private Shared Function LayOut(ByVal ParamArray items() As iPodMaker.Item) As String
		' The trailing separator lets callers append file names and iTunesDB paths to the root
		' directly, as a drive root would take them.
		Dim _root As String = Path.Combine(Path.GetTempPath(), "mr-ipod-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
		Directory.CreateDirectory(_root)
		' A 1000-byte file of zeros, which reads back as each track's Size of 1000.
		File.WriteAllBytes(_root & "in.mp3", New Byte(999) {})
		For Each _item As iPodMaker.Item In items
			_item.File = _root & "in.mp3"
		Next
		' Every item shares the one file; the name, serial number, playlist name and smart
		' playlist genre are read back by the test below.
		iPodMaker.Make(_root, items, "Jane's iPod", "xA446", "8K7000STAND", "Road Trip", "Rock")
		Return _root
	End Function

	<Fact>
	Public Sub StandIniPodIsReadBackWithTagsPlaylistsPodcastAndModel()
		Dim _root As String = LayOut(
			New iPodMaker.Item With {.Title = "One", .Artist = "Alpha", .Album = "First", .Genre = "Rock", .InPlaylist = True},
			New iPodMaker.Item With {.Title = "Two", .Artist = "Beta", .Album = "Second", .Genre = "Jazz"},
			New iPodMaker.Item With {.Title = "Three", .Artist = "Gamma", .Album = "Third", .Genre = "Punk Rock", .InPlaylist = True},
			New iPodMaker.Item With {.Title = "Episode 1", .Artist = "Host", .Album = "The Show", .Genre = "Podcast", .IsPodcast = True})
		Dim _iPod As New iPod(New iPodReference(_root), Nothing)
		Dim _tracks() As Track = _iPod.Tracks

		Assert.Equal("Jane's iPod", _iPod.Name)
		Assert.Equal(PUCoreConstants.iPodType.kiPodType5GBlack, _iPod.Type)
		Assert.Equal("8K7000STAND", _iPod.SerialNumber)
		' Tracks come back in the order the items were laid out, with title, artist, album and
		' genre intact.
		Assert.Equal({"One|Alpha|First|Rock", "Two|Beta|Second|Jazz", "Three|Gamma|Third|Punk Rock", "Episode 1|Host|The Show|Podcast"},
			_tracks.Select(Function(t) t.Title & "|" & t.Artist & "|" & t.Album & "|" & t.Genre))
		Assert.Equal(1000, _tracks(2).Size)
		Assert.Equal("mp3", _tracks(2).Extension)
		Assert.True(File.Exists(_tracks(2).Path))

		Dim _roadTrip As Playlist = _iPod.Playlists.Single(Function(p) p.Name = "Road Trip")
		Assert.Equal({_tracks(0), _tracks(2)}, _roadTrip.Tracks)
		Dim _smart As SmartPlaylist = _iPod.Playlists.OfType(Of SmartPlaylist)().Single()
		Assert.Equal(PUCoreConstants.SmartPlaylistFieldType.kFieldGenre, _smart.Rules(0).Field)
		Assert.Equal(PUCoreConstants.SmartPlaylistRuleAction.kActionStringContains, _smart.Rules(0).Action)
		Assert.Equal("Rock", _smart.Rules(0).RuleValue)
		' "Punk Rock" contains "Rock", so the smart playlist matches the same two tracks as "Road
		' Trip".
		Assert.Equal({_tracks(0), _tracks(2)}, _smart.Tracks)
		' The count agrees with the two playlists found above.
		Assert.Equal(2, _iPod.PlaylistCount)

		Assert.Equal(1, _iPod.PodcastCount)
		Assert.Equal("The Show", _iPod.Podcasts(0).Name)
		' Same, not Equal: the podcast hands back the very Track object found in Tracks.
		Assert.Same(_tracks(3), _iPod.Podcasts(0).getTracks().Single())
		Assert.Equal(Track.MediaTypes.Podcast, _tracks(3).MediaType)
		' Artwork is read for the first track only; the second returns Nothing rather than an
		' empty picture.
		Assert.Equal(255, _tracks(0).AlbumArtwork.Picture.GetPixel(3, 3).R)
		Assert.Null(_tracks(1).AlbumArtwork)
		Directory.Delete(_root, True)
	End Sub

	<Fact>
	Public Sub MissingiTunesDBIsReportedAsMissing()
		Dim _root As String = LayOut(New iPodMaker.Item With {.Title = "One", .Artist = "Alpha", .Album = "First", .Genre = "Rock"})
		' With the database file gone, the constructor fails with FileNotFoundException rather
		' than yielding an empty iPod.
		File.Delete(_root & "iPod_Control/iTunes/iTunesDB")
		Assert.Throws(Of FileNotFoundException)(Function() New iPod(New iPodReference(_root), Nothing))
		Directory.Delete(_root, True)
	End Sub

	<Fact>
	Public Sub TruncatediTunesDBIsReportedAsDamaged()
		Dim _root As String = LayOut(New iPodMaker.Item With {.Title = "One", .Artist = "Alpha", .Album = "First", .Genre = "Rock"})
		Dim _db As String = _root & "iPod_Control/iTunes/iTunesDB"
		' Keeping only the first 600 bytes leaves a database that ends early, which must surface
		' as InvalidDataException, distinct from the missing-file case.
		File.WriteAllBytes(_db, File.ReadAllBytes(_db).Take(600).ToArray())
		Assert.Throws(Of InvalidDataException)(Function() New iPod(New iPodReference(_root), Nothing))
		Directory.Delete(_root, True)
	End Sub

End Class
