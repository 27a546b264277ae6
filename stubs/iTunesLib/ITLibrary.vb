' Stand-in for the iTunes application's library (part of the Interop.iTunesLib.dll stand-in): tracks and
' playlists kept in "iTunes Music Library.xml", with iTunesPrefs.xml naming that file and the media folder, as
' iTunes writes them. Every change is written at once.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text
Imports KNFoundation

Friend Class ITLibrary
	Implements IITSourceCollection, IITSource, IITPlaylistCollection

	' Places 2 to 7 of the source hold iTunes' own playlists (with their kinds), as in iTunes; the program
	' passes over these places when it looks a playlist up by name.
	Private Shared ReadOnly _ownPlaylists As String() = {"Music", "Movies", "Purchased", "TV Shows", "Podcasts", "Audiobooks"}
	Private Shared ReadOnly _ownKinds As Integer() = {4, 2, 19, 3, 10, 5}
	Private Shared ReadOnly _mediaExtensions As String() = {".mp3", ".m4a", ".m4b", ".m4p", ".m4v", ".mp4", ".mov", ".aac", ".aif", ".aiff", ".aifc", ".wav", ".aa", ".aax", ".m4r"}

	Friend ReadOnly Tracks As New List(Of ITTrack)
	Friend ReadOnly Playlists As New List(Of ITPlaylist)
	Private ReadOnly _folder As String
	Private _nextID As Integer = 1

	Private Sub New(ByVal folder As String)
		_folder = folder
	End Sub

	Private ReadOnly Property XMLPath As String
		Get
			Return Path.Combine(_folder, "iTunes Music Library.xml")
		End Get
	End Property

	Private ReadOnly Property MediaFolder As String
		Get
			Return Path.Combine(_folder, "iTunes Media")
		End Get
	End Property

	Friend Shared Function Open() As ITLibrary
		Dim _prefsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Apple Computer", "iTunes")
		Dim _folder As String = Environment.GetEnvironmentVariable("MUSICRESCUE_ITUNES_FOLDER")
		Dim _library As New ITLibrary(If(String.IsNullOrEmpty(_folder), _prefsFolder, Path.GetFullPath(_folder)))
		Directory.CreateDirectory(_prefsFolder)
		Directory.CreateDirectory(_library.MediaFolder)
		If File.Exists(_library.XMLPath) Then
			_library.Load()
		Else
			_library.Playlists.Add(New ITLibraryPlaylist(_library, "Library", _library.NewID()))
			For _i As Integer = 0 To _ownPlaylists.Length - 1
				_library.Playlists.Add(New ITUserPlaylist(_library, _ownPlaylists(_i), _library.NewID(), _ownKinds(_i)))
			Next
			_library.Save()
		End If
		Dim _userPreferences As New Dictionary(Of String, Object) From {
			{"iTunes Library XML Location:1", Encoding.Unicode.GetBytes(_library.XMLPath)},
			{"Music Folder Location:11345", Encoding.Unicode.GetBytes(_library.MediaFolder)}}
		Dim _prefs As New Dictionary(Of String, Object) From {{"User Preferences", _userPreferences}}
		WritePlist(Path.Combine(_prefsFolder, "iTunesPrefs.xml"), _prefs)
		Return _library
	End Function

	Friend Function NewID() As Integer
		_nextID += 1
		Return _nextID - 1
	End Function

#Region "Reading and writing"

	Private Sub Load()
		Dim _root As Dictionary(Of String, Object) = DirectCast(KNPropertyListSerialization.PropertyListWithData(File.ReadAllBytes(XMLPath)), Dictionary(Of String, Object))
		Dim _byID As New Dictionary(Of Integer, ITTrack)
		For Each _values As Dictionary(Of String, Object) In DirectCast(_root("Tracks"), Dictionary(Of String, Object)).Values
			Dim _track As New ITTrack(Me, _values)
			Tracks.Add(_track)
			_byID(_track.ID) = _track
			_nextID = Math.Max(_nextID, _track.ID + 1)
		Next
		For Each _values As Dictionary(Of String, Object) In DirectCast(_root("Playlists"), ArrayList)
			Dim _id As Integer = CInt(_values("Playlist ID"))
			_nextID = Math.Max(_nextID, _id + 1)
			If _values.ContainsKey("Master") Then
				Playlists.Add(New ITLibraryPlaylist(Me, CStr(_values("Name")), _id))
				Continue For
			End If
			Dim _playlist As New ITUserPlaylist(Me, CStr(_values("Name")), _id, If(_values.ContainsKey("Distinguished Kind"), CInt(_values("Distinguished Kind")), 0))
			If _values.ContainsKey("Playlist Items") Then
				For Each _item As Dictionary(Of String, Object) In DirectCast(_values("Playlist Items"), ArrayList)
					_playlist.Items.Add(_byID(CInt(_item("Track ID"))))
				Next
			End If
			Playlists.Add(_playlist)
		Next
	End Sub

	''' <summary>
	''' Writes the library XML; a failed write is raised as the COM error a busy iTunes gives.
	''' </summary>
	Friend Sub Save()
		WritePlist(XMLPath, New Dictionary(Of String, Object) From {
			{"Major Version", 1}, {"Minor Version", 1}, {"Music Folder", New Uri(MediaFolder & Path.DirectorySeparatorChar).AbsoluteUri},
			{"Tracks", Tracks.ToDictionary(Function(t) t.ID.ToString(CultureInfo.InvariantCulture), Function(t) CObj(t.Values))},
			{"Playlists", Playlists.Select(Function(p) p.ToPlist()).ToList()}})
	End Sub

	Private Shared Sub WritePlist(ByVal filePath As String, ByVal plist As Dictionary(Of String, Object))
		Try
			File.WriteAllBytes(filePath & ".tmp", KNPropertyListSerialization.DataWithPropertyList(plist))
			If File.Exists(filePath) Then File.Delete(filePath)
			File.Move(filePath & ".tmp", filePath)
		Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
			Throw New COMException("iTunes could not write " & filePath & ": " & ex.Message, &H80004005)
		End Try
	End Sub

#End Region

#Region "Library operations"

	''' <summary>
	''' The track is added and saved before this returns, so the status is complete at once, whereas
	''' iTunes can still be adding the file when AddFile returns and reports that through the
	''' status's InProgress.
	''' </summary>
	Friend Function AddFile(ByVal filePath As String) As ITOperationStatus
		Dim _status As New ITOperationStatus
		Dim _path As String = filePath
		If Path.DirectorySeparatorChar = "/"c Then _path = _path.Replace("\"c, "/"c)
		If Not File.Exists(_path) OrElse Not _mediaExtensions.Contains(Path.GetExtension(_path).ToLowerInvariant()) Then Return _status
		Dim _location As String = New Uri(Path.GetFullPath(_path)).AbsoluteUri
		Dim _track As ITTrack = Tracks.Find(Function(t) t.Location = _location)
		If _track Is Nothing Then
			_track = New ITTrack(Me, NewID(), _location, New FileInfo(_path))
			Tracks.Add(_track)
			Save()
		End If
		_status.Added.Add(_track)
		Return _status
	End Function

	Friend Function CreatePlaylist(ByVal name As String) As ITUserPlaylist
		Dim _playlist As New ITUserPlaylist(Me, name, NewID(), 0)
		Playlists.Add(_playlist)
		Save()
		Return _playlist
	End Function

	Public ReadOnly Property Source(ByVal index As Integer) As IITSource Implements IITSourceCollection.Item
		Get
			' Only index 1 is accepted here, unlike iTunes, whose source collection can also hold
			' sources such as a connected iPod or an audio CD beside the library.
			If index <> 1 Then Throw New ArgumentOutOfRangeException("index", "The library is the only source.")
			Return Me
		End Get
	End Property

	Public ReadOnly Property SourcePlaylists As IITPlaylistCollection Implements IITSource.Playlists
		Get
			Return Me
		End Get
	End Property

	Public ReadOnly Property PlaylistCount As Integer Implements IITPlaylistCollection.Count
		Get
			Return Playlists.Count
		End Get
	End Property

	Public ReadOnly Property Playlist(ByVal index As Integer) As IITPlaylist Implements IITPlaylistCollection.Item
		Get
			Return Playlists(index - 1)
		End Get
	End Property

#End Region

End Class

''' <summary>The tracks an AddFile call added (none when the file is missing or not a media file).</summary>
Friend Class ITOperationStatus
	Implements IITOperationStatus, IITTrackCollection

	Friend ReadOnly Added As New List(Of ITTrack)

	Public ReadOnly Property Tracks As IITTrackCollection Implements IITOperationStatus.Tracks
		Get
			Return Me
		End Get
	End Property

	Public ReadOnly Property Item(ByVal index As Integer) As IITTrack Implements IITTrackCollection.Item
		Get
			Return Added(index - 1)
		End Get
	End Property
End Class

Friend MustInherit Class ITPlaylist
	Implements IITPlaylist

	Protected ReadOnly _library As ITLibrary
	Protected ReadOnly _id As Integer
	Private _name As String

	Protected Sub New(ByVal library As ITLibrary, ByVal name As String, ByVal id As Integer)
		_library = library
		_name = name
		_id = id
	End Sub

	Public Property Name As String Implements IITPlaylist.Name
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			_name = value
			_library.Save()
		End Set
	End Property

	Public ReadOnly Property Index As Integer Implements IITPlaylist.Index
		Get
			Return _library.Playlists.IndexOf(Me) + 1
		End Get
	End Property

	Friend MustOverride Function ToPlist() As Dictionary(Of String, Object)

	Protected Shared Function ItemsPlist(ByVal tracks As IEnumerable(Of ITTrack)) As List(Of Object)
		Return tracks.Select(Function(t) CObj(New Dictionary(Of String, Object) From {{"Track ID", t.ID}})).ToList()
	End Function
End Class

''' <summary>The master playlist: every track of the library.</summary>
Friend Class ITLibraryPlaylist
	Inherits ITPlaylist
	Implements IITLibraryPlaylist

	Friend Sub New(ByVal library As ITLibrary, ByVal name As String, ByVal id As Integer)
		MyBase.New(library, name, id)
	End Sub

	Public Function AddFile(ByVal filePath As String) As IITOperationStatus Implements IITLibraryPlaylist.AddFile
		Return _library.AddFile(filePath)
	End Function

	Friend Overrides Function ToPlist() As Dictionary(Of String, Object)
		Return New Dictionary(Of String, Object) From {{"Name", Name}, {"Master", True}, {"Playlist ID", _id}, {"Playlist Items", ItemsPlist(_library.Tracks)}}
	End Function
End Class

Friend Class ITUserPlaylist
	Inherits ITPlaylist
	Implements IITUserPlaylist

	Friend ReadOnly Items As New List(Of ITTrack)
	Private ReadOnly _kind As Integer

	Friend Sub New(ByVal library As ITLibrary, ByVal name As String, ByVal id As Integer, ByVal kind As Integer)
		MyBase.New(library, name, id)
		_kind = kind
	End Sub

	Public Function AddTrack(ByVal iTrack As Object) As IITTrack Implements IITUserPlaylist.AddTrack
		Dim _track As ITTrack = _library.Tracks.Find(Function(t) TypeOf iTrack Is ITTrack AndAlso t.ID = DirectCast(iTrack, ITTrack).ID)
		If _track Is Nothing Then Throw New ArgumentException("The track is not in the iTunes library.")
		Items.Add(_track)
		_library.Save()
		Return _track
	End Function

	Public Sub Delete() Implements IITUserPlaylist.Delete
		_library.Playlists.Remove(Me)
		_library.Save()
	End Sub

	Friend Overrides Function ToPlist() As Dictionary(Of String, Object)
		Dim _plist As New Dictionary(Of String, Object) From {{"Name", Name}, {"Playlist ID", _id}}
		If _kind <> 0 Then _plist("Distinguished Kind") = _kind
		If Items.Count > 0 Then _plist("Playlist Items") = ItemsPlist(Items)
		Return _plist
	End Function
End Class
