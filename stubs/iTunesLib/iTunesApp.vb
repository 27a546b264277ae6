' Stand-in for the COM type library of the iTunes application (Interop.iTunesLib.dll): the interfaces the
' program calls, and iTunesAppClass, which keeps the library in iTunes' own XML files (see ITLibrary.vb)
' instead of driving a running iTunes.

Public Interface iTunesApp
	Property ForceToForegroundOnDialog As Boolean
	ReadOnly Property LibraryPlaylist As IITLibraryPlaylist
	ReadOnly Property Sources As IITSourceCollection
	Function CreatePlaylist(ByVal playlistName As String) As IITPlaylist
End Interface

Public Interface IITSourceCollection
	Default ReadOnly Property Item(ByVal index As Integer) As IITSource
End Interface

Public Interface IITSource
	ReadOnly Property Playlists As IITPlaylistCollection
End Interface

Public Interface IITPlaylistCollection
	ReadOnly Property Count As Integer
	Default ReadOnly Property Item(ByVal index As Integer) As IITPlaylist
End Interface

Public Interface IITPlaylist
	Property Name As String
	''' <summary>The playlist's 1-based place in its source.</summary>
	ReadOnly Property Index As Integer
End Interface

Public Interface IITUserPlaylist
	Inherits IITPlaylist
	Function AddTrack(ByVal iTrack As Object) As IITTrack
	Sub Delete()
End Interface

Public Interface IITLibraryPlaylist
	Inherits IITPlaylist
	''' <summary>Adds a media file by reference (nothing is copied); a file already in the library gives its track.</summary>
	Function AddFile(ByVal filePath As String) As IITOperationStatus
End Interface

Public Interface IITOperationStatus
	ReadOnly Property Tracks As IITTrackCollection
End Interface

Public Interface IITTrackCollection
	Default ReadOnly Property Item(ByVal index As Integer) As IITTrack
End Interface

Public Interface IITTrack
	Property Name As String
	Property Artist As String
	Property Album As String
	Property Comment As String
	Property Composer As String
	Property Genre As String
	Property Grouping As String
	Property Rating As Integer
	Property BPM As Integer
	Property PlayedCount As Integer
	Property DiscNumber As Integer
	Property DiscCount As Integer
	Property TrackNumber As Integer
	Property TrackCount As Integer
	Property Year As Integer
	Property Compilation As Boolean
End Interface

''' <summary>
''' The application object. Each one opens the library afresh from its folder: MUSICRESCUE_ITUNES_FOLDER if set,
''' else the folder of iTunesPrefs.xml under the user's application data.
''' </summary>
Public Class iTunesAppClass
	Implements iTunesApp

	Private ReadOnly _library As ITLibrary = ITLibrary.Open()
	Private _forceToForegroundOnDialog As Boolean

	Public Property ForceToForegroundOnDialog As Boolean Implements iTunesApp.ForceToForegroundOnDialog
		Get
			Return _forceToForegroundOnDialog
		End Get
		Set(ByVal value As Boolean)
			_forceToForegroundOnDialog = value
		End Set
	End Property

	Public ReadOnly Property LibraryPlaylist As IITLibraryPlaylist Implements iTunesApp.LibraryPlaylist
		Get
			Return DirectCast(_library.Playlists(0), IITLibraryPlaylist)
		End Get
	End Property

	Public ReadOnly Property Sources As IITSourceCollection Implements iTunesApp.Sources
		Get
			Return _library
		End Get
	End Property

	Public Function CreatePlaylist(ByVal playlistName As String) As IITPlaylist Implements iTunesApp.CreatePlaylist
		Return _library.CreatePlaylist(playlistName)
	End Function

End Class
