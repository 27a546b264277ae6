' Describes how tracks are laid out on disk as named presets, and keeps the list of those presets.
' A SortingPreset holds an ordered array of folder descriptors, one per directory level, plus a
' file name descriptor. Each descriptor mixes KNSortingPresetToken entries with literal strings,
' and StringForTrack turns one descriptor and one track into one path part. Presets are rebuilt
' from dictionaries by the dictionary constructor and flattened back by ToDictionary, which use
' the same keys. SortingPresetsController, created once on first use, loads those dictionaries
' from Preferences, re-sorts presets by name through SortingPresetComparer whenever one is added
' or removed, and stores them again only in Write.
Imports KNControls

Public Class SortingPreset

    Public Sub New()
    End Sub
    Public Sub New(_name As String)
        Me._name = _name
    End Sub
    ''' <summary>
    ''' Rebuilds a preset from the dictionary shape that ToDictionary produces. A Nothing dictionary
    ''' or an absent key leaves the defaults: the name "New Preset" and empty descriptors. Inside
    ''' each descriptor, dictionary entries become tokens and anything else is kept as its ToString
    ''' text, so a stored number comes back as a string.
    ''' </summary>
    Public Sub New(_sortingPresetDict As Dictionary(Of String, Object))
        If (Not _sortingPresetDict Is Nothing) Then
            'Read name
            If (_sortingPresetDict.ContainsKey("name")) Then
                _name = _sortingPresetDict.Item("name")
            End If
            'Get the filename descriptor
            If (_sortingPresetDict.ContainsKey("filenameDescriptor")) Then
                ' The stored value must be an ArrayList, because CType throws for any other type.
                For Each obj As Object In CType(_sortingPresetDict.Item("filenameDescriptor"), ArrayList)
                    If (TypeOf obj Is Dictionary(Of String, Object)) Then
                        Dim objDict As Dictionary(Of String, Object) = obj
                        Dim token As KNControls.KNSortingPresetToken = New KNSortingPresetToken(objDict)
                        _fileNameDescriptor.Add(token)
                    Else 'Arbitrary Strings
                        _fileNameDescriptor.Add(obj.ToString())
                    End If
                Next
            End If
            'Get the folder descriptors
            If (_sortingPresetDict.ContainsKey("folderDescriptors")) Then
                ' Each folder level must itself be an ArrayList, and levels are appended in stored
                ' order, so the stored order becomes the level order.
                For Each folderDescriptor As ArrayList In CType(_sortingPresetDict.Item("folderDescriptors"), ArrayList)
                    Dim _descriptor As ArrayList = New ArrayList()
                    For Each obj As Object In folderDescriptor
                        If (TypeOf obj Is Dictionary(Of String, Object)) Then
                            Dim objDict As Dictionary(Of String, Object) = obj
                            Dim token As KNControls.KNSortingPresetToken = New KNSortingPresetToken(objDict)
                            _descriptor.Add(token)
                        Else
                            _descriptor.Add(obj.ToString())
                        End If
                    Next
                    'Add the folder descriptor to our array
                    ReDim Preserve _folderDescriptors(UBound(_folderDescriptors) + 1)
                    _folderDescriptors(UBound(_folderDescriptors)) = _descriptor
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts a descriptor at a level and grows the array when the level is past its end; any skipped
    ''' levels stay Nothing. For example, on an empty array, level 2 grows it to three slots and
    ''' only index 2 is set. Negative levels are ignored.
    ''' </summary>
    Public Sub SetFolderDescriptor(level As Integer, _descriptor As ArrayList)
        If (level < 0) Then
            Exit Sub
        End If
        If (UBound(_folderDescriptors) < level) Then
            ReDim Preserve _folderDescriptors(level)
        End If
        _folderDescriptors(level) = _descriptor
    End Sub

    ''' <summary>
    ''' Removes one level and closes the gap. With three levels and level 1, index 2 moves into slot
    ''' 1 and the array shrinks to two slots. Removing the last level just trims it, and when level
    ''' 0 was the only level, ReDim to -1 leaves an empty array.
    ''' </summary>
    Public Sub RemoveFolderDescriptorAtLevel(level As Integer)
        If (_folderDescriptors.Length = level + 1) Then
            ReDim Preserve _folderDescriptors(level - 1)
        ElseIf (_folderDescriptors.Length > level + 1) Then
            For i As Integer = level To UBound(_folderDescriptors) - 1
                _folderDescriptors(i) = _folderDescriptors(i + 1)
            Next
            ReDim Preserve _folderDescriptors(UBound(_folderDescriptors) - 1)
        Else
            _folderDescriptors = {}
        End If
    End Sub

    ''' <summary>
    ''' Inserts a descriptor directly below the given level, so level -1 puts it first, and nothing
    ''' is added once five levels exist. With [A, B] and level 0, the array grows to [A, B,
    ''' Nothing], the loop copies B up to give [A, B, B], and then index 1 takes the new descriptor,
    ''' giving [A, new, B].
    ''' </summary>
    Public Sub AddFolderDescriptorAfterLevel(level As Integer, descriptor As ArrayList)
        If (UBound(_folderDescriptors) >= 4) Then
            Exit Sub
        End If
        ReDim Preserve _folderDescriptors(UBound(_folderDescriptors) + 1)
        For i As Integer = UBound(_folderDescriptors) To level + 2 Step -1
            _folderDescriptors(i) = _folderDescriptors(i - 1)
        Next
        _folderDescriptors(level + 1) = descriptor
    End Sub

    ''' <summary>
    ''' Walks a descriptor in order, appending a track field for each token and the literal text for
    ''' each String; any other kind of entry is skipped. The text starts as Nothing, which VB
    ''' concatenation treats as empty. The joined text goes through iPodUtils.MakePathWindowsSafe
    ''' together with precedingPathLength, and that result is returned.
    ''' </summary>
    Public Shared Function StringForTrack(ByRef _track As PUCore.Track, _descriptor As ArrayList, precedingPathLength As Integer) As String
        Dim finalStr As String = Nothing

        For Each obj As Object In _descriptor
            If (TypeOf obj Is KNSortingPresetToken) Then
                Dim _tokenType As KNSortingPresetToken.TokenType = CType(obj, KNSortingPresetToken).Type
                ' TypeModifier picks the format variant for a token. For the numeric tokens, 1
                ' pads to two digits, 2 pads to three, and any other value writes the plain
                ' number.
                Dim _typeModifier = CType(obj, KNSortingPresetToken).TypeModifier
                Select Case _tokenType
                    Case KNSortingPresetToken.TokenType.title
                        finalStr += _track.Title
                    Case KNSortingPresetToken.TokenType.artist
                        finalStr += _track.Artist
                    Case KNSortingPresetToken.TokenType.album
                        finalStr += _track.Album
                    Case KNSortingPresetToken.TokenType.albumartist
                        finalStr += _track.AlbumArtist
                    Case KNSortingPresetToken.TokenType.genre
                        finalStr += _track.Genre
                    Case KNSortingPresetToken.TokenType.time
                        finalStr += iPodUtils.TimeString(_track.Length, iPodUtils.TimeStringType.kSimple)
                    Case KNSortingPresetToken.TokenType.track
                        ' Track 7 gives "07" with modifier 1, "007" with modifier 2 and "7"
                        ' otherwise.
                        If (_typeModifier = 1) Then
                            finalStr += Format(_track.Track, "00")
                        ElseIf (_typeModifier = 2) Then
                            finalStr += Format(_track.Track, "000")
                        Else
                            ' The & operator is used with numbers because VB's + between a String
                            ' and a number attempts numeric addition instead of joining text.
                            finalStr &= _track.Track
                        End If
                    Case KNSortingPresetToken.TokenType.totaltracks
                        If (_typeModifier = 1) Then
                            finalStr += Format(_track.TrackOf, "00")
                        ElseIf (_typeModifier = 2) Then
                            finalStr += Format(_track.TrackOf, "000")
                        Else
                            finalStr &= _track.TrackOf
                        End If
                    Case KNSortingPresetToken.TokenType.composer
                        finalStr += _track.Composer
                    Case KNSortingPresetToken.TokenType.year
                        finalStr &= _track.Year
                    Case KNSortingPresetToken.TokenType.playcount
                        finalStr += CStr(_track.Playcount)
                    Case KNSortingPresetToken.TokenType.rating
                        If (_typeModifier = 0) Then
                            ' Rating is divided by 20 and rounded by CInt, which rounds halves to
                            ' even. A rating of 80 gives 4, so this branch writes "****", modifier
                            ' 2 writes "Four Stars" and any other modifier writes "4 Stars". A
                            ' rating of 50 rounds to 2, not 3.
                            For i As Integer = 1 To CInt(_track.Rating / 20)
                                finalStr += "*"
                            Next
                        ElseIf (_typeModifier = 2) Then
                            ' A quotient outside 0 to 5 matches no case and adds nothing.
                            Select Case CInt(_track.Rating / 20)
                                Case 0
                                    finalStr += "No Stars"
                                Case 1
                                    finalStr += "One Star"
                                Case 2
                                    finalStr += "Two Stars"
                                Case 3
                                    finalStr += "Three Stars"
                                Case 4
                                    finalStr += "Four Stars"
                                Case 5
                                    finalStr += "Five Stars"
                            End Select
                        Else
                            finalStr = finalStr & CInt(_track.Rating / 20) & " Stars"
                        End If
                    Case KNSortingPresetToken.TokenType.disc
                        If (_typeModifier = 1) Then
                            finalStr += Format(_track.Disc, "00")
                        ElseIf (_typeModifier = 2) Then
                            finalStr += Format(_track.Disc, "000")
                        Else
                            finalStr &= _track.Disc
                        End If
                    Case KNSortingPresetToken.TokenType.totaldiscs
                        If (_typeModifier = 1) Then
                            finalStr += Format(_track.DiscOf, "00")
                        ElseIf (_typeModifier = 2) Then
                            finalStr += Format(_track.DiscOf, "000")
                        Else
                            finalStr &= _track.DiscOf
                        End If
                    Case KNSortingPresetToken.TokenType.filename
                        ' Keeps the text after the last backslash; with no backslash, LastIndexOf
                        ' returns -1, so the whole path is kept.
                        finalStr += Right(_track.Path, _track.Path.Length - _track.Path.LastIndexOf("\") - 1)
                    Case KNSortingPresetToken.TokenType.extension
                        ' Modifier 0 writes a dot before the extension; any other modifier writes
                        ' the extension bare.
                        If (_typeModifier = 0) Then
                            finalStr += "."
                        End If
                        finalStr += _track.Extension
                    Case KNSortingPresetToken.TokenType.size
                        finalStr += iPodUtils.StorageString(_track.Size)
                    Case KNSortingPresetToken.TokenType.filetype
                        finalStr += _track.Type
                End Select
            ElseIf (TypeOf obj Is String) Then
                finalStr += CStr(obj)
            End If
        Next

        Return iPodUtils.MakePathWindowsSafe(finalStr, precedingPathLength)
    End Function

    'Class definitions
    Private _fileNameDescriptor As ArrayList = New ArrayList()
    ''' <summary>
    ''' Starts as an empty array, so UBound is -1 and the appending code can always grow it by one
    ''' slot.
    ''' </summary>
    Private _folderDescriptors As ArrayList() = {}
    Private _name As String = "New Preset"
    ''' <summary>
    ''' Cache filled by DefaultPreset and shared by every caller.
    ''' </summary>
    Private Shared _defaultPreset As SortingPreset
    'Properties
    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            ' The notification is posted only when the name actually changes. It uses the same
            ' notification name that the controller posts for list changes, with this preset
            ' attached.
            If Not value.Equals(_name) Then
                _name = value
                'Notify that there's been a change
                KNNotificationCentre.DefaultNotificationCentre().PostNotificationWithName("SortingPresetsController_SortingPresetsDidChange", Me)
            End If
        End Set
    End Property
    Public Property FileNameDescriptor As ArrayList
        Get
            ' Returns the live list, so edits made through it change this preset directly and post
            ' no notification; the setter posts none either.
            Return _fileNameDescriptor
        End Get
        Set(ByVal value As ArrayList)
            _fileNameDescriptor = value
        End Set
    End Property
    Public Property FolderDescriptors As ArrayList()
        Get
            ' Also the live array, so replacing an element here changes the preset itself.
            Return _folderDescriptors
        End Get
        Set(ByVal value As ArrayList())
            _folderDescriptors = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Lets list controls show a preset by its name.
        Return Name
    End Function

    'Default preset
    Public Shared Function DefaultPreset() As SortingPreset
        ' Built once and then reused, so changes made to the returned preset persist for every
        ' later caller. It puts artist at level 0 and album at level 1, and names files like "07 -
        ' Title.mp3" from a two-digit track number, a literal " - ", the title and a dotted
        ' extension.
        If (_defaultPreset Is Nothing) Then
            'Setup directories
            _defaultPreset = New SortingPreset("Match iTunes")

            Dim firstLevelDescriptor As ArrayList = New ArrayList()
            Dim secondLevelDescriptor As ArrayList = New ArrayList()
            Dim fileNameDescriptor As ArrayList = New ArrayList()

            firstLevelDescriptor.Add(New KNSortingPresetToken(KNSortingPresetToken.TokenType.artist, 0))
            _defaultPreset.SetFolderDescriptor(0, firstLevelDescriptor)

            secondLevelDescriptor.Add(New KNSortingPresetToken(KNSortingPresetToken.TokenType.album, 0))
            _defaultPreset.SetFolderDescriptor(1, secondLevelDescriptor)

            fileNameDescriptor.Add(New KNSortingPresetToken(KNSortingPresetToken.TokenType.track, 1))
            fileNameDescriptor.Add(" - ")
            fileNameDescriptor.Add(New KNSortingPresetToken(KNSortingPresetToken.TokenType.title, 0))
            fileNameDescriptor.Add(New KNSortingPresetToken(KNSortingPresetToken.TokenType.extension, 0))

            _defaultPreset.FileNameDescriptor = fileNameDescriptor
        End If
        Return _defaultPreset
    End Function

    'Saving/loading
    Public Function ToDictionary() As Dictionary(Of String, Object)
        'Filenames
        Dim filenameArray As ArrayList = New ArrayList()
        ' Tokens become dictionaries through TokenToDictionary; every other entry is stored as
        ' text.
        For Each obj As Object In _fileNameDescriptor
            If (TypeOf obj Is KNSortingPresetToken) Then
                Dim _token As KNSortingPresetToken = CType(obj, KNSortingPresetToken)
                filenameArray.Add(TokenToDictionary(_token))
            Else
                filenameArray.Add(obj.ToString())
            End If
        Next
        'Folders
        Dim folderDescriptorsArray As ArrayList = New ArrayList()
        ' Each level becomes its own list, and the levels keep their order.
        For Each _folderDescriptor In _folderDescriptors
            Dim _descriptorArray As ArrayList = New ArrayList()
            For Each obj As Object In _folderDescriptor
                If (TypeOf obj Is KNSortingPresetToken) Then
                    Dim _token As KNSortingPresetToken = CType(obj, KNSortingPresetToken)
                    _descriptorArray.Add(TokenToDictionary(_token))
                Else
                    _descriptorArray.Add(obj.ToString())
                End If
            Next
            folderDescriptorsArray.Add(_descriptorArray)
        Next
        'Name
        Dim returnDictionary As Dictionary(Of String, Object) = New Dictionary(Of String, Object)()
        ' These keys are the same ones the dictionary constructor looks up, so its output can be
        ' read back.
        returnDictionary.Add("name", _name)
        'Add arrays to dictionary
        returnDictionary.Add("filenameDescriptor", filenameArray)
        returnDictionary.Add("folderDescriptors", folderDescriptorsArray)
        Return returnDictionary
    End Function

    Private Function TokenToDictionary(_token As KNSortingPresetToken) As Dictionary(Of String, Object)
        Dim tokenDict As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        ' Stores the token type as its integer value under "value" and the modifier under
        ' "menuindex".
        tokenDict.Add("value", CInt(_token.Type))
        tokenDict.Add("menuindex", _token.TypeModifier)
        Return tokenDict
    End Function
End Class

''' <summary>
''' Orders presets by name using String.CompareTo, which follows the current culture. The same
''' object compares as equal, and a preset whose name is Nothing sorts after one that has a name. A
''' pair that is not two presets also compares as equal.
''' </summary>
Public Class SortingPresetComparer
    Implements IComparer
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If (ReferenceEquals(x, y)) Then
            Return 0
        End If
        If (TypeOf x Is SortingPreset And TypeOf y Is SortingPreset) Then
            Dim xPreset As SortingPreset = CType(x, SortingPreset)
            Dim yPreset As SortingPreset = CType(y, SortingPreset)
            Dim xName As IComparable = xPreset.Name
            Dim yName As IComparable = yPreset.Name
            If (yName Is Nothing) Then
                Return -1
            ElseIf (xName Is Nothing) Then
                Return 1
            Else : Return xName.CompareTo(yName)
            End If
        Else
            Return 0
        End If
    End Function
End Class

''' <summary>
''' Wraps a preset for list display with its own text, an optional icon and a divider flag. ToString
''' returns the display text, and the preset is Nothing when the argument is omitted.
''' </summary>
Public Class SortingPresetItem
    Public Sub New(_DisplayStr As String, Optional ByRef _SortingPreset As SortingPreset = Nothing, Optional _DrawDivider As Boolean = False, Optional _Icon As System.Drawing.Icon = Nothing)
        _displayText = _DisplayStr
        _preset = _SortingPreset
        _drawsDivider = _DrawDivider
        _itemIcon = _Icon
    End Sub
    Private _displayText As String
    Private _drawsDivider As Boolean
    Private _itemIcon As System.Drawing.Icon
    Private _preset As SortingPreset

    Public Property ShouldDrawDivider As Boolean
        Get
            Return _drawsDivider
        End Get
        Set(value As Boolean)
            _drawsDivider = value
        End Set
    End Property
    Public Overrides Function ToString() As String
        Return _displayText
    End Function
    Public Property Icon As System.Drawing.Icon
        Get
            Return _itemIcon
        End Get
        Set(value As System.Drawing.Icon)
            _itemIcon = value
        End Set
    End Property
    Public ReadOnly Property SortingPreset As SortingPreset
        Get
            Return _preset
        End Get
    End Property
    Public ReadOnly Property DisplayString As String
        Get
            Return _displayText
        End Get
    End Property
End Class

''' <summary>
''' Owns the list of presets; SharedInstance creates one controller on its first call and returns
''' that same controller afterwards.
''' </summary>
Public Class SortingPresetsController
    Private Shared _sortingPresetsController As SortingPresetsController

    ''' <summary>
    ''' Starts empty, and ReDim Preserve grows it by one slot for each preset.
    ''' </summary>
    Private _presets As SortingPreset() = {}
    Private _presetComparer As SortingPresetComparer = New SortingPresetComparer()

    Public Shared Function SharedInstance() As SortingPresetsController
        If (_sortingPresetsController Is Nothing) Then
            _sortingPresetsController = New SortingPresetsController()
        End If
        Return _sortingPresetsController
    End Function

    ''' <summary>
    ''' Loads saved presets from the "SortingPresets" preference, which must convert to an
    ''' ArrayList; entries that aren't dictionaries are skipped. Presets are added one at a time, so
    ''' if a later entry throws, the ones already read are kept and an error dialog is shown. The
    ''' loaded presets keep their stored order and are not re-sorted here.
    ''' </summary>
    Public Sub New()
        Try
            'Get saved SortingPresets
            Dim _sortingPresetsArray As ArrayList = Preferences.SharedInstance().GetValue("SortingPresets")
            If (_sortingPresetsArray IsNot Nothing AndAlso _sortingPresetsArray.Count > 0) Then
                For Each obj As Object In _sortingPresetsArray
                    If (TypeOf obj Is Dictionary(Of String, Object)) Then
                        ReDim Preserve _presets(UBound(_presets) + 1)
                        _presets(UBound(_presets)) = New SortingPreset(CType(obj, Dictionary(Of String, Object)))
                    End If
                Next
            End If
        Catch ex As Exception
            Dim errorDialog As TaskDialog = New TaskDialog()
            errorDialog.ShowDialog("Could not read Sorting Presets", "An error occurred while attempting to read saved Sorting Presets from file and some data may be lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            errorDialog.Dispose()
        End Try
    End Sub

    'Modifying the list
    Public Sub AddPreset(_sortingPreset As SortingPreset)
        ' Duplicates are not checked. After each addition the list is re-sorted by name and
        ' observers are notified.
        ReDim Preserve _presets(UBound(_presets) + 1)
        _presets(UBound(_presets)) = _sortingPreset
        Array.Sort(_presets, _presetComparer)
        'Notify any observers
        KNNotificationCentre.DefaultNotificationCentre().PostNotificationWithName("SortingPresetsController_SortingPresetsDidChange", Me)
    End Sub

    ''' <summary>
    ''' Finds the preset with IndexOf, shifts the later entries down over it and trims the last
    ''' slot, then re-sorts and notifies. Presets returns this same array.
    ''' </summary>
    Public Sub RemovePreset(_sortingPreset As SortingPreset)
        Dim foundIndex As Integer = Array.IndexOf(_presets, _sortingPreset)
        If (foundIndex <> UBound(_presets)) Then
            For i As Integer = foundIndex To UBound(_presets) - 1
                _presets(i) = _presets(i + 1)
            Next
        End If
        ReDim Preserve _presets(UBound(Presets) - 1)
        'Make sure they're sorted again
        Array.Sort(_presets, _presetComparer)
        'Notify any observers
        KNNotificationCentre.DefaultNotificationCentre().PostNotificationWithName("SortingPresetsController_SortingPresetsDidChange", Me)
    End Sub

    Public Function GetPreset(_name As String) As SortingPreset
        For i As Integer = 0 To _presets.Length - 1
            ' Names are compared without regard to case through UCase. The first match is
            ' returned, and Nothing comes back when none matches.
            If (UCase(_presets(i).Name) = UCase(_name)) Then
                Return _presets(i)
            End If
        Next
        Return Nothing
    End Function

    'Properties
    Public Property Presets As SortingPreset()
        Get
            Return _presets
        End Get
        Set(value As SortingPreset())
            _presets = value
        End Set
    End Property

    Public Function ContainsPreset(thePreset As SortingPreset) As Boolean
        For Each pres As SortingPreset In _presets
            ' SortingPreset does not override Equals, so this checks object identity, not matching
            ' names.
            If (pres.Equals(thePreset)) Then
                Return True
            End If
        Next
        Return False
    End Function

    'Saving
    Public Sub Write()
        ' Flattens every preset with ToDictionary and stores the result under "SortingPresets",
        ' the key the constructor reads. AddPreset and RemovePreset change only the in-memory
        ' list, so this method must be called to store their changes. Any failure shows an error
        ' dialog instead of throwing to the caller.
        Try
            'Write Sorting Presets
            Dim _sortingPresetArray As Dictionary(Of String, Object)() = {}
            For Each pres As SortingPreset In _presets
                ReDim Preserve _sortingPresetArray(UBound(_sortingPresetArray) + 1)
                _sortingPresetArray(UBound(_sortingPresetArray)) = pres.ToDictionary()
            Next
            Preferences.SharedInstance().SetValue("SortingPresets", _sortingPresetArray)
        Catch ex As Exception
            Dim errorDialog As TaskDialog = New TaskDialog()
            errorDialog.ShowDialog("Failed to Write Sorting Presets", "An error error occured while attempting to write your sorting presets to file, and some data may have been lost.", TaskDialog.Buttons.OneButton, TaskDialog.MessageType.Critical, True, "&OK", "&OK", "&OK", "&OK", False, "&Remember choice", False, "Music Rescue")
            errorDialog.Dispose()
        End Try
    End Sub
End Class
