Imports KNFoundation.KNKVC
Imports System.IO

''' <summary>
''' Reads the iTunes library XML into a flat list of title, artist and album entries and matches
''' iPod tracks against it. It also works out where iTunes, its preferences file, its library XML
''' and its music folder are on disk.
''' </summary>
Public Class iTunesController
	
	''' <summary>
	''' Created on the first SharedInstance call and shared by every later caller.
	''' </summary>
	Private Shared _iTunesXMLController As iTunesController
	
	''' <summary>
	''' Starts empty and is replaced at the start of every scan.
	''' </summary>
	Private _iTunesXMLTracks As iTunesXMLTrack() = New iTunesXMLTrack() {}
	
	Public Shared Function SharedInstance() As iTunesController
		If _iTunesXMLController Is Nothing Then
			_iTunesXMLController = New iTunesController()
		End If
		Return _iTunesXMLController
	End Function
	
	''' <summary>
	''' Scans only when the "StartupScaniTunes" preference is true; otherwise the previous track
	''' list is kept.
	''' </summary>
	Public Sub scanLibraryIfPreferencesAllow(Optional _silentFail As Boolean=False)
		If (Preferences.SharedInstance().GetBool("StartupScaniTunes")) Then
			scanLibrary(_silentFail)
		End If
	End Sub
	
	Public Sub scanLibrary(Optional _silentFail As Boolean=False)
		' Reset before the Try, so a failed or skipped scan leaves an empty list and
		' compareiPodTrack then returns kTrackComparisonErr.
		_iTunesXMLTracks = New iTunesXMLTrack(-1) {}
		
		Try
			Dim _iTunesXMLLoc As String = iTunesLibraryXMLLocation()
			
			' If iTunes is not installed or no XML is found, the scan ends quietly, with no
			' notification and no dialog.
			If (Me.iTunesIsInstalled() And _iTunesXMLLoc IsNot Nothing) Then
				Dim _iTunesLibrary As Dictionary(Of String, Object) = KNFoundation.KNPropertyListSerialization.PropertyListWithData( System.IO.File.ReadAllBytes(_iTunesXMLLoc))
				' ok, I'm Confused - why does Tracks need to be munged into a standard dict?
				Dim _tracks As Dictionary(Of String, Object) = DirectCast(KNKVCGettable.ValueForKey(_iTunesLibrary, "Tracks"), Dictionary(Of String, Object))

				' A missing Name, Artist or Album key leaves that field as Nothing rather than
				' failing the track.
				For Each _trackKey As String In _tracks.Keys
					Dim _track As Dictionary(Of String, Object) = DirectCast(_tracks(_trackKey), Dictionary(Of String, Object))
					Dim _name As String = Nothing
					If (_track.ContainsKey("Name")) Then
						_name = _track("Name").ToString()
					End If
					Dim _artist As String = Nothing
					If (_track.ContainsKey("Artist")) Then
						_artist = _track("Artist").ToString()
					End If
					Dim _album As String = Nothing
					If (_track.ContainsKey("Album")) Then
						_album = _track("Album").ToString()
					End If
					
					' Grows the array by one slot per track. UBound of an empty array is -1, so
					' the first track creates index 0.
					ReDim Preserve _iTunesXMLTracks(UBound(_iTunesXMLTracks) + 1)
					_iTunesXMLTracks(UBound(_iTunesXMLTracks)) = New iTunesXMLTrack(_name, _artist, _album)
				Next
				
				' Posted only after every track has been read, so listeners never see a partial
				' list.
				KNControls.KNNotificationCentre.DefaultNotificationCentre().PostNotificationWithName("iTunesXMLController_iTunesXMLWasScanned", Me)

			End If
		Catch e As Exception
			' Any exception, including a missing "Tracks" key or a malformed file, ends the scan
			' with a partial list cleared by the earlier reset. The dialog is shown only when
			' _silentFail is False.
			If Not _silentFail Then
				Dim _td As TaskDialog = New TaskDialog()
				_td.ShowDialog("Failed to read iTunes Library XML", "The file " & iTunesLibraryXMLLocation() & " does not appear to be a valid iTunes Library XML file." & vbCrLf & vbCrLf & "The location of this file can be set in the Preferences window of Music Rescue", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
                _td.Dispose()
			End If
		End Try
	End Sub
	
	Public Enum TrackComparisonResult
	    kTrackComparisonErr
	    kTrackFound
	    kTrackSimilarFound
		kTrackNotFound
	End Enum
	
	''' <summary>
	''' Compares titles first, then artist and album. For example, library entry ("Song","A","X")
	''' and iPod track ("Song","A","Y") give kTrackSimilarFound, while ("Song","A","X") on both
	''' gives kTrackFound.
	''' </summary>
	Public Function compareiPodTrack(_tr As PUCore.Track) As TrackComparisonResult
		If _iTunesXMLTracks Is Nothing OrElse _iTunesXMLTracks.Length = 0 Then
			Return TrackComparisonResult.kTrackComparisonErr
		End If

		Dim _foundSimilar As Boolean = False
		For Each _iTunesXMLTr As iTunesXMLTrack In _iTunesXMLTracks
			If _iTunesXMLTr.Title = _tr.Title Then
				_foundSimilar = True
				If _iTunesXMLTr.Artist = _tr.Artist And _iTunesXMLTr.Album = _tr.Album Then
					Return (TrackComparisonResult.kTrackFound)
				End If
			End If
		Next
		
		If _foundSimilar Then
			Return TrackComparisonResult.kTrackSimilarFound
		Else
			Return TrackComparisonResult.kTrackNotFound
		End If
	End Function

	''' <summary>
	''' Returns every library entry whose title equals the track's title, exact matches included, or
	''' an empty array if there are none.
	''' </summary>
	Public Function similarTracksForiPodTrack(_tr As PUCore.Track) As iTunesXMLTrack()
		Dim _foundSimilar As iTunesXMLTrack() = New iTunesXMLTrack(-1){}

		For Each _iTunesXMLTr As iTunesXMLTrack In _iTunesXMLTracks
			If _iTunesXMLTr.Title = _tr.Title Then
				ReDim Preserve _foundSimilar(UBound(_foundSimilar) + 1)
				_foundSimilar(UBound(_foundSimilar)) = _iTunesXMLTr
			End If
		Next
		
		Return _foundSimilar
	End Function
	
	''' <summary>
	''' Tries, in order: the manual path when the location type is 1 (returned without checking it
	''' exists), the path stored in the iTunes preferences, then two file names under My
	''' Music\iTunes. It returns Nothing if all fail.
	''' </summary>
	Public Function iTunesLibraryXMLLocation() As String
		If (Preferences.SharedInstance().GetInt("StartupiTunesLocationType") = 1) Then
			Return Preferences.SharedInstance().GetString("StartupiTunesManualLocation")
		Else
			'Try getting it out of the preferences XML file
			If iTunesPreferencesXMLLocation() IsNot Nothing Then
				Try
					Dim _iTunesPrefs As Dictionary(Of String, Object) = KNFoundation.KNPropertyListSerialization.PropertyListWithData( System.IO.File.ReadAllBytes(iTunesPreferencesXMLLocation()))
					Dim _userPreferences As Dictionary(Of String, Object) = DirectCast(KNKVCGettable.ValueForKey(_iTunesPrefs, "User Preferences"), Dictionary(Of String, Object))
				
					' The stored path is a UTF-16LE byte array. A missing key or a bad cast is
					' swallowed, and the method falls through to guessing.
					Dim _iTunesLibraryLocBytes() As Byte = DirectCast(_userPreferences("iTunes Library XML Location:1"),Byte())
					Dim _iTunesLibraryStr As String = System.Text.Encoding.Unicode.GetString( _iTunesLibraryLocBytes )
					If Not _iTunesLibraryStr Is Nothing AndAlso System.IO.File.Exists(_iTunesLibraryStr) Then
						Return _iTunesLibraryStr
					End If
				Catch _e As Exception
				End Try
			End If
		
			'Try and guess based on what version of iTunes is installed ...
			Dim _iTunesLibraryXMLFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic) & IIf(Right(Environment.GetFolderPath(Environment.SpecialFolder.MyMusic), 1) = "\", "", "\").ToString() & "iTunes\"
			' Adds a backslash only when the My Music path lacks one, so the folder never ends in
			' a doubled separator.
			Dim _iTunesLibraryXMLName As String = "iTunes Music Library.xml"
			If (System.IO.File.Exists(_iTunesLibraryXMLFolder & _iTunesLibraryXMLName)) Then
				Return (_iTunesLibraryXMLFolder & _iTunesLibraryXMLName)
			Else
				_iTunesLibraryXMLName = "iTunes Library.xml"
				If (System.IO.File.Exists(_iTunesLibraryXMLFolder & _iTunesLibraryXMLName)) Then
					Return (_iTunesLibraryXMLFolder & _iTunesLibraryXMLName)
				Else
					Return Nothing
				End If
			End If
		End If
	End Function
	
	''' <summary>
	''' Uses the folder stored in the iTunes preferences when that directory exists. Otherwise it
	''' tries "iTunes Music" before "iTunes Media" under My Music, and returns Nothing if neither
	''' exists.
	''' </summary>
	Public Function iTunesMusicFolder() As String
        Try
            Dim _iTunesPrefs As Dictionary(Of String, Object) = KNFoundation.KNPropertyListSerialization.PropertyListWithData( System.IO.File.ReadAllBytes(iTunesPreferencesXMLLocation()))
            Dim _userPreferences As Dictionary(Of String, Object) = DirectCast(KNKVCGettable.ValueForKey(_iTunesPrefs, "User Preferences"), Dictionary(Of String, Object))
	
            Dim _iTunesLocationBytes() As Byte = DirectCast(_userPreferences("Music Folder Location:11345"),Byte())
            Dim _iTunesLocationStr As String = System.Text.Encoding.Unicode.GetString( _iTunesLocationBytes )
            If System.IO.Directory.Exists(_iTunesLocationStr) Then
                Return _iTunesLocationStr
            End If
        Catch _e As Exception
        End Try
		
		' Try and guess based on what version of iTunes is installed
        Dim _fullLocalMusicFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
		_fullLocalMusicFolderPath = _fullLocalMusicFolderPath & IIf(Right(_fullLocalMusicFolderPath,1) = "\","","\").ToString() & "iTunes\iTunes Music\"
		If (System.IO.Directory.Exists(_fullLocalMusicFolderPath)) Then
			Return _fullLocalMusicFolderPath
		Else
			Dim _parentFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
			_parentFolderPath = _parentFolderPath & IIf(Right(_parentFolderPath,1) = "\","","\").ToString() & "iTunes\iTunes Media\"
			If (System.IO.Directory.Exists(_parentFolderPath)) Then
				Return _parentFolderPath
			Else
				Return Nothing
			End If
		End If
	End Function
	
	''' <summary>
	''' Checks only the fixed Application Data location and returns Nothing when no file is there.
	''' </summary>
	Public Function iTunesPreferencesXMLLocation() As String
		Dim _iTunesPrefsXMLPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
		_iTunesPrefsXMLPath = _iTunesPrefsXMLPath & IIf(Right(_iTunesPrefsXMLPath,1) = "\","","\").ToString() & "Apple Computer\iTunes\iTunesPrefs.xml"
    	
		If (System.IO.File.Exists(_iTunesPrefsXMLPath)) Then
			Return _iTunesPrefsXMLPath
		Else
			Return Nothing
		End If
	End Function
	
	Public Function iTunesEXELocation() As String
		Dim _iTunesEXEPath As String = Nothing
		
		Try
			' Reads the App Paths entry first, falls back to the Wow6432Node registered-app path,
			' and finally tries Program Files\iTunes\iTunes.exe. Registry exceptions are ignored.
			_iTunesEXEPath = RegistryTools.RegValue(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\iTunes.exe", Nothing, "")
			'crazy XP x86_64 clach
			If (_iTunesEXEPath Is Nothing) Then
				_iTunesEXEPath = RegistryTools.RegValue(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\Apple Computer, Inc.\iPod\RegisteredApps\4", "path", "")
			End If
		Catch _e As Exception
		End Try
		
		If _iTunesEXEPath Is Nothing Then
			Dim _possEXEPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & IIf(Not Right(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles),1) = "\", "\", "").ToString() & "iTunes\iTunes.exe"
			If (System.IO.File.Exists(_possEXEPath)) Then
				_iTunesEXEPath = _possEXEPath
			End If
		End If
		
		Return _iTunesEXEPath
	End Function
	
	''' <summary>
	''' Needs both a path and an existing file there, since a registry entry can outlive the program
	''' it names.
	''' </summary>
	Public Function iTunesIsInstalled() As Boolean
		Return (iTunesEXELocation() IsNot Nothing AndAlso System.IO.File.Exists(iTunesEXELocation()))
	End Function
	
	''' <summary>
	''' Returns the product version, or "Unknown" if reading it fails, or "iTunes not installed".
	''' </summary>
	Public Function iTunesVersion() As String
		If Me.iTunesIsInstalled Then
			Try
				Return FileVersionInfo.GetVersionInfo(iTunesEXELocation()).ProductVersion
			Catch _e As Exception
				Return "Unknown"
			End Try
		Else
			Return "iTunes not installed"
		End If
	End Function
End Class
