' Stand-in for a disk-mode iPod (the device itself is not here): lays out a folder as an iPod volume,
' with iPod_Control\Music\Fnn\ holding the given files, an iTunesDB listing them with their tags, a
' playlist, a smart playlist, the podcasts, an ArtworkDB with one thumbnail, and a SysInfo naming the
' model; items bought on the iPod and not yet synced go into Purchases\ instead, each file beside a
' plist of its tags. Under Mono the program finds it when /iPod_Control links to TARGET/iPod_Control.

''' <summary>
''' Usage: iPodMaker TARGET [name=NAME] [model=xA446] [serial=SERIAL] [playlist=NAME] [smart=GENRE]
''' "FILE|Title|Artist|Album|Genre[|playlist][|podcast][|video][|audiobook][|purchase]" ...
''' A podcast item's album is its show; a video item has the media type of a video (2), an audiobook item that of an audiobook (8).
''' A purchase item goes into Purchases only. smart= adds a smart playlist "Genre contains GENRE".
''' </summary>
Public Class iPodMaker

	''' <summary>
	''' One file to put on the iPod, with its tags.
	''' </summary>
	Public Class Item
		Public File As String
		Public Title As String
		Public Artist As String
		Public Album As String
		Public Genre As String
		Public InPlaylist As Boolean
		Public IsPodcast As Boolean
		''' <summary>Bought on the iPod: written into Purchases, not into the iTunesDB.</summary>
		Public IsPurchase As Boolean
		''' <summary>The iTunesDB media type; 0 gives audio, or podcast for a podcast item.</summary>
		Public MediaType As Integer
	End Class

	Public Shared Function Main(ByVal args() As String) As Integer
		If args.Length < 2 Then
			Console.Error.WriteLine("usage: iPodMaker TARGET [name=NAME] [model=xA446] [serial=SERIAL] [playlist=NAME] [smart=GENRE] ""FILE|Title|Artist|Album|Genre[|playlist][|podcast][|video][|audiobook][|purchase]"" ...")
			Return 2
		End If
		Dim _options As New Dictionary(Of String, String) From {{"name", "Stand-in iPod"}, {"model", "xA446"}, {"serial", "8K7000STAND"}, {"playlist", "Stand-in Playlist"}, {"smart", Nothing}}
		Dim _items As New List(Of Item)
		For Each _arg As String In args.Skip(1)
			If _arg.Contains("|") Then
				Dim _parts() As String = (_arg & "||||").Split("|"c)
				_items.Add(New Item With {.File = _parts(0), .Title = _parts(1), .Artist = _parts(2), .Album = _parts(3), .Genre = _parts(4),
					.InPlaylist = _parts.Skip(5).Contains("playlist"), .IsPodcast = _parts.Skip(5).Contains("podcast"), .IsPurchase = _parts.Skip(5).Contains("purchase"),
					.MediaType = If(_parts.Skip(5).Contains("video"), 2, If(_parts.Skip(5).Contains("audiobook"), 8, 0))})
			ElseIf _arg.Contains("=") Then
				_options(_arg.Substring(0, _arg.IndexOf("="c))) = _arg.Substring(_arg.IndexOf("="c) + 1)
			End If
		Next
		Make(args(0), _items, _options("name"), _options("model"), _options("serial"), _options("playlist"), _options("smart"))
		Console.WriteLine("Laid out an iPod of " & _items.Count & " items in " & Path.GetFullPath(args(0)))
		Return 0
	End Function

	''' <summary>
	''' Lays out target as an iPod holding items. The first music item gets a red 56x56 thumbnail.
	''' Purchase items go into Purchases only.
	''' </summary>
	Public Shared Sub Make(ByVal target As String, ByVal items As IList(Of Item), Optional ByVal name As String = "Stand-in iPod", Optional ByVal model As String = "xA446",
			Optional ByVal serial As String = "8K7000STAND", Optional ByVal playlist As String = "Stand-in Playlist", Optional ByVal smartGenre As String = Nothing)
		Dim _control As String = Path.Combine(target, "iPod_Control")
		For Each _folder As String In {"iTunes", "Device", "Artwork", "Music"}
			Directory.CreateDirectory(Path.Combine(_control, _folder))
		Next
		File.WriteAllText(Path.Combine(_control, "Device", "SysInfo"), "ModelNumStr: " & model & vbLf & "pszSerialNumber: " & serial & vbLf & "FirewireGuid: 0x000A27001D2E3F40" & vbLf)
		WritePurchases(target, items.Where(Function(i) i.IsPurchase).ToList())
		items = items.Where(Function(i) Not i.IsPurchase).ToList()

		Dim _now As UInteger = CUInt((Date.Now - New Date(1904, 1, 1)).TotalSeconds)
		Dim _baseID As Long = &H4D520000000000L
		Dim _tracks As New List(Of Byte())
		For _index As Integer = 0 To items.Count - 1
			Dim _item As Item = items(_index)
			Dim _extension As String = Path.GetExtension(_item.File)
			Dim _folder As String = "F" & (_index Mod 3).ToString("00")
			Dim _fileName As String = "MR" & _index.ToString("00") & _extension
			Directory.CreateDirectory(Path.Combine(_control, "Music", _folder))
			File.Copy(_item.File, Path.Combine(_control, "Music", _folder, _fileName), True)
			Dim _kind As String = If(_extension.ToLowerInvariant() = ".mp3", "MPEG audio file", _extension.TrimStart("."c).ToUpperInvariant() & " audio file")
			Dim _strings As Byte() = Join(Text(1, _item.Title), Text(2, ":iPod_Control:Music:" & _folder & ":" & _fileName), Text(3, _item.Album),
				Text(4, _item.Artist), Text(5, _item.Genre), Text(6, _kind))
			_tracks.Add(Rec("mhit", &H184, -1, _strings, 12, 6, 16, 100 + _index, 20, 1, 32, _now, 36, CInt(New FileInfo(_item.File).Length),
				40, Mp3Length(_item.File), 44, 1, 48, 1, 104, _now, 112, _baseID + _index, 140, _now, 167, CByte(If(_item.IsPodcast, 1, 0)), 208, If(_item.MediaType <> 0, _item.MediaType, If(_item.IsPodcast, 4, 1))))
		Next
		Dim _all As New List(Of Integer)
		For _index As Integer = 0 To items.Count - 1
			_all.Add(_index)
		Next
		Dim _music As List(Of Integer) = _all.FindAll(Function(i) items(i).InPlaylist)
		Dim _podcasts As List(Of Integer) = _all.FindAll(Function(i) items(i).IsPodcast)

		Dim _master As Byte() = PlaylistRecord(name, _baseID + 900, True, False, _all, Nothing)
		Dim _playlists As New List(Of Byte()) From {_master, PlaylistRecord(playlist, _baseID + 902, False, False, _music, Nothing), PlaylistRecord("Podcasts", _baseID + 903, False, True, _podcasts, Nothing)}
		If smartGenre IsNot Nothing Then
			_playlists.Add(PlaylistRecord("Genre: " & smartGenre, _baseID + 904, False, False, _all.FindAll(Function(i) items(i).Genre.IndexOf(smartGenre, StringComparison.OrdinalIgnoreCase) >= 0), SmartGenreRule(smartGenre)))
		End If
		' The podcast list (mhsd type 3) groups the episodes under one header item per show.
		Dim _groups As New List(Of Byte())
		For Each _show As String In _podcasts.ConvertAll(Function(i) items(i).Album).Distinct()
			Dim _groupID As Integer = 9000 + _groups.Count * 100
			_groups.Add(Rec("mhip", &H4C, -1, Text(1, _show), 12, 1, 16, CShort(&H100), 20, _groupID))
			For Each _index As Integer In _podcasts.FindAll(Function(i) items(i).Album = _show)
				_groups.Add(Entry(_index, _groupID + 1 + _index, _groupID, _groups.Count))
			Next
		Next
		Dim _podcastList As Byte() = Rec("mhyp", &H6C, -1, Join(Text(1, "Podcasts"), Join(_groups.ToArray())), 12, 1, 16, _groups.Count, 24, _now, 28, _baseID + 901L, 42, CByte(1))

		Dim _db As Byte() = Rec("mhbd", &H68, -1, Join(
			Rec("mhsd", &H60, -1, Rec("mhlt", &H5C, _tracks.Count, Join(_tracks.ToArray())), 12, 1),
			Rec("mhsd", &H60, -1, Rec("mhlp", &H5C, 2, Join(_master, _podcastList)), 12, 3),
			Rec("mhsd", &H60, -1, Rec("mhlp", &H5C, _playlists.Count, Join(_playlists.ToArray())), 12, 2)),
			12, 1, 16, &H19, 20, 3, 24, _baseID)
		File.WriteAllBytes(Path.Combine(_control, "iTunes", "iTunesDB"), _db)
		WriteArtwork(_control, _baseID + _all.Find(Function(i) Not items(i).IsPodcast))
	End Sub

	''' <summary>
	''' Each item bought on the iPod as Purchases\MRPnn with its file's extension, beside MRPnn.xml: a
	''' plist of its tags under the keys the program reads, naming the file in its download info.
	''' </summary>
	Private Shared Sub WritePurchases(ByVal target As String, ByVal purchases As IList(Of Item))
		If purchases.Count = 0 Then Return
		Dim _folder As String = Directory.CreateDirectory(Path.Combine(target, "Purchases")).FullName
		For _index As Integer = 0 To purchases.Count - 1
			Dim _item As Item = purchases(_index)
			Dim _file As String = "MRP" & _index.ToString("00") & Path.GetExtension(_item.File)
			File.Copy(_item.File, Path.Combine(_folder, _file), True)
			Dim _plist As XElement = <plist version="1.0">
										 <dict>
											 <key>itemName</key><string><%= _item.Title %></string>
											 <key>artistName</key><string><%= _item.Artist %></string>
											 <key>playlistName</key><string><%= _item.Album %></string>
											 <key>genre</key><string><%= _item.Genre %></string>
											 <key>duration</key><integer><%= Mp3Length(_item.File) %></integer>
											 <key>com.apple.iTunesStore.downloadInfo</key>
											 <dict>
												 <key>mediaAssetFilename</key><string><%= _file %></string>
											 </dict>
										 </dict>
									 </plist>
			_plist.Save(Path.Combine(_folder, "MRP" & _index.ToString("00") & ".xml"))
		Next
	End Sub

	Private Shared Function PlaylistRecord(ByVal name As String, ByVal id As Long, ByVal isMaster As Boolean, ByVal isPodcasts As Boolean, ByVal members As List(Of Integer), ByVal smart As Byte()) As Byte()
		Dim _children As New List(Of Byte()) From {Text(1, name)}
		If smart IsNot Nothing Then _children.Add(smart)
		For _position As Integer = 0 To members.Count - 1
			_children.Add(Entry(members(_position), 5000 + _position, 0, _position))
		Next
		Return Rec("mhyp", &H6C, -1, Join(_children.ToArray()), 12, If(smart Is Nothing, 1, 3), 16, members.Count, 20, CByte(If(isMaster, 1, 0)),
			28, id, 42, CByte(If(isPodcasts, 1, 0)))
	End Function

	''' <summary>
	''' A playlist item naming a track by its id, followed by its position record.
	''' </summary>
	Private Shared Function Entry(ByVal index As Integer, ByVal groupID As Integer, ByVal groupRef As Integer, ByVal position As Integer) As Byte()
		Return Rec("mhip", &H4C, -1, Rec("mhod", &H18, -1, Join(BitConverter.GetBytes(position), New Byte(15) {}), 12, 100), 12, 1, 20, groupID, 24, 100 + index, 32, groupRef)
	End Function

	''' <summary>
	''' The smart playlist's settings (mhod 50, live and rules on) and its one rule (mhod 51, "SLst"
	''' big-endian): Genre contains genre.
	''' </summary>
	Private Shared Function SmartGenreRule(ByVal genre As String) As Byte()
		Dim _value As Byte() = Encoding.BigEndianUnicode.GetBytes(genre)
		Dim _rules As Byte() = Join(Encoding.ASCII.GetBytes("SLst"), BE(0), BE(1), BE(0), New Byte(119) {}, BE(8), BE(&H1000002), New Byte(43) {}, BE(_value.Length), _value)
		Return Join(Rec("mhod", &H18, -1, Join(New Byte() {1, 1}, New Byte(69) {}), 12, 50), Rec("mhod", &H18, -1, _rules, 12, 51))
	End Function

	''' <summary>
	''' The play time in ms of an MPEG-1 Layer III file from its first frame's bit rate (constant bit rate
	''' assumed, after any ID3v2 tag); 0 when the file does not start with such a frame.
	''' </summary>
	Private Shared Function Mp3Length(ByVal file As String) As Integer
		Dim _data As Byte() = IO.File.ReadAllBytes(file)
		Dim _start As Integer = 0
		If _data.Length > 10 AndAlso Encoding.ASCII.GetString(_data, 0, 3) = "ID3" Then _start = 10 + (CInt(_data(6)) << 21 Or CInt(_data(7)) << 14 Or CInt(_data(8)) << 7 Or _data(9))
		If _data.Length < _start + 4 OrElse _data(_start) <> &HFF OrElse (_data(_start + 1) And &HFE) <> &HFA Then Return 0
		Dim _kbps As Integer = {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 0}(_data(_start + 2) >> 4)
		If _kbps = 0 Then Return 0
		Return CInt(CLng(_data.Length - _start) * 8 \ _kbps)
	End Function

	''' <summary>
	''' An ArtworkDB with one picture for the track dbid: a 56x56 red RGB565 thumbnail in F1017_1.ithmb.
	''' </summary>
	Private Shared Sub WriteArtwork(ByVal control As String, ByVal dbid As Long)
		Dim _pixels(56 * 56 * 2 - 1) As Byte
		For _index As Integer = 1 To _pixels.Length - 1 Step 2
			_pixels(_index) = &HF8
		Next
		File.WriteAllBytes(Path.Combine(control, "Artwork", "F1017_1.ithmb"), _pixels)
		Dim _fileName As Byte() = Encoding.Unicode.GetBytes(":F1017_1.ithmb")
		Dim _rep As Byte() = Rec("mhni", &H4C, -1, Rec("mhod", &H18, -1, Join(BitConverter.GetBytes(_fileName.Length), BitConverter.GetBytes(2), New Byte(3) {}, _fileName), 12, CShort(3)),
			12, 1, 16, 1017, 20, 0, 24, _pixels.Length, 32, CShort(56), 34, CShort(56))
		Dim _image As Byte() = Rec("mhii", &H98, -1, Rec("mhod", &H18, -1, _rep, 12, CShort(2)), 12, 1, 16, 100, 20, dbid)
		File.WriteAllBytes(Path.Combine(control, "Artwork", "ArtworkDB"), Rec("mhfd", &H84, -1, Join(
			Rec("mhsd", &H60, -1, Rec("mhli", &H5C, 1, _image), 12, CShort(1)),
			Rec("mhsd", &H60, -1, Rec("mhla", &H5C, 0, New Byte() {}), 12, CShort(2)),
			Rec("mhsd", &H60, -1, Rec("mhlf", &H5C, 1, Rec("mhif", &H7C, -1, New Byte() {}, 16, 1017, 20, _pixels.Length)), 12, CShort(3))),
			16, 2, 20, 3, 28, 101))
	End Sub

	''' <summary>
	''' A string record (UTF-16LE after its 16-byte sub-header).
	''' </summary>
	Private Shared Function Text(ByVal type As Integer, ByVal value As String) As Byte()
		Dim _value As Byte() = Encoding.Unicode.GetBytes(If(value, ""))
		Return Rec("mhod", &H18, -1, Join(BitConverter.GetBytes(1), BitConverter.GetBytes(_value.Length), New Byte(7) {}, _value), 12, type)
	End Function

	''' <summary>
	''' A record: tag, header length, then the total length (or, for a list, count when it is not -1),
	''' the header fields as offset/value pairs (Byte, Short, Integer, UInteger or Long, little-endian), and the
	''' children.
	''' </summary>
	Private Shared Function Rec(ByVal tag As String, ByVal headerLength As Integer, ByVal count As Integer, ByVal children As Byte(), ByVal ParamArray fields() As Object) As Byte()
		Dim _header(headerLength - 1) As Byte
		Encoding.ASCII.GetBytes(tag).CopyTo(_header, 0)
		BitConverter.GetBytes(headerLength).CopyTo(_header, 4)
		BitConverter.GetBytes(If(count >= 0, count, headerLength + children.Length)).CopyTo(_header, 8)
		For _index As Integer = 0 To fields.Length - 1 Step 2
			Dim _value As Object = fields(_index + 1)
			Dim _bytes As Byte() = If(TypeOf _value Is Byte, New Byte() {CByte(_value)}, If(TypeOf _value Is Short, BitConverter.GetBytes(CShort(_value)),
				If(TypeOf _value Is Long, BitConverter.GetBytes(CLng(_value)), If(TypeOf _value Is UInteger, BitConverter.GetBytes(CUInt(_value)), BitConverter.GetBytes(CInt(_value))))))
			_bytes.CopyTo(_header, CInt(fields(_index)))
		Next
		Return Join(_header, children)
	End Function

	Private Shared Function BE(ByVal value As Integer) As Byte()
		Dim _bytes As Byte() = BitConverter.GetBytes(value)
		Array.Reverse(_bytes)
		Return _bytes
	End Function

	Private Shared Function Join(ByVal ParamArray parts As Byte()()) As Byte()
		Dim _all As New List(Of Byte)
		For Each _part As Byte() In parts
			_all.AddRange(_part)
		Next
		Return _all.ToArray()
	End Function

End Class
