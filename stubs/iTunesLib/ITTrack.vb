' Stand-in for an iTunes file track (part of the Interop.iTunesLib.dll stand-in): its values are kept under the
' keys of the iTunes library XML and written to the library as soon as one changes.

Friend Class ITTrack
	Implements IITTrack

	Private ReadOnly _library As ITLibrary
	Friend ReadOnly Values As Dictionary(Of String, Object)

	Friend Sub New(ByVal library As ITLibrary, ByVal values As Dictionary(Of String, Object))
		_library = library
		Me.Values = values
	End Sub

	''' <summary>
	''' A new track for a file, named after the file as iTunes names a file it finds no tags in.
	''' </summary>
	Friend Sub New(ByVal library As ITLibrary, ByVal id As Integer, ByVal location As String, ByVal file As FileInfo)
		' No tags are read from the file here, so artist, album and the other values start empty,
		' unlike iTunes, which fills them from the file's own tags when it adds it.
		Me.New(library, New Dictionary(Of String, Object) From {
			{"Track ID", id}, {"Name", Path.GetFileNameWithoutExtension(file.Name)}, {"Size", file.Length},
			{"Date Added", Date.Now}, {"Track Type", "File"}, {"Location", location}})
	End Sub

	Friend ReadOnly Property ID As Integer
		Get
			Return CInt(Values("Track ID"))
		End Get
	End Property

	Friend ReadOnly Property Location As String
		Get
			Return CStr(Values("Location"))
		End Get
	End Property

	Private Function GetValue(ByVal key As String, ByVal empty As Object) As Object
		If Values.ContainsKey(key) Then Return Values(key)
		Return empty
	End Function

	''' <summary>
	''' Empty texts, zeros and False are left out of the XML, as iTunes leaves them out.
	''' </summary>
	Private Sub SetValue(ByVal key As String, ByVal value As Object)
		Dim _isEmpty As Boolean = value Is Nothing OrElse value.Equals("") OrElse value.Equals(0) OrElse value.Equals(False)
		If _isEmpty AndAlso Not Values.ContainsKey(key) Then Return
		If Not _isEmpty AndAlso Values.ContainsKey(key) AndAlso Values(key).Equals(value) Then Return
		If _isEmpty Then Values.Remove(key) Else Values(key) = value
		' Only the library XML is rewritten and the media file is left untouched, whereas iTunes
		' also writes edited tags such as name and artist into the file itself.
		_library.Save()
	End Sub

	Public Property Name As String Implements IITTrack.Name
		Get
			Return CStr(GetValue("Name", ""))
		End Get
		Set(ByVal value As String)
			SetValue("Name", value)
		End Set
	End Property

	Public Property Artist As String Implements IITTrack.Artist
		Get
			Return CStr(GetValue("Artist", ""))
		End Get
		Set(ByVal value As String)
			SetValue("Artist", value)
		End Set
	End Property

	Public Property Album As String Implements IITTrack.Album
		Get
			Return CStr(GetValue("Album", ""))
		End Get
		Set(ByVal value As String)
			SetValue("Album", value)
		End Set
	End Property

	Public Property Comment As String Implements IITTrack.Comment
		Get
			Return CStr(GetValue("Comments", ""))
		End Get
		Set(ByVal value As String)
			SetValue("Comments", value)
		End Set
	End Property

	Public Property Composer As String Implements IITTrack.Composer
		Get
			Return CStr(GetValue("Composer", ""))
		End Get
		Set(ByVal value As String)
			SetValue("Composer", value)
		End Set
	End Property

	Public Property Genre As String Implements IITTrack.Genre
		Get
			Return CStr(GetValue("Genre", ""))
		End Get
		Set(ByVal value As String)
			SetValue("Genre", value)
		End Set
	End Property

	Public Property Grouping As String Implements IITTrack.Grouping
		Get
			Return CStr(GetValue("Grouping", ""))
		End Get
		Set(ByVal value As String)
			SetValue("Grouping", value)
		End Set
	End Property

	Public Property Rating As Integer Implements IITTrack.Rating
		Get
			Return CInt(GetValue("Rating", 0))
		End Get
		Set(ByVal value As Integer)
			SetValue("Rating", value)
		End Set
	End Property

	Public Property BPM As Integer Implements IITTrack.BPM
		Get
			Return CInt(GetValue("BPM", 0))
		End Get
		Set(ByVal value As Integer)
			SetValue("BPM", value)
		End Set
	End Property

	Public Property PlayedCount As Integer Implements IITTrack.PlayedCount
		Get
			Return CInt(GetValue("Play Count", 0))
		End Get
		Set(ByVal value As Integer)
			SetValue("Play Count", value)
		End Set
	End Property

	Public Property DiscNumber As Integer Implements IITTrack.DiscNumber
		Get
			Return CInt(GetValue("Disc Number", 0))
		End Get
		Set(ByVal value As Integer)
			SetValue("Disc Number", value)
		End Set
	End Property

	Public Property DiscCount As Integer Implements IITTrack.DiscCount
		Get
			Return CInt(GetValue("Disc Count", 0))
		End Get
		Set(ByVal value As Integer)
			SetValue("Disc Count", value)
		End Set
	End Property

	Public Property TrackNumber As Integer Implements IITTrack.TrackNumber
		Get
			Return CInt(GetValue("Track Number", 0))
		End Get
		Set(ByVal value As Integer)
			SetValue("Track Number", value)
		End Set
	End Property

	Public Property TrackCount As Integer Implements IITTrack.TrackCount
		Get
			Return CInt(GetValue("Track Count", 0))
		End Get
		Set(ByVal value As Integer)
			SetValue("Track Count", value)
		End Set
	End Property

	Public Property Year As Integer Implements IITTrack.Year
		Get
			Return CInt(GetValue("Year", 0))
		End Get
		Set(ByVal value As Integer)
			SetValue("Year", value)
		End Set
	End Property

	Public Property Compilation As Boolean Implements IITTrack.Compilation
		Get
			Return CBool(GetValue("Compilation", False))
		End Get
		Set(ByVal value As Boolean)
			SetValue("Compilation", value)
		End Set
	End Property

End Class
