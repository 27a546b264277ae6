' Stand-in (replacement written for this repository) for the maker's KNControls.KNSortingPresetToken:
' one field of a sorting preset (artist, track number, ...) with a modifier choosing its format.
' The numbers of TokenType are saved in presets ("value"), so they must not change.

<Serializable()> Public Class KNSortingPresetToken

	Public Enum TokenType As Integer
		Title = 0
		Artist = 1
		Album = 2
		AlbumArtist = 3
		Genre = 4
		Time = 5
		Track = 6
		TotalTracks = 7
		Composer = 8
		Year = 9
		PlayCount = 10
		Rating = 11
		Disc = 12
		TotalDiscs = 13
		Filename = 14
		Extension = 15
		Size = 16
		FileType = 17
		ConstantText = 18
		Country = 19
		Category = 20
		ReleaseDate = 21
		CDTitle = 22
		ProducerName = 23
		PublisherName = 24
		DiscType = 25
		CatalogNumber = 26
	End Enum

	Private _type As TokenType
	Private _typeModifier As Integer

	Public Sub New(ByVal type As TokenType, ByVal modifier As Integer)
		_type = type
		_typeModifier = modifier
	End Sub

	''' <summary>
	''' Reads the dictionary a preset saves: "value" (the type) and "menuindex" (the modifier).
	''' </summary>
	Public Sub New(ByVal dict As Dictionary(Of String, Object))
		If dict Is Nothing Then Return
		If dict.ContainsKey("value") Then _type = CType(CInt(dict("value")), TokenType)
		If dict.ContainsKey("menuindex") Then _typeModifier = CInt(dict("menuindex"))
	End Sub

	Public Property Type() As TokenType
		Get
			Return _type
		End Get
		Set(ByVal value As TokenType)
			_type = value
		End Set
	End Property

	Public Property TypeModifier() As Integer
		Get
			Return _typeModifier
		End Get
		Set(ByVal value As Integer)
			_typeModifier = value
		End Set
	End Property

	Private ReadOnly Property DisplayName() As String
		Get
			Select Case _type
				Case TokenType.AlbumArtist : Return "Album Artist"
				Case TokenType.Track : Return "Track #"
				Case TokenType.TotalTracks : Return "Total Tracks"
				Case TokenType.PlayCount : Return "Play Count"
				Case TokenType.Disc : Return "Disc #"
				Case TokenType.TotalDiscs : Return "Total Discs"
				Case TokenType.Filename : Return "File Name"
				Case TokenType.FileType : Return "File Type"
				Case TokenType.ConstantText : Return "Text"
				Case TokenType.ReleaseDate : Return "Release Date"
				Case TokenType.CDTitle : Return "CD Title"
				Case TokenType.ProducerName : Return "Producer"
				Case TokenType.PublisherName : Return "Publisher"
				Case TokenType.DiscType : Return "Disc Type"
				Case TokenType.CatalogNumber : Return "Catalog #"
				Case Else : Return _type.ToString()
			End Select
		End Get
	End Property

	''' <summary>
	''' The formats a type can be written in, indexed by TypeModifier (the meanings the preset's file
	''' naming gives them); empty when the type has one format.
	''' </summary>
	Public Shared Function ModifierNames(ByVal type As TokenType) As String()
		Select Case type
			Case TokenType.Track, TokenType.TotalTracks, TokenType.Disc, TokenType.TotalDiscs
				Return New String() {"7", "07", "007"}
			Case TokenType.Rating
				Return New String() {"***", "3 Stars", "Three Stars"}
			Case TokenType.Extension
				Return New String() {".mp3", "mp3"}
			Case Else
				Return New String() {}
		End Select
	End Function

	''' <summary>
	''' The text drawn on the token: the display name, with the format when the type has several.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim _names As String() = ModifierNames(_type)
		If _typeModifier >= 0 AndAlso _typeModifier < _names.Length Then Return DisplayName & " (" & _names(_typeModifier) & ")"
		Return DisplayName
	End Function

	Public Function Copy() As KNSortingPresetToken
		Return New KNSortingPresetToken(_type, _typeModifier)
	End Function

End Class
