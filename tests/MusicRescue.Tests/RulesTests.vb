Imports System.Linq
Imports KNControls
Imports KNFoundation
Imports MusicRescue
Imports PUCore

''' <summary>
''' The last test moves the defaults folder, so these run with the other preference tests.
''' </summary>
<Collection("Preferences")>
Public Class RulesTests

	''' <summary>
	''' The tracks of a stand-in iPod laid out in a temporary folder: Song A and Song D by Artist A,
	''' Song B by Artist B, Song C by Artist C.
	''' </summary>
	Private Shared Function StandInTracks() As Track()
		Dim _root As String = Path.Combine(Path.GetTempPath(), "mr-rules-" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
		Directory.CreateDirectory(_root)
		File.WriteAllBytes(_root & "in.mp3", New Byte(999) {})
		iPodMaker.Make(_root, {"Song A|Artist A|Album A", "Song B|Artist B|Album B", "Song C|Artist C|Album C", "Song D|Artist A|Album A"}.Select(Function(s) New iPodMaker.Item With {
			.File = _root & "in.mp3", .Title = s.Split("|"c)(0), .Artist = s.Split("|"c)(1), .Album = s.Split("|"c)(2), .Genre = "Rock"}).ToList())
		Dim _tracks() As Track = New iPod(New iPodReference(_root), Nothing).Tracks
		Directory.Delete(_root, True)
		Return _tracks
	End Function

	Private Shared Function Queued(ByVal tracks() As Track) As String()
		Return tracks.Where(Function(t) CBool(If(t("shouldCopy"), False))).Select(Function(t) t.Title).ToArray()
	End Function

	Private Shared Function Matching(ByVal tracks() As Track, ByVal rule As Rule, Optional ByVal caseSensitive As Boolean = False) As String()
		Return tracks.Where(Function(t) rule.TrackConformsToRule(t, caseSensitive)).Select(Function(t) t.Title).ToArray()
	End Function

	' Artist is "Artist A" and rating at least three stars: set-queue-to leaves exactly that track
	' queued; with "any", add-to-queue adds the tracks either rule matches.
	<Fact>
	Public Sub RulesetQueuesTheMatchingTracks()
		Dim _tracks() As Track = StandInTracks()
		_tracks(0).Rating = 60
		_tracks(1).Rating = 80
		_tracks(3).Rating = 20
		Array.ForEach(_tracks, Sub(t) t("shouldCopy") = True)
		Dim _ruleset As New RuleSet("Artist A, 3 stars") With {.Action = RuleSet.RulesetAction.kSetQueueTo}
		_ruleset.Rules(0) = New Rule(Rule.RuleKey.kArtist, Rule.RuleStringModifier.kIs, {"artist a", ""})
		_ruleset.AddRuleAfterLevel(0)
		_ruleset.Rules(1) = New Rule(Rule.RuleKey.kRating, Rule.RuleNumberModifier.kIsMoreThan, {40, ""})
		_ruleset.ApplyRulesetToTracks(_tracks)
		Assert.Equal({"Song A"}, Queued(_tracks))

		_ruleset.BooleanLink = RuleSet.RulesetBooleanLink.kAny
		_ruleset.Action = RuleSet.RulesetAction.kAddToQueue
		_ruleset.ApplyRulesetToTracks(_tracks)
		Assert.Equal({"Song A", "Song B", "Song D"}, Queued(_tracks))
	End Sub

	' A number key picked in a rule field and applied without a value typed is "0", as the field
	' makes an empty number, so the rule is "year is 0", not a failed comparison.
	<Fact>
	Public Sub NumberRuleLeftEmptyInTheFieldIsZero()
		Using _field As New KNRuleField
			DirectCast(_field.Controls.Find("cmbKey", True)(0), Windows.Forms.ComboBox).SelectedIndex = Rule.RuleKey.kYear
			Assert.Equal({"Song A", "Song B", "Song C", "Song D"}, Matching(StandInTracks(), _field.Rule))
		End Using
	End Sub

	' String rules ignore case unless asked; an empty value is compared as the empty string, so
	' "contains" and "begins with" match every track and "is" none.
	<Fact>
	Public Sub StringRulesFollowTheirModifierAndCase()
		Dim _tracks() As Track = StandInTracks()
		Dim _rule As New Rule(Rule.RuleKey.kTitle, Rule.RuleStringModifier.kContains, {"song b", ""})
		Assert.Equal({"Song B"}, Matching(_tracks, _rule))
		Assert.Empty(Matching(_tracks, _rule, True))
		_rule.Modifier = Rule.RuleStringModifier.kDoesntContain
		Assert.Equal({"Song A", "Song C", "Song D"}, Matching(_tracks, _rule))
		_rule.Value = {"Song", ""}
		_rule.Modifier = Rule.RuleStringModifier.kBeginsWith
		Assert.Equal(4, Matching(_tracks, _rule, True).Length)
		_rule.Value = {" D", ""}
		_rule.Modifier = Rule.RuleStringModifier.kEndsWith
		Assert.Equal({"Song D"}, Matching(_tracks, _rule))
		_rule.Key = Rule.RuleKey.kAlbum
		_rule.Value = {"ALBUM A", ""}
		_rule.Modifier = Rule.RuleStringModifier.kIsnt
		Assert.Equal({"Song B", "Song C"}, Matching(_tracks, _rule))

		_rule.Value = {"", ""}
		_rule.Modifier = Rule.RuleStringModifier.kContains
		Assert.Equal(4, Matching(_tracks, _rule, True).Length)
		_rule.Modifier = Rule.RuleStringModifier.kIs
		Assert.Empty(Matching(_tracks, _rule))

		' A new rule's value is unset: case-sensitive, it is contained in and equal to no title.
		Dim _unset As New Rule With {.Key = Rule.RuleKey.kTitle, .Modifier = Rule.RuleStringModifier.kDoesntContain}
		Assert.Equal(4, Matching(_tracks, _unset, True).Length)
		_unset.Modifier = Rule.RuleStringModifier.kIs
		Assert.Empty(Matching(_tracks, _unset, True))
	End Sub

	' Number rules take the value as the rule field stores it (text, or the rating field's 0-100),
	' "between" takes its bounds in either order, compilation and iTunes status follow their
	' modifier.
	<Fact>
	Public Sub NumberBooleanAndiTunesStatusRules()
		Dim _tracks() As Track = StandInTracks()
		For i As Integer = 0 To 3
			_tracks(i).Playcount = {2, 5, 10, 12}(i)
			_tracks(i).Rating = i * 20
		Next
		Assert.Equal({"Song B"}, Matching(_tracks, New Rule(Rule.RuleKey.kPlayCount, Rule.RuleNumberModifier.kIs, {"5", ""})))
		Assert.Equal({"Song A", "Song C", "Song D"}, Matching(_tracks, New Rule(Rule.RuleKey.kPlayCount, Rule.RuleNumberModifier.kIsnt, {"5", ""})))
		Assert.Equal({"Song B", "Song C"}, Matching(_tracks, New Rule(Rule.RuleKey.kPlayCount, Rule.RuleNumberModifier.kIsBetween, {"10", "5"})))
		Assert.Equal({"Song A", "Song B"}, Matching(_tracks, New Rule(Rule.RuleKey.kRating, Rule.RuleNumberModifier.kIsLessThan, {40, ""})))
		Assert.Equal({"Song A", "Song B", "Song D"}, Matching(_tracks, New Rule(Rule.RuleKey.kRating, Rule.RuleNumberModifier.kIsnt, {40, ""})))

		_tracks(2).Compilation = True
		Assert.Equal({"Song C"}, Matching(_tracks, New Rule(Rule.RuleKey.kCompilation, Rule.RuleBooleanModifier.kIsTrue, Nothing)))
		Assert.Equal(3, Matching(_tracks, New Rule(Rule.RuleKey.kCompilation, Rule.RuleBooleanModifier.kIsFalse, Nothing)).Length)

		_tracks(0)("isIniTunes") = iTunesController.TrackComparisonResult.kTrackFound
		_tracks(1)("isIniTunes") = iTunesController.TrackComparisonResult.kTrackNotFound
		Assert.Equal({"Song A"}, Matching(_tracks, New Rule(Rule.RuleKey.kiTunesStatus, Rule.RuleiTunesStatusModifer.kIs, {1, Nothing})))
		Assert.Equal({"Song A", "Song C", "Song D"}, Matching(_tracks, New Rule(Rule.RuleKey.kiTunesStatus, Rule.RuleiTunesStatusModifer.kIsnt, {3, Nothing})))
	End Sub

	' Rulesets are written when the ruleset editor closes and presets when the preset editor closes;
	' a new store read from the same file (as at the next start) holds both.
	<Fact>
	Public Sub RulesetAndPresetAreReadBackAfterTheirEditorsClose()
		KNUserDefaults.DefaultsFolder = Path.Combine(Path.GetTempPath(), "mr-rules-" & Guid.NewGuid().ToString("N"))
		Preferences.SharedInstance().AutoWrite = True
		Dim _ruleset As New RuleSet("Kept ruleset") With {.BooleanLink = RuleSet.RulesetBooleanLink.kAny}
		_ruleset.Rules(0) = New Rule(Rule.RuleKey.kRating, Rule.RuleNumberModifier.kIsMoreThan, {40, ""})
		RulesetsController.SharedInstance().AddRuleset(_ruleset)
		Dim _rulesetWindow As New RulesetWindow
		_rulesetWindow.Show(CType(Nothing, iPod))
		_rulesetWindow.Close()
		Dim _preset As New SortingPreset("Kept preset")
		_preset.FileNameDescriptor = New ArrayList From {New KNSortingPresetToken(KNSortingPresetToken.TokenType.Title, 0), " by ", New KNSortingPresetToken(KNSortingPresetToken.TokenType.Artist, 0)}
		SortingPresetsController.SharedInstance().AddPreset(_preset)
		Dim _presetWindow As New PresetEditorWindow
		_presetWindow.Show()
		_presetWindow.Close()

		Dim _store As New KNUserDefaults(KNUserDefaults.StandardUserDefaults().Domain)
		Dim _readRuleset As RuleSet = DirectCast(_store.ValueForKey("Rulesets"), IEnumerable).Cast(Of Dictionary(Of String, Object)).Select(Function(d) New RuleSet(d)).Single(Function(r) r.Name = "Kept ruleset")
		Assert.Equal(RuleSet.RulesetBooleanLink.kAny, _readRuleset.BooleanLink)
		Assert.Equal(Rule.RuleKey.kRating, _readRuleset.Rules.Single().Key)
		Assert.Equal(CInt(Rule.RuleNumberModifier.kIsMoreThan), _readRuleset.Rules.Single().Modifier)
		Assert.Equal(40, CInt(_readRuleset.Rules.Single().Value(0)))
		Dim _readPreset As SortingPreset = DirectCast(_store.ValueForKey("SortingPresets"), IEnumerable).Cast(Of Dictionary(Of String, Object)).Select(Function(d) New SortingPreset(d)).Single(Function(p) p.Name = "Kept preset")
		Assert.Equal("Song B by Artist B", SortingPreset.StringForTrack(StandInTracks()(1), _readPreset.FileNameDescriptor, 0))
	End Sub

End Class
