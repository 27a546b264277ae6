''' <summary>
''' Holds one library track's title, artist and album, set once through the constructor and exposed
''' read-only; any of them may be Nothing.
''' </summary>
Public Class iTunesXMLTrack
	Private _title As String
	Private _artist As String
	Private _album As String
	
	Public ReadOnly Property Title() As String
		Get
			Return _title
		End Get
	End Property
	
	Public ReadOnly Property Artist() As String
		Get
			Return _artist
		End Get
	End Property

	Public ReadOnly Property Album() As String
		Get
			Return _album
		End Get
	End Property
	
	Public Sub New(_title As String, _artist As String, _album As String)
		Me._title = _title
		Me._artist = _artist
		Me._album = _album
	End Sub
End Class
